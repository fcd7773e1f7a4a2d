' Wraps one row of the [dbo].[MobileEntitySyncResult] table in a business object whose values live
' in mDataRow, a row of the table that mDataTableInit builds. AddNew, OpenRecord or the RecordData
' setter must fill that row before the properties are read. mbIsNew and OldId decide whether
' SaveRecord inserts or updates, and which key the update and the timestamp check target.
' CoreServer and FatServer clients hand saving, deleting, listing and generic operations to
' DalvaVanProvider, while other clients build and run SQL here. The nested FilterArguments class
' holds the column filters used by the open, list, count and delete methods.
Option Explicit On
Option Strict On

Imports System.Text
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.BaseFilterArguments

''' <summary>
''' Each instance holds a single record at a time, and every open, list or delete helper that needs
''' a fresh row creates a separate instance sharing the same mSysArgs and, in most places,
''' mDbTransaction.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class MobileEntitySyncResult

    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is also the MobileEntityTypeId column name, SQL parameter name and filter key,
    ''' so renaming it changes all of these at once within this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "MobileEntityTypeId"
    Public Const ClassNameToText As String = "Mobile Entity Sync Result"
    ''' <summary>
    ''' TABLE_NAME is the table key for every filter in FilterArguments, while the SQL strings below
    ''' spell the table name out on their own.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[MobileEntitySyncResult]"

    ''' <summary>
    ''' Cache behind the MobileEntityType property, kept across reads and reloaded only when its Id
    ''' no longer matches MobileEntityTypeId.
    ''' </summary>
    Private _mobileEntityType As MobileEntityType

    Public SkipDbUniquesness As Boolean 'Uniquesness check can be time consuming if in a loop and need to know it has already been checked.

    ''' <summary>
    ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports the stored row has changed.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Gives the base class the nested FilterArguments, whose constructor already adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions; only the seven names listed are
    ''' accepted, so a property such as MobileEntityType throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Dim PropName As String = m.Name
        Select Case PropName

            ' ID is the one property whose column name differs from the property name.
            Case "ID" : Return "MobileEntitySyncResultId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "MobileSyncGuid" : Return "MobileSyncGuid"
            Case "EntityId" : Return "EntityId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else : Throw New NotSupportedException("Using the property '" & PropName & "' in filter expressions is not supported.")

        End Select

    End Function

#Region " Standard Properties and Methods "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Uses UniqueDescription, so a record whose MobileEntityTypeId is 3 prints as "3".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only the type Id goes into the text, so two records of the same type give the same
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(MobileEntityTypeId.ToString)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""

        End Get
    End Property

    ''' <summary>
    ''' The identity column serves as both the primary key and the value member of lists.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "MobileEntitySyncResultId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "MobileEntitySyncResultId"
        End Get
    End Property

    ''' <summary>
    ''' Lists and combos show MobileEntityTypeId, the same column UniqueDescription uses.
    ''' </summary>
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Database Fields"

    ''' <summary>
    ''' A DBNull key reads back as 0, the same value a new row holds from its column default, so 0
    ''' means "not yet saved" either way.
    ''' </summary>
    Public Overrides Property ID() As Object

        ' Primary Key Property
        Get
            If IsDBNull(mDataRow("MobileEntitySyncResultId")) Then
                Return 0
            Else
                Return mDataRow("MobileEntitySyncResultId")
            End If
        End Get

        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so after setting ID to Nothing the
            ' getter returns 0.
            If Value Is Nothing OrElse IsDBNull(Value) = True Then
                mDataRow("MobileEntitySyncResultId") = DBNull.Value
            Else
                mDataRow("MobileEntitySyncResultId") = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' CInt reads the column directly; a row from AddNew holds -1 here, the default set in
    ''' mDataTableInit, until a type is assigned.
    ''' </summary>
    <DisplayName("Mobile Entity Type")>
    <RadPropertyKey("[dbo].[MobileEntitySyncResult]", "MobileEntityTypeId")>
    <Required(ErrorMessage:="Mobile Entity Type is required")>
    <UIHint("DDLMobileEntityTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property MobileEntityTypeId As Integer 'Int not null
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the MobileEntityType record matching MobileEntityTypeId, loading it lazily and
    ''' reusing the cached instance while the Ids agree.
    ''' </summary>
    Public ReadOnly Property MobileEntityType As MobileEntityType
        Get
            ' The first read builds a blank instance with this object's mSysArgs and
            ' mDbTransaction and calls AddNew on it before any comparison.
            If _mobileEntityType Is Nothing Then
                _mobileEntityType = New MobileEntityType(mSysArgs, mDbTransaction)
                _mobileEntityType.AddNew()
            End If

            With _mobileEntityType
                ' Example: cached instance has Id 5 and MobileEntityTypeId is now 7, so
                ' OpenRecord(7) runs; when both are 7 no query is made.
                If CInt(.ID) <> MobileEntityTypeId Then
                    ' -1 is the column default from mDataTableInit, so a record fresh from AddNew
                    ' gets a blank type record instead of a lookup.
                    If MobileEntityTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult = .OpenRecord(MobileEntityTypeId)
                        If Not oResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                            ' Clearing the cache makes the next read start over with a new
                            ' instance; the With block keeps its own reference, so
                            ' .ClassNameAsWords in the message still reads the failed instance.
                            _mobileEntityType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _mobileEntityType
        End Get
    End Property

    ''' <summary>
    ''' DirectCast requires the stored value to be a Guid; rows from AddNew carry Guid.Empty from
    ''' the column default, which ValidateRecord rejects.
    ''' </summary>
    <DisplayName("Mobile Sync")>
    <RadPropertyKey("[dbo].[MobileEntitySyncResult]", "MobileSyncGuid")>
    <Required(ErrorMessage:="Mobile Sync is required")>
    Public Property MobileSyncGuid As Guid   'uniqueidentifier not null
        Get
            Dim oVal = mDataRow("MobileSyncGuid")
            If oVal Is Nothing Then Return Nothing
            Return DirectCast(oVal, Guid)
        End Get
        Set(ByVal value As Guid)
            mDataRow("MobileSyncGuid") = value
        End Set
    End Property

    ''' <summary>
    ''' New rows hold 0 here from the column default, and ValidateRecord treats 0 as not specified.
    ''' </summary>
    <DisplayName("Entity")>
    <RadPropertyKey("[dbo].[MobileEntitySyncResult]", "EntityId")>
    <Required(ErrorMessage:="Entity is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property EntityId As Integer   'int not null
        Get
            Return CInt(mDataRow("EntityId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("EntityId") = value
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the stored date, which the base class uses as
    ''' the soft-delete flag.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[MobileEntitySyncResult]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date   'datetime not null
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is Date.MinValue, and it is stored as EmptyDateValue; e.g.
            ' assigning Nothing marks the record active, while assigning any other date sets
            ' RecordIsDeleted to True.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' No setter is offered; AddNew writes the row value directly, and the insert command lists no
    ''' CreatedDateTime column, so that client-side value is not sent to the table.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[MobileEntitySyncResult]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date   'datetime null
        Get
            ' DBNull is returned as Nothing, which for a Date is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
        'set prevented for readonly
    End Property

    ''' <summary>
    ''' The timestamp stays Nothing on a new row until the insert returns the server's value through
    ''' the output parameter.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[MobileEntitySyncResult]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As [Byte]())
            ' SaveRecord writes the returned timestamp here after each successful insert or
            ' update; the next update compares this value in its WHERE clause.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Main Methods and Properties"

    ''' <summary>
    ''' Sets the properties to a new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' The state flags are reset before the row is replaced, so a reused instance cannot carry
        ' an old key or deleted flag into the next save.
        mbIsNew = True
        OldId = CObj(0)
        RecordIsDeleted = False     'Ensure a new record is marked as active.
        ' The new row takes every mDataTableInit default: key 0, type -1, Guid.Empty, EntityId 0
        ' and no timestamp.
        mDataRow = CreateDataRow()
        ' CreatedDateTime comes from the local clock, not the server date used by DeleteRecord.
        mDataRow("CreatedDateTime") = Date.Now
        ' Writing the row directly bypasses the DeletedDate setter; RecordIsDeleted has already
        ' been set False above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Marks the instance so next save will be an insert.
    ''' </summary>
    ''' <remarks>Used to duplicate instance of class.</remarks>
    Public Overrides Sub Clone()

        ' All other column values stay, so the next SaveRecord inserts a copy; the copied
        ' ConcurTimeStamp is ignored because the insert declares that parameter as output only.
        mbIsNew = True
        OldId = CObj(0)
        mDataRow("MobileEntitySyncResultId") = 0

    End Sub

    ''' <summary>
    ''' Filter-based existence check is left to the base class; the Id overload below builds its
    ''' arguments and calls it.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean

        ' DBNull means no record; any other value must convert with CInt, e.g. the string "12"
        ' looks up Id 12.
        If IsDBNull(value) Then Return False

        Dim theArgs As New FilterArguments()
        With theArgs
            ' ClearFilterParameters runs before Id is set, so the check ends up filtering on the
            ' Id set after the clear.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(theArgs)

    End Function

    ''' <summary>
    ''' Initializes the DataRow for this business object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a new row of its own mDataTable, and the base InitDataRow
        ' fills dataRow from it using the FieldNames.ToArray column list.
        Dim theRow As DataRow = (New MobileEntitySyncResult(mSysArgs, mDbTransaction)).mDataTable.NewRow
        Me.InitDataRow(dataRow, theRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup, typed to Integer to match the identity column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Same column list as FieldNames.ToArray, in table column order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Returns the record as specified by the id value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Success Yes/No</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt(Nothing) is 0 in Visual Basic, so Nothing and 0 both return DESIGN_ERROR without
        ' querying; DBNull would throw from CInt instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DESIGN_ERROR, "Unable to open record where Id has not been specified.")
        End If

        ' The base open loads the matching row into this instance, replacing whatever mDataRow
        ' held.
        Dim theArgs As New FilterArguments()
        With theArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(theArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The parameterless overload is left entirely to the base class.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim oScreenResult As IMethodResult = Nothing
        Dim result As New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is fixed before saving because mbIsNew is cleared after a successful insert,
        ' yet the audit and broadcast must still report Add.
        If mbIsNew = True Then
            action = IObjectEvents.zalbeRexAction.cAdd
        Else
            action = IObjectEvents.zalbeRexAction.cUpdate
        End If

        ' CoreServer and FatServer clients hand the whole save to DalvaVanProvider. This
        ' class's ValidateRecord and timestamp check are not run on that path.
        Select Case mSysArgs.ClientType

            ' This branch skips HasChanges, ValidateRecord and the timestamp check; the provider's
            ' failure text comes back through result.ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    ' Events go out only after the provider reports success, with the current ID.
                    If broadCastEvents Then Broadcast(action, ID)
                    result.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    result.Result = IMethodResult.MethodResultStatus.DATABASE_ERROR
                End If

                Return result

            Case Else

                ' Reset on every save so that only the zero-row branch below leaves it True.
                ReOpenRequired = False

                ' Field rules and the concurrency check feed one list, e.g. a missing EntityId
                ' plus a stale timestamp return two entries in a single MethodResult and no SQL
                ' runs.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    oScreenResult = New MethodResult(errors)

                Else
                    ' An unchanged row returns SUCCESS with no command, audit or broadcast, and
                    ' mbIsNew and OldId stay as they were.
                    If HasChanges = False Then
                        oScreenResult = New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

                    Else
                        Try

                            ' mbIsNew is passed on so the chosen statement and the timestamp
                            ' parameter direction agree.
                            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                            ' The update's WHERE clause matches both key and timestamp, so a row
                            ' changed or removed since it was read affects nothing; RECORD_LOCKED
                            ' is returned and mDataRow keeps its pending changes, even when the
                            ' earlier timestamp check passed.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                                ReOpenRequired = True
                                oScreenResult = New MethodResult(IMethodResult.MethodResultStatus.RECORD_LOCKED)
                                Return oScreenResult
                            End If

                            ' Only an insert reads the new key from ReturnId; an update keeps its
                            ' existing key.
                            If mbIsNew Then
                                mDataRow("MobileEntitySyncResultId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                            End If
                            ' The refreshed timestamp replaces the cached one so the next update's
                            ' WHERE clause matches the row as now stored.
                            If "ConcurTimeStamp".Length > 0 Then
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                            End If

                            'Audit Logging
                            SaveRecordAudit(action)

                            ' Auditing runs before AcceptChanges while the row still holds its
                            ' pending changes; after this call the row's state is Unchanged.
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then Broadcast(action, ID)

                            ' OldId takes the saved key, so later updates and IsTimeStampCurrent
                            ' target this row; after an insert this is the identity value just
                            ' returned.
                            OldId = ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.SUCCESS

                        Catch ex As Exception
                            ' Any exception from building, running, auditing or broadcasting lands
                            ' here; changes made to mDataRow before the throw remain.
                            result = New MethodResult("Error Saving Mobile Entity Sync Result", ex)

                        End Try

                        oScreenResult = result
                    End If
                End If

        End Select

        Return oScreenResult

    End Function

    ''' <summary>
    ''' Server clients hand the work to DalvaVanProvider. Otherwise checked values are saved and
    ''' unchecked ones deleted, stopping at the first failure; saves and deletes already made in
    ''' the loop stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' Server clients pass the full argument set to the provider; parentObjectTypeName and
        ' optionalArgument are used only on that path.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer
                Dim oResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oResult.ErrorMessage) Then
                    oResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.DATABASE_ERROR
                End If

                Return oResult

            Case Else

                Dim theParentId As Integer = CInt(parentId)
                Dim theArgs As New FilterArguments()
                With theArgs
                    ' Example: checkedValues {4, 9} with only Id 4 present leaves 4 alone and
                    ' inserts a new row via AddNew and SaveRecord(False); that row holds what
                    ' AddNew leaves, and any non-success result is returned at once.
                    For q As Integer = 0 To checkedValues.Length - 1
                        Dim entityId As Integer = CInt(checkedValues(q))
                        .ClearFilterParameters()
                        .Id = entityId
                        If Not RecordExists(theArgs) Then
                            AddNew()

                            Dim oResult As IMethodResult = SaveRecord(False)
                            If Not oResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then Return oResult

                        End If
                    Next
                    ' Each unchecked Id that exists is removed through
                    ' DeleteRecordsByFilterArguments without broadcasting and with warnings
                    ' ignored.
                    For q As Integer = 0 To unCheckedValues.Length - 1
                        Dim entityId As Integer = CInt(unCheckedValues(q))
                        .ClearFilterParameters()
                        .Id = entityId
                        If RecordExists(theArgs) Then
                            ' EnforceDelete is not reset afterwards, so it stays True for later
                            ' DeleteRecord and GetDeleteFilterArguments calls on this instance.
                            Me.EnforceDelete = True
                            Dim oResult As IMethodResult = Me.DeleteRecordsByFilterArguments(theArgs, False, True)
                            If Not oResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then Return oResult
                        End If
                    Next
                End With

                ' Reached only after both loops finish; two empty arrays return SUCCESS straight
                ' away.
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        End Select

    End Function

    ''' <summary>
    ''' SaveRecord relies on this to skip the write when nothing changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew picks the statement while bIsInsert picks the timestamp parameter direction;
    ''' SaveRecord passes mbIsNew for both, and any other caller must keep them equal.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim sqlCommand As DbCommand
        If mbIsNew Then
            sqlCommand = CreateInsertDbCommand(myDb)
        Else
            sqlCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)
        Return sqlCommand
    End Function

    ''' <summary>
    ''' Only four columns are inserted; the key is an identity and ConcurTimeStamp is set by the
    ''' server, both read back by the trailing SELECT in the same round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sColumnList As New StringBuilder()
        sColumnList.Append("INSERT INTO [dbo].[MobileEntitySyncResult](")
        sColumnList.Append(DISPLAY_FIELDNAME)
        sColumnList.Append(", MobileSyncGuid")
        sColumnList.Append(", EntityId")
        sColumnList.Append(", DeletedDate")
        sColumnList.Append(") VALUES(")
        sColumnList.Append(" @MobileEntityTypeId")
        sColumnList.Append(", @MobileSyncGuid")
        sColumnList.Append(", @EntityId")
        sColumnList.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, so the SELECT reads
        ' the timestamp of exactly the row just inserted.
        sColumnList.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MobileEntitySyncResult] WHERE MobileEntitySyncResultId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sColumnList.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim sCommand As New StringBuilder()
        sCommand.Append("UPDATE [dbo].[MobileEntitySyncResult] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet.
        sCommand.Append(SaveRecordUpdateSQLGet())
        ' Putting the timestamp in the WHERE clause turns a concurrent change into zero affected
        ' rows, which SaveRecord reports as RECORD_LOCKED.
        sCommand.Append(" WHERE MobileEntitySyncResultId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The SELECT refreshes @ConcurTimeStamp with the value the server has just written;
        ' variable assignments in a SELECT are not counted as affected rows.
        sCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MobileEntitySyncResult] WHERE MobileEntitySyncResultId=@WhereId")

        Dim sqlCommand As DbCommand = myDb.GetSqlStringCommand( _
           sCommand.ToString())

        ' OldId, not ID, supplies @WhereId: the key the row had when it was opened or last saved.
        myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)

        Return sqlCommand
    End Function

    ''' <summary>
    ''' Parameter names match the placeholders in both statements, so one method serves insert and
    ''' update alike.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As Global.System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.MobileEntityTypeId)
        myDb.AddInParameter(myDbCommand, "MobileSyncGuid", DbType.Guid, Me.MobileSyncGuid)
        myDb.AddInParameter(myDbCommand, "EntityId", DbType.Int32, Me.EntityId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        'Avoid JIT issues with SQL2008 by being explicit with the param declaration.
        Dim p = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output only; on update the current value is sent for the
        ' WHERE comparison and the new one is written back into the same parameter.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is output for both statements; the update sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Example: a row straight from AddNew passes the type check because -1 is not 0, but fails on
    ''' Guid.Empty and EntityId 0, giving two results.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim ValidateRecordResults As New List(Of IValidateRecordResult)()

        If Me.MobileEntityTypeId = 0 Then
            ValidateRecordResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Mobile Entity Type must be specified."))
        End If

        If Me.MobileSyncGuid.Equals(System.Guid.Empty) Then
            ValidateRecordResults.Add(New ValidateRecordResult("MobileSyncGuid", "Mobile Sync must be specified."))
        End If

        If Me.EntityId = 0 Then
            ValidateRecordResults.Add(New ValidateRecordResult("EntityId", "Entity must be specified."))
        End If

        Return ValidateRecordResults
    End Function

    ''' <summary>
    ''' Appends to the caller's list instead of returning a new one, so SaveRecord reports field and
    ''' concurrency errors together.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Filters on OldId and the held timestamp, and the base overload decides whether the stored
    ''' row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim theArgs As New FilterArguments
        With theArgs
            .ClearFilterParameters()
            ' OldId rather than ID is used, matching the key the update's @WhereId targets; for a
            ' new record it is 0.
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(theArgs)

    End Function

    ''' <summary>
    ''' Deletes the current record.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns>Result object</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals matches only a boxed Integer zero; a Long 0 or the string "0" passes here and is
        ' stopped by OpenRecord's own zero check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DESIGN_ERROR, "Unable to delete " & ClassNameAsWords & " & record where MobileEntitySyncResultId has not been specified.")
        End If

        Dim oMethodResult As IMethodResult = Nothing

        ' Server clients pass EnforceDelete to the provider, and a successful delete is broadcast
        ' with the given value.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer

                oMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.cDelete, value)
                    oMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    oMethodResult.Result = IMethodResult.MethodResultStatus.DATABASE_ERROR
                End If

                Return oMethodResult

            Case Else

                Try

                    'Does record exist and Is it deletable?
                    oMethodResult = OpenRecord(value)

                    ' OpenRecord has loaded the target into this instance; if its DeletedDate is
                    ' already before the server date and EnforceDelete is off, it counts as
                    ' deleted and SUCCESS returns without further work; AndAlso means the server
                    ' date is fetched only after a successful open.
                    If oMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

                    ' A failed open, such as an unknown Id, is returned unchanged.
                    If Not oMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then Return oMethodResult

                    'Check all rules and see if we can delete this record
                    oMethodResult = DeleteRecordOK(value, True)

                    ' DeleteRecordOK above always receives True for ignoreWarnings; the caller's
                    ' ignoreWarnings reaches only DeleteChildren.
                    If Not oMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then Return oMethodResult

                    ' Child records are handled before the record's own delete command runs.
                    oMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If Not oMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then Return oMethodResult

                    'Delete this record
                    Dim theArgs As New FilterArguments()
                    ' The base class's CreateDeleteDbCommand builds the statement from an Id-only
                    ' filter; the affected row count is not checked.
                    With theArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)

                        Using sqlcmd As DbCommand = CreateDeleteDbCommand(theArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlcmd)
                        End Using
                    End With

                    'Set record to not active so visually on combos etc it will not be there
                    'This is required so this record no longer shows in lookup controls. 
                    'Performed after we have finished using the record.
                    RecordIsDeleted = True

                    'Audit Logging
                    DeleteRecordAudit()

                    ' Broadcasting comes last, after the delete command and the audit.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.cDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

                Catch ex As Exception
                    ' A SqlException carrying this error number is reported with the message
                    ' from CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets the generic text below.
                    If TypeOf ex Is SqlClient.SqlException Then
                        Dim sqlex = DirectCast(ex, SqlClient.SqlException)
                        If sqlex.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any other failure, including a CInt conversion error on value, is reported
                    ' with this generic text.
                    Return New MethodResult("Error Deleting 'Mobile Entity Sync Result' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' The result starts as DESIGN_ERROR, which is also the status the server branch sets when the
    ''' provider refuses.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.DESIGN_ERROR)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    result.Result = IMethodResult.MethodResultStatus.DESIGN_ERROR
                End If

                Return result

            Case Else

                Dim reason As String = Me.ClassNameAsWords

                ' Len treats a Nothing message as length 0, so a result with no error text falls
                ' through to the warning check.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                ' With ignoreWarnings set, a fresh SUCCESS result is returned without the warning
                ' check.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.SUCCESS
                Return result

        End Select

    End Function

    ''' <summary>
    ''' The base overload receives a new instance built from mSysArgs alone.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return Me.DeleteRecordsByIds(New MobileEntitySyncResult(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The fresh arguments carry only the constructor's default DeletedDate parameter; nothing is
    ''' broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim theArgs As New FilterArguments()
        Return Me.DeleteRecordsByFilterArguments(theArgs, False, False)
    End Function

    ''' <summary>
    ''' This class has no child records to remove, so SUCCESS is returned and DeleteRecord goes on
    ''' to its own delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Mobile Entity Sync Result", ex)
        End Try

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the new arguments before the caller
    ''' adds its single column filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim oArgs As New FilterArguments
        If Me.EnforceDelete = True Then
            oArgs.ClearFilterParameters()
        End If
        Return oArgs
    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy method sets one column filter on GetDeleteFilterArguments and passes it
    ''' to the base filtered delete.
    ''' </summary>
    Public Function DeleteRecordsByMobileEntityTypeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim theArgs As FilterArguments = GetDeleteFilterArguments()
        With theArgs
            .MobileEntityTypeId = value
            Return DeleteRecordsByFilterArguments(theArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    Public Function DeleteRecordsByMobileSyncGuid(value As System.Guid, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim theArgs As FilterArguments = GetDeleteFilterArguments()
        With theArgs
            .MobileSyncGuid = value
            Return DeleteRecordsByFilterArguments(theArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    Public Function DeleteRecordsByEntityId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim theArgs As FilterArguments = GetDeleteFilterArguments()
        With theArgs
            .EntityId = value
            Return DeleteRecordsByFilterArguments(theArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' To undo a (soft) delete, the record delete date is set back to EmptyDateValue.
    ''' Child records are then reactivated in the ReActivateChildRecords() method, 
    ''' using the original delete date less 1 minute.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance opens the record, so this object's own row is left untouched.
        Dim arecord As New MobileEntitySyncResult(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = arecord.OpenRecord(value)
        If Not result.Result = IMethodResult.MethodResultStatus.SUCCESS Then Throw New InvalidOperationException(result.ErrorMessage)
        ' Example: a record deleted at 14:30 passes 14:29 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = arecord.DeletedDate.AddMinutes(-1)
        arecord.DeletedDate = Constants.EmptyDateValue
        ' A failed open or save throws InvalidOperationException with the result's message, and in
        ' that case ReActivateChildRecords is not called.
        result = arecord.SaveRecord()
        If Not result.Result = IMethodResult.MethodResultStatus.SUCCESS Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Applies specific rules to child records of a re-activated record.
    ''' The originalDeletedDate is the record's delete date less 1 minute.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="originalDeletedDate"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "List Methods"

    ''' <summary>
    ''' LIST_SQL aliases the numeric type Id, not a description, as [Mobile Entity Type], unlike the
    ''' combo query, which joins for the description.
    ''' </summary>
    Const LIST_SQL As String = "SELECT MobileEntitySyncResultId, MobileEntityTypeId As [Mobile Entity Type] FROM [dbo].[MobileEntitySyncResult]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY MobileEntityTypeId"

    ''' <summary>
    ''' Each returned row is loaded into its own instance sharing mSysArgs and mDbTransaction; the
    ''' filter goes to CreateCommand with an empty whereSql.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of MobileEntitySyncResult)
        Dim theList As New List(Of MobileEntitySyncResult)()
        Dim baseSql As String = "SELECT  MobileEntitySyncResultId, MobileEntityTypeId, MobileSyncGuid, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MobileEntitySyncResult]"
        Dim whereSql As String = String.Empty
        Dim theData As DataTable
        Using theCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, baseSql, whereSql)
            theData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, theCommand)
        End Using
        For Each aRow As DataRow In theData.Rows
            Dim customer As New MobileEntitySyncResult(mSysArgs, mDbTransaction)
            customer.OpenRecordByDataRow(aRow)
            theList.Add(customer)
        Next
        Return theList
    End Function

    ''' <summary>
    ''' All matching rows are loaded before the IQueryable is made, so any later query operators run
    ''' in memory.
    ''' </summary>
    Public Function MobileEntitySyncResults() As IQueryable(Of MobileEntitySyncResult)
        Return MobileEntitySyncResults(New FilterArguments)
    End Function

    Private Function MobileEntitySyncResults(filterArgs As IFilterArguments) As IQueryable(Of MobileEntitySyncResult)
        Return ListByFilterArguments(filterArgs).ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Server clients get the whole list from the provider; other clients build the SQL below.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim baseSql As String
                Dim orderBySql As String
                Dim groupBySql As String

                ' A Nothing string compares equal to "" in Visual Basic, so an unset
                ' OptionalStringArgument takes the default query and any other value throws.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        baseSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from CreateWhereFromArrayList here, unlike
                ' ListByFilterArguments, which passes an empty whereSql.
                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using oCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, baseSql, whereSql, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCommand)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' No client-type branch is taken here; the LEFT OUTER JOIN keeps results whose type Id has no
    ''' MobileEntityType row, with a null description, ordered by description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sWhere As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim baseSql As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                sGroupBy = ""
                sOrderBy = ""
                baseSql = "SELECT  [dbo].[MobileEntitySyncResult].MobileEntitySyncResultId As [ID], [dbo].[MobileEntityType].MobileEntityTypeDescription AS [Mobile Entity Type] FROM [dbo].[MobileEntitySyncResult]  LEFT OUTER JOIN [dbo].[MobileEntityType] ON [dbo].[MobileEntitySyncResult].MobileEntityTypeId = [dbo].[MobileEntityType].MobileEntityTypeId"
                sOrderBy = " ORDER BY dbo.MobileEntityType.MobileEntityTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, baseSql, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' The field list starts empty and is passed through GetMappedFieldNames before the uniqueness
    ''' test on datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        'UniqueKeyLookup can be populated to avoid pass over to check uniquesness of these fields in a collection.
        Dim aFields() As String = {}
        aFields = GetMappedFieldNames(aFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, aFields)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced by new arguments carrying the constructor's default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim baseSql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' The INNER JOIN drops results whose type Id has no matching MobileEntityType row,
                ' and the columns use display names as aliases.
                baseSql = "SELECT [dbo].[MobileEntitySyncResult].MobileEntitySyncResultId AS [ID], dbo.MobileEntityType.MobileEntityTypeId, dbo.MobileEntityType.MobileEntityTypeDescription AS [Mobile Entity Type], [dbo].[MobileEntitySyncResult].MobileSyncGuid AS [Mobile Sync], [dbo].[MobileEntitySyncResult].EntityId AS [Entity], [dbo].[MobileEntitySyncResult].DeletedDate AS [Deleted Date], [dbo].[MobileEntitySyncResult].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MobileEntitySyncResult]  INNER JOIN dbo.MobileEntityType ON [dbo].[MobileEntitySyncResult].[MobileEntityTypeId] = dbo.MobileEntityType.[MobileEntityTypeId]"
                groupBySql = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, baseSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Only server clients can fetch a named DataSet; others get NotImplementedException naming
    ''' fetchName and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

        End Select

    End Function

    ''' <summary>
    ''' Other clients get False with errmsg naming the method and type, not an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Same split as the string overload, with the DataSet passed to the provider unchanged.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CoreServer, ISystemArguments.ClientTypeIndex.FatServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False

        End Select

    End Function

#End Region

#Region "List Objects"

    ''' <summary>
    ''' Passes Nothing as the filter arguments to the private overload.
    ''' </summary>
    Public Function ListAsMobileEntitySyncResults() As List(Of MobileEntitySyncResult)
        Return ListAsMobileEntitySyncResults(Nothing)
    End Function

    ''' <summary>
    ''' Selects the same columns as FieldNames.OpenRecordSelect, so OpenRecordByDataRow gets every
    ''' field the class reads.
    ''' </summary>
    Private Function ListAsMobileEntitySyncResults(filterArgs As IFilterArguments) As List(Of MobileEntitySyncResult)
        Dim theList As New List(Of MobileEntitySyncResult)()
        Dim baseSql As String = "SELECT  MobileEntitySyncResultId, MobileEntityTypeId, MobileSyncGuid, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MobileEntitySyncResult]"
        Dim whereSql As String = String.Empty
        Dim theData As DataTable
        Using theCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, baseSql, whereSql)
            theData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, theCommand)
        End Using
        For Each aRow As DataRow In theData.Rows
            Dim obj As New MobileEntitySyncResult(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(aRow)
            theList.Add(obj)
        Next
        Return theList
    End Function

    ''' <summary>
    ''' DirectCast requires the base FetchListWithProperties to return a DataTable, and each row
    ''' becomes its own instance.
    ''' </summary>
    Public Function ListAsMobileEntitySyncResultsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of MobileEntitySyncResult)
        Dim theList As New List(Of MobileEntitySyncResult)
        Dim theFetchData = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each aRow As DataRow In theFetchData.Rows
            Dim obj As New MobileEntitySyncResult(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(aRow)
            theList.Add(obj)
        Next
        Return theList
    End Function

    ''' <summary>
    ''' Combines a DeletedDate "&gt;=" filter with the type Id, so only records whose DeletedDate is
    ''' on or after the given value are returned.
    ''' </summary>
    Public Function MobileEntitySyncResultsByMobileEntityTypeId(value As Integer, deletedDate As Date) As IQueryable(Of MobileEntitySyncResult)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MobileEntityTypeId = value
            Return MobileEntitySyncResults(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same filters as the method above, returned as the DataTable from ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByMobileEntityTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MobileEntityTypeId = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same filters, loaded into a list of instances.
    ''' </summary>
    Public Function ListAsMobileEntitySyncResultsByMobileEntityTypeId(value As Integer, deletedDate As Date) As List(Of MobileEntitySyncResult)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MobileEntityTypeId = value
            Return ListAsMobileEntitySyncResults(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same filters, fed to the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByMobileEntityTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MobileEntityTypeId = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Filters on EntityId with DeletedDate on or after the given value.
    ''' </summary>
    Public Function ListAsDataTableByEntityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same EntityId filters, loaded into a list of instances.
    ''' </summary>
    Public Function ListAsMobileEntitySyncResultsByEntityId(value As Integer, deletedDate As Date) As List(Of MobileEntitySyncResult)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId = value
            Return ListAsMobileEntitySyncResults(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Only the DeletedDate "&gt;=" filter is set here, so every type and entity is included.
    ''' </summary>
    Public Function MobileEntitySyncResultsByDeletedDate(value As DateTime) As IQueryable(Of MobileEntitySyncResult)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return MobileEntitySyncResults(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same single date filter, returned as a DataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same single date filter, loaded into a list of instances.
    ''' </summary>
    Public Function ListAsMobileEntitySyncResultsByDeletedDate(value As DateTime) As List(Of MobileEntitySyncResult)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsMobileEntitySyncResults(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same single date filter, fed to the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function

#End Region

#Region "List RecordCounts"

    ''' <summary>
    ''' Counts with the same type and date filters the list methods use.
    ''' </summary>
    Public Function RecordCountByMobileEntityTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MobileEntityTypeId = value
            Return RecordCount(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Counts with the EntityId and date filters.
    ''' </summary>
    Public Function RecordCountByEntityId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId = value
            Return RecordCount(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Counts with the date filter alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return RecordCount(filterArgs)
        End With
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Each constructor only forwards to the base class; NewCommon below holds the settings
    ''' specific to this class.
    ''' </summary>
    Public Sub New()
        Call MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        Call MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        Call MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        Call MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the error texts in MobileEntityType and DeleteRecord, and
    ''' UsesDeletedDate tells the base class that this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Every filter is keyed by TABLE_NAME and a column; getters ignore arithOperator and return 0,
    ''' Guid.Empty or Nothing when unset, while setters store the value with the operator, "=" by
    ''' default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(MobileEntitySyncResult.TABLE_NAME, "MobileEntitySyncResultId", 0)
            End Get
            Set(value As Integer)
                SetFilter(MobileEntitySyncResult.TABLE_NAME, "MobileEntitySyncResultId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MobileEntityTypeId(Optional arithOperator As String = "=") As Integer   'int not null
            Get
                Return GetFilterValue(Of Integer)(MobileEntitySyncResult.TABLE_NAME, MobileEntitySyncResult.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(MobileEntitySyncResult.TABLE_NAME, MobileEntitySyncResult.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MobileSyncGuid(Optional arithOperator As String = "=") As Guid   'uniqueidentifier not null
            Get
                Return GetFilterValue(Of Guid)(MobileEntitySyncResult.TABLE_NAME, "MobileSyncGuid", Guid.Empty)
            End Get
            Set(value As Guid)
                SetFilter(MobileEntitySyncResult.TABLE_NAME, "MobileSyncGuid", DbType.Guid, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional arithOperator As String = "=") As Integer   'int not null
            Get
                Return GetFilterValue(Of Integer)(MobileEntitySyncResult.TABLE_NAME, "EntityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(MobileEntitySyncResult.TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date   'datetime not null
            Get
                Return GetFilterValue(Of Date)(MobileEntitySyncResult.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(MobileEntitySyncResult.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(MobileEntitySyncResult.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date   'datetime null
            Get
                Return GetFilterValue(Of Date)(MobileEntitySyncResult.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(MobileEntitySyncResult.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper for CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(MobileEntitySyncResult.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(MobileEntitySyncResult.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(MobileEntitySyncResult.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the default DeletedDate parameter, so filters built from
        ''' it carry that parameter unless it is cleared.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(MobileEntitySyncResult.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Class FieldNames

        ''' <summary>
        ''' Id and MobileEntitySyncResultId name the same key column.
        ''' </summary>
        Public Const Id = "MobileEntitySyncResultId"
        Public Const MobileEntitySyncResultId = "MobileEntitySyncResultId"
        Public Const MobileEntityTypeId = "MobileEntityTypeId"
        Public Const MobileSyncGuid = "MobileSyncGuid"
        Public Const EntityId = "EntityId"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        ''' <summary>
        ''' Same column list and order as the list queries, so OpenRecordByDataRow sees the same
        ''' fields whichever method loaded the row.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  MobileEntitySyncResultId, MobileEntityTypeId, MobileSyncGuid, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MobileEntitySyncResult]"

        Public Shared Function ToArray() As String()
            ' Order matches the columns built in mDataTableInit; GetFieldNames and InitDataRow
            ' both use this array.
            Return {"MobileEntitySyncResultId", "MobileEntityTypeId", MobileSyncGuid, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

#Region "Open Record"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter copies mDataRow into a dictionary through Data.DataRowToRecordData.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Dim dictionary As Dictionary(Of Object, Object) = Data.DataRowToRecordData(mDataRow)
            Return dictionary
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' NewData supplies a row when none exists yet, before the dictionary values are copied
            ' in.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            ' Example: a dictionary with key 42 sets OldId to 42 and mbIsNew to False, so the next
            ' save updates row 42, while key 0 makes it an insert.
            OldId = Me.ID
            mbIsNew = (CType(mDataRow("MobileEntitySyncResultId"), Integer) = 0)
            ' Loaded soft-deleted records are flagged at once, matching what the DeletedDate
            ' setter would do.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#End Region

#Region "CreateDataTable"

    ''' <summary>
    ''' Defines the columns and defaults every new row starts from; AddNew, InitDataRow and the
    ''' property getters rely on these types and defaults.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Init the table
        mDataTable = New DataTable
        With mDataTable
            Dim columnClass As DataColumn
            columnClass = New DataColumn("MobileEntitySyncResultId", GetType(System.Int32))
            columnClass.DefaultValue = 0
            .Columns.Add(columnClass)

            columnClass = New DataColumn(MobileEntitySyncResult.DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 is the value MobileEntityType checks for to return a blank type record instead of
            ' looking one up.
            columnClass.DefaultValue = -1
            .Columns.Add(columnClass)

            columnClass = New DataColumn("MobileSyncGuid", GetType(System.Guid))
            columnClass.DefaultValue = Guid.Empty
            .Columns.Add(columnClass)

            columnClass = New DataColumn("EntityId", GetType(System.Int32))
            columnClass.DefaultValue = 0
            .Columns.Add(columnClass)

            columnClass = New DataColumn("DeletedDate", GetType(System.DateTime))
            columnClass.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(columnClass)

            columnClass = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' No default is set, so CreatedDateTime stays DBNull until AddNew writes it, and the
            ' getter then returns Nothing.
            .Columns.Add(columnClass)

            columnClass = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' The timestamp starts empty; only a save's output parameter or an opened row fills
            ' it.
            columnClass.DefaultValue = Nothing
            .Columns.Add(columnClass)

        End With
    End Sub
#End Region

End Class
