' Maps one row of the [dbo].[PackJobToPrintingStationArea] table, which pairs a pack job id with a
' printing station area id, onto a business object whose whole state is one DataRow shaped by
' mDataTableInit. Saves, deletes, lists and generic operations branch on the client type: Rad and
' RadWeb clients hand the object to DalvaVanProvider, while any other client builds and runs SQL
' here. A local save validates, checks the stored timestamp, runs an INSERT or an UPDATE guarded
' by ConcurTimeStamp, then reads back the new key and timestamp; OldId holds the key the next
' UPDATE targets. The nested FilterArguments class carries the WHERE conditions that opens,
' existence checks, deletes and lists pass down, and FieldNames holds the column names those
' pieces share.
Option Explicit On
Option Strict On

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Data.SqlTypes

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models

''' <summary>
''' Data object for one row of [dbo].[PackJobToPrintingStationArea], held in mDataRow. Rad and
''' RadWeb clients route saves, deletes and lists through DalvaVanProvider; all other clients run
''' the SQL built here.
''' </summary>
<DataContract()> _
Public Class PackJobToPrintingStationArea
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PrintingStationAreaId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and from there it appears in messages such as
    ''' "Unable to open ... record" and the delete validation text.
    ''' </summary>
    Public Const ClassNameToText As String = "Pack Job To Printing Station Area"

    'Declare table TABLE_NAME 
    Public Const TABLE_NAME As String = "[dbo].[PackJobToPrintingStationArea]"

    'Declare fields & put value properties in here to support field by name access


    Private _printingStationArea As PrintingStationArea
    ''' <summary>
    ''' Cached related object, like _printingStationArea above: created on first read of its
    ''' property with this object's mSysArgs and mDbTransaction, and re-opened whenever the foreign
    ''' key no longer matches its ID.
    ''' </summary>
    Private _packJob As PackJob

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as the ConcurTimeStamp error by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports the stored row has moved on since it was read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable for local clients when no optional string argument is given; the
    ''' alias [Printing Station Area] labels the raw area id, not an area name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackJobToPrintingStationAreaId, PrintingStationAreaId As [Printing Station Area] FROM [dbo].[PackJobToPrintingStationArea]"
    ''' <summary>
    ''' Starts with a space so it can be appended directly after the select and where text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrintingStationAreaId"


    ''' <summary>
    ''' Hands base-class code this class's own filter type, whose constructor already adds the
    ''' default deleted-date condition for this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name into the column used in filter expressions; for example a member
    ''' named "ID" maps to PackJobToPrintingStationAreaId. Object-valued properties such as
    ''' PrintingStationArea, PackJob or RecordData fall into the Else branch and throw
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim fldName As String

        Select Case m.Name
            Case "ID"
                fldName = "PackJobToPrintingStationAreaId"
            ' Uses the constant so the PrintingStationAreaId property and its column stay tied to
            ' the same name.
            Case PackJobToPrintingStationArea.DISPLAY_FIELDNAME
                fldName = PackJobToPrintingStationArea.DISPLAY_FIELDNAME
            Case "PackJobId"
                fldName = "PackJobId"
            Case "DeletedDate"
                fldName = "DeletedDate"
            Case "CreatedDateTime"
                fldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fldName

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the area id alone, so ToString on a row linked to area 7 returns "7" whatever
    ''' pack job it belongs to.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New System.Text.StringBuilder

            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(PrintingStationAreaId.ToString)

            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The identity column is both the primary key and the value member, so bound lists hand back
    ''' PackJobToPrintingStationAreaId as the selected value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackJobToPrintingStationAreaId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackJobToPrintingStationAreaId"
        End Get
    End Property

    ''' <summary>
    ''' Because the display member is the area id column, controls bound through this object show
    ''' the numeric area id rather than an area name.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return PackJobToPrintingStationArea.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return PackJobToPrintingStationArea.TABLE_NAME
        End Get
    End Property

    'Properties

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, and Nothing or DBNull written here is stored as DBNull, so an unset
    ''' key always surfaces as 0, which OpenRecord and DeleteRecord treat as "not specified".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PackJobToPrintingStationAreaId")) Then
                Return 0
            Else
                Return mDataRow("PackJobToPrintingStationAreaId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are collapsed to DBNull so the Integer column never receives a
            ' null reference.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PackJobToPrintingStationAreaId") = DBNull.Value
            Else

                mDataRow("PackJobToPrintingStationAreaId") = Value
            End If
        End Set
    End Property


    'This is a required field

    <Required(ErrorMessage:="Printing Station Area is required")> _
    <RadListFilter(True, 0)>
    <DisplayName("Printing Station Area")>
    <RadPropertyKey("[dbo].[PackJobToPrintingStationArea]", "PrintingStationAreaId")>
    <UIHint("DDLPrintingStationAreas")>
    Public Property PrintingStationAreaId As Integer
        Get
            ' CInt would throw on DBNull; the column default of 0 set in mDataTableInit keeps a
            ' fresh row readable before any value is assigned.
            Return CInt(mDataRow(PackJobToPrintingStationArea.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)

            mDataRow(PackJobToPrintingStationArea.DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the linked area: the first read creates a blank object, and every read compares
    ''' its ID with the current PrintingStationAreaId and reopens on a mismatch. For example, if the
    ''' cache holds area 3 and the key is now 5, OpenRecord(5) runs; -1 gives a blank new record
    ''' instead of a query.
    ''' </summary>
    Public ReadOnly Property PrintingStationArea As PrintingStationArea
        Get
            If _printingStationArea Is Nothing Then
                _printingStationArea = New PrintingStationArea(mSysArgs, mDbTransaction)
                _printingStationArea.AddNew()
            End If
            With _printingStationArea
                ' The comparison runs on every read, so changing PrintingStationAreaId and reading
                ' this property again returns the newly referenced area rather than the stale one.
                If (CInt(.ID) = Me.PrintingStationAreaId) = False Then
                    If Me.PrintingStationAreaId = -1 Then
                        .AddNew()
                    Else
                        Dim ret As IMethodResult = .OpenRecord(Me.PrintingStationAreaId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Complete Then
                            ' The cache is cleared before throwing so the next read starts over
                            ' with a new object instead of reusing one left half-opened by the
                            ' failed load.
                            _printingStationArea = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printingStationArea
        End Get
    End Property

    'This is a required field

    <Required(ErrorMessage:="Pack Job is required")> _
    <RadListFilter(True, 0)>
    <DisplayName("Pack Job")>
    <RadPropertyKey("[dbo].[PackJobToPrintingStationArea]", "PackJobId")>
    <UIHint("DDLPackJobs")>
    Public Property PackJobId As Integer
        Get
            Return CInt(mDataRow("PackJobId"))
        End Get
        Set(ByVal Value As Integer)

            mDataRow("PackJobId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as PrintingStationArea: create a blank PackJob once, then reopen it
    ''' whenever its ID differs from PackJobId, throwing ApplicationException with the open error
    ''' when the load fails.
    ''' </summary>
    Public ReadOnly Property PackJob As PackJob
        Get
            If _packJob Is Nothing Then
                _packJob = New PackJob(mSysArgs, mDbTransaction)
                _packJob.AddNew()
            End If
            With _packJob
                If (CInt(.ID) = Me.PackJobId) = False Then
                    ' -1 is the PackJobId column default from mDataTableInit, so a link row just
                    ' created by AddNew yields a blank PackJob without touching the database.
                    If Me.PackJobId = -1 Then
                        .AddNew()
                    Else
                        Dim ret As IMethodResult = .OpenRecord(Me.PackJobId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Complete Then
                            ' Dropping the cached object before throwing keeps a failed load from
                            ' being returned on the next read.
                            _packJob = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packJob
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PackJobToPrintingStationArea]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate As Date
        Get
            ' No DBNull check here, so the column must hold a date; AddNew and the column default
            ' both supply EmptyDateValue for that reason.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)

            ' A Date equal to Nothing is the default Date value; it is mapped to EmptyDateValue so
            ' "not deleted" is stored as one value only.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If

            ' Keeps RecordIsDeleted in step with the date: any value other than EmptyDateValue
            ' marks the record deleted, and EmptyDateValue marks it live again.
            RecordIsDeleted = Value <> Constants.EmptyDateValue

            mDataRow("DeletedDate") = Value
        End Set
    End Property


    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PackJobToPrintingStationArea]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so it is DBNull until AddNew or a load fills it; that
            ' case reads as Nothing, the default Date. The INSERT in CreateInsertDbCommand does
            ' not send this column, so the client-side Date.Now from AddNew is not written by that
            ' statement.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[PackJobToPrintingStationArea]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Read back after every local save and compared in the UPDATE's WHERE clause, so a
            ' stale array here makes the next update affect no row.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get

        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    Public Overrides Sub AddNew()
        ' Marks the object for insertion; OldId 0 means no existing row is targeted, and
        ' SaveRecordDbCommandCreate picks the INSERT path from mbIsNew.
        mbIsNew = True
        OldId = 0

        'Set some default values
        Me.RecordIsDeleted = False

        ' A fresh row replaces the old one, so every column starts from the defaults in
        ' mDataTableInit: key 0, area 0, pack job -1, empty deleted date and no timestamp. The
        ' cached related objects are not cleared; they re-check their keys on the next read.
        mDataRow = Me.CreateDataRow()

        ' Only the in-memory creation time is set here; the default in mDataTableInit supplies
        ' nothing for this column.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()
        ' just assume that if you want to clone, you almost have a brand new instance: you force the class to an 'insert' by
        ' setting 'bnew' to True and 'id' to 0.

        mbIsNew = True
        ' The remaining column values are kept, so the next SaveRecord inserts a copy of this link
        ' under a new identity; the old timestamp is ignored because the insert parameter is
        ' output only.
        OldId = 0

        'Force an insert by setting the primary key to zero for the inserted row
        mDataRow("PackJobToPrintingStationAreaId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without a query; any other value goes through CInt, so a
    ''' non-numeric string throws, and the check runs as an id filter through the filter-argument
    ''' overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        'This method is useful when a value is passed into the class to be persisted.
        'The method is a just a wrapper to the filter argument method beloow.

        If IsDBNull(value) Then
            Return False
        Else

            Dim fa As FilterArguments = New FilterArguments
            With fa
                .ClearFilterParameters()
                ' The Id property setter records the key as an "=" condition on
                ' PackJobToPrintingStationAreaId.
                .Id() = CInt(value)

                Return RecordExists(fa)
            End With
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' The temporary instance exists only to supply a DataRow shaped by mDataTableInit, which
        ' the base overload receives along with the ordered field names.
        Dim vm As PackJobToPrintingStationArea = New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)

        Dim dr As DataRow = vm.mDataTable.NewRow
        InitDataRow(dataRow, dr, PackJobToPrintingStationArea.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer

        ' Delegates to the base lookup with Integer as the key type, so the matched id comes back
        ' as an Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PackJobToPrintingStationArea.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 return Invalid without a query, while
    ''' DBNull or a non-numeric string throws InvalidCastException before any result is built.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        '-------------------------------------------------------------------------------------------------------
        'Comment: This method accepts the primary key of the class and delegates to the filter argument method
        '-------------------------------------------------------------------------------------------------------

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        End If
        Dim fa As FilterArguments = New FilterArguments

        With fa
            .ClearFilterParameters()
            .Id() = CInt(value)

            ' The loaded row replaces this object's current data through the base implementation
            ' of the filter-argument open.
            Return OpenRecordByFilterArguments(fa)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' For non-Rad clients the order is: validate, check the timestamp against the database,
    ''' skip if nothing changed, run the command, read back the key and timestamp, audit, accept
    ''' changes, broadcast, then record OldId. Rad and RadWeb clients hand the whole save to
    ''' DalvaVanProvider, and none of those steps run here.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' Only the local branch uses this result; the Rad branch builds its own.
        Dim mret As IMethodResult = New MethodResult

        Dim recordAction As IObjectEvents.zalbeRexAction

        ' The kind of action is fixed before saving because mbIsNew is cleared once an insert
        ' succeeds, and the audit and broadcast must still report a create.
        If mbIsNew Then
            recordAction = IObjectEvents.zalbeRexAction.RecordCreate
        Else
            recordAction = IObjectEvents.zalbeRexAction.RecordUpdate
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                Dim methRet As IMethodResult = New MethodResult
                ' On this branch no validation, timestamp check, audit or OldId update happens
                ' here; the result depends only on the provider's Boolean answer, and a broadcast
                ' follows only on success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methRet.ErrorMessage) Then

                    If broadCastEvents Then Broadcast(recordAction, Me.ID)

                    methRet.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methRet.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methRet

            Case Else
                ' Reset on every attempt so it is True only when this save hit a concurrency
                ' conflict.
                ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field errors and a stale-timestamp error are gathered into one list, so the
                ' caller sees all of them in a single failed result and nothing is written.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' With no pending changes the save reports Complete without running SQL, auditing,
                ' broadcasting or updating OldId.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                End If

                'Try to save or update the record
                Try

                    ' The command text and its parameters both follow mbIsNew, which is passed as
                    ' the insert flag.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'run the command and get the ID of the inserted row back

                    Dim iRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    'did the command fail?
                    If iRows = 0 Then
                        'concur error
                        ReOpenRequired = True
                        ' A zero row count is treated as a concurrency conflict: the UPDATE's
                        ' WHERE on OldId and ConcurTimeStamp matched nothing because the row
                        ' changed or vanished since it was read; ReOpenRequired tells the caller
                        ' to reload before trying again.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Concur)
                    End If
                    ' For an insert the identity comes back through the ReturnId output parameter
                    ' filled by SCOPE_IDENTITY in the same batch; an update keeps its existing
                    ' key.
                    If mbIsNew Then
                        mDataRow("PackJobToPrintingStationAreaId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' The FieldNames constant is non-empty, so the fresh timestamp is always
                    ' copied back and the next update's WHERE clause compares against the value
                    ' now stored.
                    If PackJobToPrintingStationArea.FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Runs while the row still carries its pending changes, because AcceptChanges
                    ' on the next step discards the original versions of the values.
                    SaveRecordAudit(recordAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(recordAction, Me.ID)

                    'Retain the value of the primary key so we know which record to delete if the primary key
                    'On the datarow has been changed by the user.
                    Me.OldId = Me.ID

                    ' From here on the object saves as an UPDATE aimed at the OldId just recorded.
                    mbIsNew = False
                    mret.Result = IMethodResult.MethodResultStatus.Complete
                Catch ex As Exception
                    ' Any exception, including one raised by the audit or broadcast after the row
                    ' was written, becomes a failed result instead of being rethrown.
                    mret = New MethodResult("Error Saving Pack Job To Printing Station Area", ex)
                End Try

                Return mret
        End Select

    End Function

    ''' <summary>
    ''' Brings one pack job's links into line with a checked list of area ids: for parent 12,
    ''' checked {3, 5} and unchecked {7}, it inserts (12,3) and (12,5) where absent, then removes
    ''' (12,7) where present. Both arrays must be non-null, and an empty array skips its loop.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                Dim methRet As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methRet.ErrorMessage) Then
                    methRet.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methRet.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methRet

            Case Else
                ' On the local path parentId is always read as the PackJobId, so the checked and
                ' unchecked values are always PrintingStationAreaIds.
                Dim parentKeyId As Integer = CInt(parentId)
                Dim fa As New FilterArguments

                For counter As Integer = 0 To checkedValues.Length - 1
                    Dim addId = CInt(checkedValues(counter))
                    With fa
                        .ClearFilterParameters()
                        .PackJobId() = parentKeyId
                        .PrintingStationAreaId() = addId

                        ' Only missing pairs are inserted, so running the same checked list twice
                        ' creates no duplicates.
                        If RecordExists(fa) = False Then

                            'do add
                            AddNew()
                            ' This object is reused as the working row: AddNew wipes whatever it
                            ' held, so after the call it holds the last pair inserted.
                            PackJobId = parentKeyId
                            PrintingStationAreaId = addId

                            ' Per-row broadcasts are suppressed; the first failed save ends the
                            ' call, and inserts already made earlier in the loop are not undone
                            ' here.
                            Dim ret As IMethodResult = SaveRecord(False)
                            If ret.Result <> IMethodResult.MethodResultStatus.Complete Then
                                Return ret
                            End If
                        End If
                    End With
                Next

                For counter As Integer = 0 To unCheckedValues.Length - 1
                    Dim removeId = CInt(unCheckedValues(counter))
                    With fa
                        .ClearFilterParameters()
                        .PackJobId() = parentKeyId
                        .PrintingStationAreaId() = removeId

                        If RecordExists(fa) Then
                            'do remove
                            Me.EnforceDelete = True
                            ' Runs without broadcasting and with warnings ignored, matching the
                            ' broadcast and warning parameter order used by
                            ' DeleteRecordsByPrintingStationAreaId.
                            Dim ret As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
                            If ret.Result <> IMethodResult.MethodResultStatus.Complete Then
                                Return ret
                            End If
                        End If
                    End With
                Next

                fa = Nothing

                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Callers must pass bIsInsert equal to mbIsNew: the SQL text follows mbIsNew while the
    ''' parameter directions follow bIsInsert, so a mismatch would pair an INSERT with update
    ''' parameters or the reverse.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        ' Comment: create the insert/update command to save this object
        ' variable sSQL(and the sp 'expects' the parameters you pass to match the sp exactly

        ' insert or update?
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
    ''' Writes only the area, pack job and deleted date; the identity and timestamp are produced by
    ''' the database and read back in the same batch into the ReturnId and ConcurTimeStamp output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSQL As New StringBuilder

        sSQL.Append("INSERT INTO [dbo].[PackJobToPrintingStationArea](")
        sSQL.Append(PackJobToPrintingStationArea.DISPLAY_FIELDNAME)
        sSQL.Append(", PackJobId")
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        ' The parameter names here must match those added in
        ' SaveRecordDbCommandCreateAddParameters, including the one built from DISPLAY_FIELDNAME.
        sSQL.Append(" @PrintingStationAreaId")
        sSQL.Append(", @PackJobId")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity generated in this batch's own scope, so identities
        ' created by triggers on other tables do not leak into ReturnId.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJobToPrintingStationArea] WHERE PackJobToPrintingStationAreaId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    ''' <summary>
    ''' Targets OldId rather than the current ID, so a row loaded as 40 whose ID was then edited to
    ''' 41 is still updated at key 40; the trailing SELECT refreshes the timestamp into the
    ''' InputOutput parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSQL As New StringBuilder

        sSQL.Append("UPDATE [dbo].[PackJobToPrintingStationArea] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet and must use the same
        ' parameter names added for the insert.
        sSQL.Append(Me.SaveRecordUpdateSQLGet)

        sSQL.Append(" WHERE PackJobToPrintingStationAreaId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJobToPrintingStationArea] WHERE PackJobToPrintingStationAreaId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId exists only for updates; ReturnId then simply echoes it back.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' These three input parameters serve both the INSERT values and the UPDATE SET list.
        myDb.AddInParameter(myDbCommand, PackJobToPrintingStationArea.DISPLAY_FIELDNAME, DbType.Int32, Me.PrintingStationAreaId)
        myDb.AddInParameter(myDbCommand, "PackJobId", DbType.Int32, Me.PackJobId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        Dim concurParam As System.Data.SqlClient.SqlParameter
        ' The cast to SqlCommand means the Database passed in must create SQL Server commands; any
        ' other provider throws InvalidCastException here.
        concurParam = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp yet, so the parameter only receives the new value; an update
        ' sends the current value for the WHERE check and receives the new one.
        If bIsInsert = True Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = Me.ConcurTimeStamp
        End If
        ' Added for both kinds of save: the insert fills it from SCOPE_IDENTITY and the update
        ' from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' An Integer compared with Nothing is compared with 0, so each test rejects only 0; the -1
    ''' default of PackJobId passes this check and must be replaced before saving.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If Me.PrintingStationAreaId = Nothing OrElse Me.PrintingStationAreaId = 0 Then
            errors.Add(New ValidateRecordResult(PackJobToPrintingStationArea.DISPLAY_FIELDNAME, "Printing Station Area must be specified."))
        End If

        If Me.PackJobId = Nothing OrElse Me.PackJobId = 0 Then
            errors.Add(New ValidateRecordResult("PackJobId", "Pack Job must be specified."))
        End If

        Return errors
    End Function
    ''' <summary>
    ''' Overridable hook for checks that need the database; this version adds only the concurrency
    ''' check.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Asks the base overload whether the stored row with key OldId still has the timestamp held in
    ''' memory, through an Id plus ConcurTimeStamp filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'This method just calls the BusinessObject implementation and requires no override

        'Just delegate to fetch the db timestamp but pass in a suitable filter parameter to restrict the query to return just this row
        'return True so we know for certain we are at risk of concurrent update to the database - and leave other validation logic 
        'to look after the result
        If PackJobToPrintingStationArea.FieldNames.ConcurTimeStamp.Length = 0 Then Return True


        Dim fa As FilterArguments = New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id() = CInt(Me.OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp

            Return IsTimeStampCurrent(fa)
        End With

    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0, so a Long 0 or the string "0" is not
    ''' rejected here, and Nothing throws NullReferenceException before any branch runs.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim ret As IMethodResult

        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where PackJobToPrintingStationAreaId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                Dim methRet As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methRet.ErrorMessage) Then

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.RecordDelete, value)

                    methRet.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methRet.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methRet

            Case Else
                'Do a concurrency check

                Try
                    ' Loads the stored row into this object, replacing whatever it held, so the
                    ' deleted-date test below sees database values.
                    ret = OpenRecord(value)

                    ' A record whose loaded DeletedDate is earlier than the server's date is
                    ' reported Complete with no SQL run, unless EnforceDelete is on; in every
                    ' other case the flag is switched on and stays on.
                    If ret.Result = IMethodResult.MethodResultStatus.Complete AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                    Else
                        Me.EnforceDelete = True
                    End If

                    ' An open failure is returned here, after EnforceDelete has already been set
                    ' on this object.
                    If ret.Result <> IMethodResult.MethodResultStatus.Complete Then Return ret
                    ' Passes True for ignoreWarnings whatever the caller supplied, so only errors
                    ' can stop the delete at this step.
                    ret = DeleteRecordOK(value, True)

                    If ret.Result <> IMethodResult.MethodResultStatus.Complete Then Return ret

                    'delete any CHILD records that exist pointing to this parent


                    ret = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' Children are removed before the row itself so that rows referring to it are
                    ' gone first.
                    If ret.Result <> IMethodResult.MethodResultStatus.Complete Then Return ret


                    Dim fa As New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                        ' The row count is not checked, so a row removed by someone else between
                        ' the open and this command still ends in Complete.
                        Using myDbCommand As DbCommand = MyBase.CreateDeleteDbCommand(fa)

                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' The flag, audit and broadcast follow the SQL delete, so none of them happen
                    ' when it throws.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.RecordDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                Catch ex As Exception
                    ' A SqlException with this Number gets its message from
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                    ' generic prefix.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        ret = New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        ret = New MethodResult("Error Deleting 'Pack Job To Printing Station Area' Record: " & ex.Message, ex)
                    End If

                    Return ret
                End Try
        End Select
    End Function

    ''' <summary>
    ''' On the local path the outcome depends only on the messages already held in mret and on
    ''' ignoreWarnings: an error message returns Invalid, ignoreWarnings then gives Complete, and
    ''' otherwise a warning message returns Invalid.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mret As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mret.ErrorMessage, mret.WarningMessage, ignoreWarnings) Then
                    mret.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    mret.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return mret

            Case Else
                Dim sObjectDisplayName As String = Me.ClassNameAsWords

                If Len(mret.ErrorMessage) > 0 Then
                    Return mret
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                Else

                    If Len(mret.WarningMessage) > 0 Then
                        Return mret
                    Else

                        'No errors and no warnings - delete is ok
                        mret.Result = IMethodResult.MethodResultStatus.Complete

                        Return mret
                    End If
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built with mSysArgs but without mDbTransaction, so these deletes
        ' do not run inside this object's transaction.
        Return DeleteRecordsByIds(New PackJobToPrintingStationArea(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The new filter holds only the default deleted-date parameter added by the
        ' FilterArguments constructor, with no broadcast and warnings not ignored.
        Return Me.DeleteRecordsByFilterArguments(New FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' No child rows are removed for this table; the method reports Complete, which lets
    ''' DeleteRecord go on to delete the row itself.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception
            'No need to roll back the transaction here, this function is always called from
            'DeleteObject below and it will roll back the transaction

            Return New MethodResult("Error deleting child records for Pack Job To Printing Station Area", ex)
        End Try
    End Function

    'Delete methods

    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Each call starts from a new filter; with EnforceDelete on its parameters are cleared
        ' first, otherwise it keeps whatever the constructor added.
        Dim fa As New FilterArguments

        If Me.EnforceDelete = True Then
            fa.ClearFilterParameters()

        End If

        Return fa
    End Function


    ''' <summary>
    ''' Deletes every link for one printing station area, passing the broadcast and warning flags
    ''' straight to DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPrintingStationAreaId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim fa As FilterArguments = GetDeleteFilterArguments()

        fa.PrintingStationAreaId() = value

        Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same as the area variant but keyed on the pack job, removing all of that job's area links in
    ''' one call.
    ''' </summary>
    Public Function DeleteRecordsByPackJobId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim fa As FilterArguments = GetDeleteFilterArguments()

        fa.PackJobId() = value

        Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' A separate instance does the work, so this object's own row and flags are left as they
        ' were.
        Dim tempObject As New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)

        Dim ret As IMethodResult = tempObject.OpenRecord(value)

        If Not ret.Result = IMethodResult.MethodResultStatus.Complete Then
            Throw New ApplicationException(ret.ErrorMessage)
        End If
        'save deleted date to we can pass on to the child records
        Dim originalDeletedDate As DateTime = tempObject.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue through the property also clears RecordIsDeleted before the
        ' parameterless SaveRecord writes it; a failed open or save throws ApplicationException
        ' with the result's message.
        tempObject.DeletedDate = Constants.EmptyDateValue
        ret = tempObject.SaveRecord

        If Not ret.Result = IMethodResult.MethodResultStatus.Complete Then
            Throw New ApplicationException(ret.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' There are no child tables to reactivate, so nothing happens here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Joins the pack job summary view, the link table and the area table, filtered on PackrunID
    ''' and on the link's DeletedDate equal to EmptyDateValue, so only live links are returned. Each
    ''' link is one row, so a pack job sent to two areas appears twice.
    ''' </summary>
    Public Function FetchListByPackRun(ByVal packrunId As Integer) As DataTable
        Dim sSQL As String = "SELECT vw_PackJobSummary.PackedOnDate, vw_PackJobSummary.BestBeforeDate, vw_PackJobSummary.DisplayUntilDate, vw_PackJobSummary.TargetCrates, vw_PackJobSummary.ProductCode, vw_PackJobSummary.ProductDescription, vw_PackJobSummary.LabelTypeDescription, vw_PackJobSummary.PackTypeCode, vw_PackJobSummary.HandlingUnitCode, vw_PackJobSummary.ProductSizeCode, vw_PackJobSummary.PackJobID, vw_PackJobSummary.GradeDescription, vw_PackJobSummary.BrandDescription, vw_PackJobSummary.PalletNumber, vw_PackJobSummary.PalletiseModeDescription, PackJobToPrintingStationArea.PrintingStationAreaId, PrintingStationArea.PrintingStationAreaName, vw_PackJobSummary.Paused, vw_PackJobSummary.ContinuousPacking, vw_PackJobSummary.RequiredPallets, vw_PackJobSummary.PackjobColour FROM vw_PackJobSummary INNER JOIN PackJobToPrintingStationArea ON vw_PackJobSummary.PackJobID = PackJobToPrintingStationArea.PackJobId INNER JOIN PrintingStationArea ON PackJobToPrintingStationArea.PrintingStationAreaId = PrintingStationArea.PrintingStationAreaId"
        Dim sWhere As String
        Dim alParameters As New List(Of IFilterParameter)
        alParameters.Add(New FilterParameter("PackrunID", DbType.Int32, packrunId))
        alParameters.Add(New FilterParameter(Me.TableName, PackJobToPrintingStationArea.FieldNames.DeletedDate, DbType.Date, Constants.EmptyDateValue))
        sWhere = Data.CreateWhereFromArrayList(alParameters)

        Dim datTable As DataTable

        Try
            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, alParameters, sSQL,
                                                                sWhere, "")
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using

        Catch
            ' The bare Throw rethrows the original exception unchanged.
            Throw

        End Try
        Return datTable
    End Function
    ''' <summary>
    ''' Same query as FetchListByPackRun, but filtered on the view's PackJobID qualified by
    ''' vw_PackJobSummary instead of the pack run.
    ''' </summary>
    Public Function FetchListByPackJob(ByVal packJobId As Integer) As DataTable
        Dim sSQL As String = "SELECT vw_PackJobSummary.PackedOnDate, vw_PackJobSummary.BestBeforeDate, vw_PackJobSummary.DisplayUntilDate, vw_PackJobSummary.TargetCrates, vw_PackJobSummary.ProductCode, vw_PackJobSummary.ProductDescription, vw_PackJobSummary.LabelTypeDescription, vw_PackJobSummary.PackTypeCode, vw_PackJobSummary.HandlingUnitCode, vw_PackJobSummary.ProductSizeCode, vw_PackJobSummary.PackJobID, vw_PackJobSummary.GradeDescription, vw_PackJobSummary.BrandDescription, vw_PackJobSummary.PalletNumber, vw_PackJobSummary.PalletiseModeDescription, PackJobToPrintingStationArea.PrintingStationAreaId, PrintingStationArea.PrintingStationAreaName, vw_PackJobSummary.Paused, vw_PackJobSummary.ContinuousPacking, vw_PackJobSummary.RequiredPallets, vw_PackJobSummary.PackjobColour FROM vw_PackJobSummary INNER JOIN PackJobToPrintingStationArea ON vw_PackJobSummary.PackJobID = PackJobToPrintingStationArea.PackJobId INNER JOIN PrintingStationArea ON PackJobToPrintingStationArea.PrintingStationAreaId = PrintingStationArea.PrintingStationAreaId"
        Dim sWhere As String
        Dim alParameters As New List(Of IFilterParameter)
        alParameters.Add(New FilterParameter("vw_PackJobSummary", "PackJobID", DbType.Int32, packJobId))
        alParameters.Add(New FilterParameter(Me.TableName, PackJobToPrintingStationArea.FieldNames.DeletedDate, DbType.Date, Constants.EmptyDateValue))
        sWhere = Data.CreateWhereFromArrayList(alParameters)

        Dim datTable As DataTable

        Try
            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, alParameters, sSQL,
                                                                sWhere, "")
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using

        Catch
            Throw

        End Try
        Return datTable
    End Function

    ''' <summary>
    ''' Loads through a fresh FilterArguments, so the constructor's default deleted-date condition
    ''' is part of the query.
    ''' </summary>
    Public Function PackJobToPrintingStationAreas() As IQueryable(Of PackJobToPrintingStationArea)
        Return PackJobToPrintingStationAreas(New FilterArguments)
    End Function
    Private Function PackJobToPrintingStationAreas(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackJobToPrintingStationArea)
        Dim myArrayList As New List(Of PackJobToPrintingStationArea)
        Dim mySelect As String = "SELECT  PackJobToPrintingStationAreaId, PrintingStationAreaId, PackJobId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackJobToPrintingStationArea]"
        Dim dt As DataTable

        Dim sOrderBy As String = ""
        'Get the datatable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, sOrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim dr As DataRow
        Dim vm As PackJobToPrintingStationArea

        ' Each row becomes its own instance sharing this object's transaction; all are built in
        ' memory before AsQueryable, so later LINQ runs over objects rather than SQL.
        For Each dr In dt.Rows
            'create an instance of this class
            vm = New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)

            'populate with the data
            vm.OpenRecordByDataRow(dr)

            'add it to main collection
            myArrayList.Add(vm)
        Next

        Return myArrayList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Rad clients get the provider's table; local clients accept only an empty
    ''' OptionalStringArgument, and any other value throws SystemException. A Nothing filter fails
    ''' on the first read of OptionalStringArgument.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTab As DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                datTab = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return datTab

            Case Else
                'in case an argument is passed with this function
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        'Call a different sub routine based on the dropdownlist argument
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' The LEFT OUTER JOIN keeps link rows whose area row is missing, showing them with a null
    ''' name, and the ORDER BY on area name replaces the empty default set just before it.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSQL = "SELECT  [dbo].[PackJobToPrintingStationArea].PackJobToPrintingStationAreaId As [ID], [dbo].[PrintingStationArea].PrintingStationAreaName AS [Printing Station Area] FROM [dbo].[PackJobToPrintingStationArea]  LEFT OUTER JOIN [dbo].[PrintingStationArea] ON [dbo].[PackJobToPrintingStationArea].PrintingStationAreaId = [dbo].[PrintingStationArea].PrintingStationAreaId"
                sOrderBy = " ORDER BY dbo.PrintingStationArea.PrintingStationAreaName ASC"
            Case Else
                'Call a different sub routine based on the dropdownlist argument
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled select, where, order and group text.
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)

    End Function

    '''<summary>
    '''Check for uniqueness a pack job to printing station area (list is passed in populated with existing data)
    '''</summary>
    '''<returns></returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Note, need to specify all field names here
        Dim fieldNames() As String = New String() {}

        ' The field list starts empty and is passed through GetMappedFieldNames;
        ' IsRecordUniqueInDataTable then compares row with datTable on whatever names come back.
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBy As String = String.Empty
        ' An empty order clause is passed, leaving the row order to the database.
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced with a new one, which brings the default deleted-date
        ' condition with it.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSelect As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Populate the datatable
                sSelect = "SELECT [dbo].[PackJobToPrintingStationArea].PackJobToPrintingStationAreaId AS [ID], [dbo].[PackJobToPrintingStationArea].PrintingStationAreaId AS [Printing Station Area], [dbo].[PackJob].PackJobID, [dbo].[PackJob].CustomLabelText AS [Pack Job], [dbo].[PackJobToPrintingStationArea].DeletedDate AS [Deleted Date], [dbo].[PackJobToPrintingStationArea].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackJobToPrintingStationArea]  INNER JOIN dbo.[PackJob] ON [dbo].[PackJobToPrintingStationArea].[PackJobId] = dbo.[PackJob].[PackJobID]"

                sGroupBy = ""
            Case Else
                'Call a different sub routine based on the dropdownlist argument
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sGroupBy)

    End Function

    ''' <summary>
    ''' Only Rad and RadWeb clients can fetch data sets; on the local path every fetch name reaches
    ''' the Else branch and throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim dsData As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                dsData = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    ' Check the fetch name and take appropriate action here

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
        Return dsData
    End Function

    ''' <summary>
    ''' Locally no method names are handled: errmsg names the unsupported method and the result is
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    'Check the method name and take appropriate action here
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: Rad clients go to the provider, local clients get False with an
    ''' unsupported-fetch message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Rad, ISystemArguments.ClientTypeIndex.RadWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    ' Check the fetch name and take appropriate action here

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Function ListAsPackJobToPrintingStationAreas() As List(Of PackJobToPrintingStationArea)
        ' Passes Nothing instead of a new FilterArguments, so the constructor's default
        ' deleted-date parameter is not part of this call's filter, unlike
        ' PackJobToPrintingStationAreas().
        Return ListAsPackJobToPrintingStationAreas(Nothing)
    End Function
    ''' <summary>
    ''' Same loading loop as PackJobToPrintingStationAreas, but the objects are returned as a List
    ''' rather than wrapped with AsQueryable.
    ''' </summary>
    Private Function ListAsPackJobToPrintingStationAreas(ByVal filterArgs As IFilterArguments) As List(Of PackJobToPrintingStationArea)
        Dim myArrayList As New List(Of PackJobToPrintingStationArea)
        Dim mySelect As String = "SELECT  PackJobToPrintingStationAreaId, PrintingStationAreaId, PackJobId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackJobToPrintingStationArea]"
        Dim dt As DataTable

        Dim sOrderBy As String = ""
        'Get the datatable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, sOrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim dr As DataRow
        Dim vm As PackJobToPrintingStationArea

        For Each dr In dt.Rows
            'create an instance of this class
            vm = New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)

            'populate with the data
            vm.OpenRecordByDataRow(dr)

            'add it to main collection
            myArrayList.Add(vm)
        Next

        Return myArrayList
    End Function

    ''' <summary>
    ''' Combines an "=" condition on the area id with DeletedDate &gt;= deletedDate; the other By...
    ''' helpers that follow build the same pair of conditions and differ only in the column and in
    ''' which list method receives it.
    ''' </summary>
    Public Function PackJobToPrintingStationAreasByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackJobToPrintingStationArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId() = value

        Return PackJobToPrintingStationAreas(filterArgs)

    End Function
    ''' <summary>
    ''' Routed through ListAsDataTable, so Rad clients get the provider's table and local clients
    ''' get LIST_SQL with these conditions.
    ''' </summary>
    Public Function ListAsDataTableByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId() = value

        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Same conditions, returned as materialized objects in a List.
    ''' </summary>
    Public Function ListAsPackJobToPrintingStationAreasByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackJobToPrintingStationArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId() = value

        Return ListAsPackJobToPrintingStationAreas(filterArgs)

    End Function
    ''' <summary>
    ''' Same conditions, fed to the combo query, so the rows come back sorted by area name.
    ''' </summary>
    Public Function FetchListForComboControlByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId() = value

        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Pack job variant: an "=" condition on PackJobId plus the DeletedDate &gt;= lower bound.
    ''' </summary>
    Public Function PackJobToPrintingStationAreasByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackJobToPrintingStationArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId() = value

        Return PackJobToPrintingStationAreas(filterArgs)

    End Function
    Public Function ListAsDataTableByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId() = value

        Return ListAsDataTable(filterArgs)

    End Function
    Public Function ListAsPackJobToPrintingStationAreasByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackJobToPrintingStationArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId() = value

        Return ListAsPackJobToPrintingStationAreas(filterArgs)

    End Function
    Public Function FetchListForComboControlByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId() = value

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Only the deleted-date lower bound is applied, with no key condition.
    ''' </summary>
    Public Function PackJobToPrintingStationAreasByDeletedDate(ByVal value As Date) As IQueryable(Of PackJobToPrintingStationArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return PackJobToPrintingStationAreas(filterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function
    Public Function ListAsPackJobToPrintingStationAreasByDeletedDate(ByVal value As Date) As List(Of PackJobToPrintingStationArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsPackJobToPrintingStationAreas(filterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Counts rows for the same area and deleted-date conditions through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId() = value

        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Counts one pack job's links with deleted date on or after the given value.
    ''' </summary>
    Public Function RecordCountByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId() = value

        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Counts rows by the deleted-date lower bound alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Filter conditions scoped to this table; each property is indexed by an operator, so
    ''' fa.DeletedDate("&gt;=") = d stores a "&gt;=" condition while plain assignment uses "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the default deleted-date parameter for this table's
            ' DeletedDate column.
            AddDefaultDeletedDateParameter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.DeletedDate)
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer

            Get
                ' Reads back a stored condition, or 0 when no Id condition has been set.
                Return Me.GetFilterValue(Of Integer)(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.PackJobToPrintingStationAreaId, 0)
            End Get

            Set(ByVal Value As Integer)
                Me.SetFilter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.PackJobToPrintingStationAreaId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                ' Uses DISPLAY_FIELDNAME as the column, matching the data table and SQL.
                Return Me.GetFilterValue(Of Integer)(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.DISPLAY_FIELDNAME, 0)
            End Get

            Set(ByVal Value As Integer)
                Me.SetFilter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return Me.GetFilterValue(Of Integer)(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.PackJobId, 0)
            End Get

            Set(ByVal Value As Integer)
                Me.SetFilter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.PackJobId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date

            Get
                ' Returns Date.MinValue when no DeletedDate condition is present.
                Return Me.GetFilterValue(Of Date)(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.DeletedDate, Date.MinValue)
            End Get

            Set(ByVal Value As Date)
                ' Stored as DbType.DateTime, while FetchListByPackRun and FetchListByPackJob pass
                ' DbType.Date for the same column.
                Me.SetFilter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to pair on DeletedDate through the base SetDateRange in one call.
            Me.SetDateRange(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date

            Get
                Return Me.GetFilterValue(Of Date)(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.CreatedDateTime, Date.MinValue)
            End Get

            Set(ByVal Value As Date)
                Me.SetFilter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()

            Get
                ' Nothing is returned when no timestamp condition has been set.
                Return Me.GetFilterValue(Of Byte())(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.ConcurTimeStamp, Nothing)
            End Get

            Set(ByVal Value As Byte())
                ' Filled by IsTimeStampCurrent with the in-memory timestamp, next to an Id
                ' condition, to match the stored row.
                Me.SetFilter(PackJobToPrintingStationArea.TABLE_NAME, PackJobToPrintingStationArea.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property


    End Class
    ''' <summary>
    ''' Column names shared by the filters, the parameters and the data table; Id and
    ''' PackJobToPrintingStationAreaId name the same column.
    ''' </summary>
    Public Class FieldNames


        Public Const Id As String = "PackJobToPrintingStationAreaId"


        Public Const PackJobToPrintingStationAreaId As String = "PackJobToPrintingStationAreaId"

        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const PackJobId As String = "PackJobId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same select text as GetOpenRecordSelect and the list loaders, so a column change must be
        ''' made in all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackJobToPrintingStationAreaId, PrintingStationAreaId, PackJobId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackJobToPrintingStationArea]"

        Public Shared Function ToArray() As String()
            ' Same order as the columns added in mDataTableInit and the OpenRecordSelect text,
            ' which InitDataRow and GetFieldNames rely on.
            Return New String() {PackJobToPrintingStationArea.FieldNames.PackJobToPrintingStationAreaId, PackJobToPrintingStationArea.FieldNames.PrintingStationAreaId, PackJobToPrintingStationArea.FieldNames.PackJobId, PackJobToPrintingStationArea.FieldNames.DeletedDate, PackJobToPrintingStationArea.FieldNames.CreatedDateTime, PackJobToPrintingStationArea.FieldNames.ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Returns the same text as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  PackJobToPrintingStationAreaId, PrintingStationAreaId, PackJobId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackJobToPrintingStationArea]"

    End Function
    ''' <summary>
    ''' Getter converts the current row into a dictionary; setter copies a dictionary into the row
    ''' and rebuilds the state flags from what was loaded.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the copy always has a target shaped by
            ' mDataTableInit.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded key, so a dictionary with key 25 makes the next save an
            ' UPDATE at 25, while key 0 sets mbIsNew and makes it an INSERT; CInt throws if the
            ' key is DBNull.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("PackJobToPrintingStationAreaId")) = 0
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


    ''' <summary>
    ''' Builds an object with no system arguments or transaction.
    ''' </summary>
    Public Sub New()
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
    ''' Runs the base setup, then names the class for messages and turns on deleted-date handling
    ''' for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = PackJobToPrintingStationArea.ClassNameToText

        'Any child classes instantiated in this constructor should use the mSysArgs object
        'cannot pass DataRows to constructor for security reasons

        'Set flags according to load options
        Me.UsesDeletedDate = True

    End Sub


    '''	<summary>
    '''	Overrides BaseBusinessClass
    ''' create data structure into which we will load data
    '''	</summary>
    '''	<remarks>
    ''' The data structure is a class-level object of type DataTable. 
    ''' The structure of the table needs to be identical to the database.
    ''' </remarks>
    Protected Overrides Sub mDataTableInit()

        ' Column defaults decide how a new row behaves: key 0 marks it unsaved, area 0 fails
        ' ValidateRecord until set, and the rest are set below.
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn = New DataColumn("PackJobToPrintingStationAreaId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(PackJobToPrintingStationArea.DISPLAY_FIELDNAME, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("PackJobId", GetType(Integer))
            ' -1 is the value the PackJob property treats as "no pack job", giving a blank PackJob
            ' instead of a query.
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(DateTime))
            ' Matches the "not deleted" value used by AddNew and the DeletedDate setter, so
            ' RecordIsDeleted starts False.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(DateTime))
            ' No default, so CreatedDateTime stays DBNull until AddNew or a load fills it.
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With


    End Sub

    ''' <summary>
    ''' Copies this link's area onto another pack job: if this object links job 8 to area 3, calling
    ''' it with pjId 15 inserts (15,3) through newPjToArea, whose previous contents AddNew wipes;
    ''' this object is not changed.
    ''' </summary>
    Public Sub CopyToNewPackJobToArea(newPjToArea As PackJobToPrintingStationArea, pjId As Integer)
        With newPjToArea
            Dim ret As IMethodResult

            'copy changes from original to newly created line 
            .AddNew()
            .PackJobId() = pjId
            .PrintingStationAreaId() = Me.PrintingStationAreaId

            ' The parameterless save is used; any result other than Complete throws a plain
            ' Exception carrying the error message.
            ret = .SaveRecord
            If ret.Result <> IMethodResult.MethodResultStatus.Complete Then
                Throw New Exception(ret.ErrorMessage)
            End If
        End With
    End Sub


End Class
