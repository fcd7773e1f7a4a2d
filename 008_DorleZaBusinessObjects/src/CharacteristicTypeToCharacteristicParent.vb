' Maps one row of the link table that pairs a characteristic type with a characteristic parent
' onto a business object held in the DataRow mDataRow. It loads, validates, saves, soft-deletes,
' force-deletes, reactivates, lists and counts these rows. Most save, delete and list methods
' branch on mSysArgs.ClientType: WinForms and IDM clients hand the work to
' mSysArgs.DalvaVanProvider, and other clients build parameterised SQL here and run it through
' base-class helpers. A write follows AddNew or OpenRecord, then the property setters, then
' SaveRecord, which uses mbIsNew to choose INSERT or UPDATE and uses OldId with ConcurTimeStamp
' for optimistic concurrency. The nested FilterArguments class builds the WHERE conditions shared
' by the open, exists, delete, list and count methods, and FieldNames holds the column names in
' table order.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Web
Imports System.Linq
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' BaseBusinessClass supplies mDataRow, mDb, mSysArgs, mDbTransaction, mbIsNew, OldId and the
''' generic execute, audit and broadcast helpers used below; this class adds the table-specific
''' columns, SQL text and validation.
''' </summary>
<DataContract()> Public Class CharacteristicTypeToCharacteristicParent
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Besides naming the display member, this constant is the CharacteristicParentId column name
    ''' itself, so it also keys the mDataRow column, the SQL parameter, the filter entry and the
    ''' FieldNames array.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CharacteristicParentId"

    Public Const ClassNameToText As String = "Characteristic Type To Characteristic Parent"

    Public Const TABLE_NAME As String = "[dbo].[CharacteristicTypeToCharacteristicParent]"
    ''' <summary>
    ''' These caches are created on first access by the CharacteristicParent and CharacteristicType
    ''' properties, re-synchronised whenever the matching id changes, and set back to Nothing when a
    ''' reopen fails.
    ''' </summary>
    Private _characteristicParent As CharacteristicParent
    Private _characteristicType As CharacteristicType

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' ListAsDataTable uses this on the SQL path; it returns the raw parent id under the heading
    ''' [Characteristic Parent], not the parent description that FetchList and
    ''' FetchListForComboControl join in.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CharacteristicTypeToCharacteristicParentId, CharacteristicParentId As [Characteristic Parent] FROM [dbo].[CharacteristicTypeToCharacteristicParent]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CharacteristicParentId"

    ''' <summary>
    ''' Base-class code that needs a filter gets this table's FilterArguments, whose constructor
    ''' already adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        CreateInstanceOfFilterArguments = New FilterArguments
    End Function
    ''' <summary>
    ''' Turns a property name used in a filter expression into its column name; "ID" maps to the
    ''' primary key column and CharacteristicParentId matches through DISPLAY_FIELDNAME. Any other
    ''' member name, for example CharacteristicParent, throws NotSupportedException instead of
    ''' producing a bad column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : GetPropertysFieldName = "CharacteristicTypeToCharacteristicParentId"
            Case DISPLAY_FIELDNAME : GetPropertysFieldName = DISPLAY_FIELDNAME
            Case "CharacteristicTypeId" : GetPropertysFieldName = "CharacteristicTypeId"
            Case "DeletedDate" : GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime" : GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : GetPropertysFieldName = "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Built only from CharacteristicParentId, so two links to the same parent but different types
    ''' give the same text; for parent id 12 the result is "12". ToString returns this value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim description As New System.Text.StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(Me.CharacteristicParentId.ToString)
            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            FindMember = ""
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CharacteristicTypeToCharacteristicParentId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CharacteristicTypeToCharacteristicParentId"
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
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' The getter returns 0 when the key column is DBNull, so callers can test for 0 instead of
    ''' DBNull; the setter turns Nothing or DBNull into DBNull.Value in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("CharacteristicTypeToCharacteristicParentId")) Then Return 0
            Return mDataRow("CharacteristicTypeToCharacteristicParentId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("CharacteristicTypeToCharacteristicParentId") = DBNull.Value
            Else
                mDataRow("CharacteristicTypeToCharacteristicParentId") = Value
            End If
        End Set
    End Property
    ''' --------------------------=< Data Properties >=---------------------------
    ''' <summary>
    ''' [dbo].[CharacteristicTypeToCharacteristicParent].[CharacteristicParentId]
    ''' </summary>
    <DisplayName("Characteristic Parent"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Characteristic Parent is required")> _
    <UIHint("DDLCharacteristicParents")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CharacteristicParentId() As Integer
        Get
            ' mDataTableInit gives this column a default of 0, so a row fresh from AddNew reads 0
            ' here, and ValidateRecord rejects that value.
            CharacteristicParentId = mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one related parent object and reloads it only when its ID no longer matches
    ''' CharacteristicParentId. For example, with CharacteristicParentId 7 and a cached ID of 0, the
    ''' first call opens record 7; later calls reuse it until the id changes. A value of -1 gives a
    ''' blank new parent instead. If the open fails, the cache is dropped before throwing, so the
    ''' next call starts fresh.
    ''' </summary>
    Public ReadOnly Property CharacteristicParent() As CharacteristicParent
        Get
            If _characteristicParent Is Nothing Then
                _characteristicParent = New CharacteristicParent(mSysArgs, mDbTransaction)
                _characteristicParent.AddNew()
            End If
            With _characteristicParent
                If CInt(.ID) <> Me.CharacteristicParentId Then
                    If Me.CharacteristicParentId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(Me.CharacteristicParentId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _characteristicParent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _characteristicParent
        End Get
    End Property


    ''' <summary>
    ''' [dbo].[CharacteristicTypeToCharacteristicParent].[CharacteristicTypeId]
    ''' </summary>
    <DisplayName("Characteristic Type"), RadPropertyKey(TABLE_NAME, "CharacteristicTypeId")> _
    <Required(ErrorMessage:="Characteristic Type is required")> _
    <UIHint("DDLCharacteristicTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CharacteristicTypeId() As Integer
        Get
            CharacteristicTypeId = mDataRow("CharacteristicTypeId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CharacteristicTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy cache and resync rule as CharacteristicParent, keyed on
    ''' CharacteristicTypeId: -1 gives a blank type, any other mismatch opens that record, and a
    ''' failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property CharacteristicType() As CharacteristicType
        Get
            If _characteristicType Is Nothing Then
                _characteristicType = New CharacteristicType(mSysArgs, mDbTransaction)
                _characteristicType.AddNew()
            End If
            With _characteristicType
                If CInt(.ID) <> Me.CharacteristicTypeId Then
                    If Me.CharacteristicTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(Me.CharacteristicTypeId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _characteristicType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _characteristicType
        End Get
    End Property


    ''' <summary>
    ''' [dbo].[CharacteristicTypeToCharacteristicParent].[DeletedDate]
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            DeletedDate = mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' #12:00:00 AM# is the default Date value, so an unset or cleared date is stored as
            ' Constants.EmptyDateValue. RecordIsDeleted is then true exactly when the stored date
            ' differs from that empty marker.
            If Value = #12:00:00 AM# Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property


    ''' <summary>
    ''' [dbo].[CharacteristicTypeToCharacteristicParent].[CreatedDateTime]
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit sets no default for CreatedDateTime, so a row built outside AddNew
            ' can hold DBNull; this returns Nothing, which is Date.MinValue for a Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    ''' <summary>
    ''' [dbo].[CharacteristicTypeToCharacteristicParent].[ConcurTimeStamp]
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The column defaults to Nothing, so a record that has never been saved returns
            ' Nothing here; SaveRecord fills it from the @ConcurTimeStamp output after each
            ' successful write.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    ''' --------------------------=< Data Methods >=---------------------------

    Public Overrides Sub AddNew()
        ' Resets the object to an unsaved state on a fresh row from CreateDataRow. OldId 0 means
        ' IsTimeStampCurrent and the update path have no stored row to compare against.
        ' DeletedDate starts at EmptyDateValue, which the DeletedDate setter and RecordData treat
        ' as active.
        mbIsNew = True
        OldId = 0           'OK since Id not a text datatype
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value of the current row but zeroes the key and marks it new, so the next
    ''' SaveRecord inserts a copy. The old ConcurTimeStamp stays in the row, but the insert binds
    ''' that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("CharacteristicTypeToCharacteristicParentId") = 0
    End Sub
    ''' <summary>
    ''' Filters come straight from the caller, so the default DeletedDate parameter applies only if
    ''' the caller's arguments still carry it.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value means the key was never assigned, so it answers False without querying;
        ' any other value is converted with CInt and checked by Id.
        If IsDBNull(value) Then Return False     ' (ID not set yet)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return RecordExists(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Hands the base overload a blank row that carries this table's column defaults, together with
    ''' the ordered column list from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Create a blank row from a temporary instance of a DataTable (that was constructed using the mDataTableInit() method)
        Dim blankRow As DataRow = (New CharacteristicTypeToCharacteristicParent(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, blankRow, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Thin typed wrapper; the lookup itself and its handling of unknown codes are in the base
    ''' GetIdByCode.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return CharacteristicTypeToCharacteristicParent.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0 in Visual Basic, so both 0 and Nothing return NotSpecified without
        ' touching the database. Otherwise the filter is reduced to the Id condition, because
        ' ClearFilterParameters runs straight after the constructor that added the DeletedDate
        ' default.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NotSpecified, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    'We need an override that can be called from the interface without paramters:
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is fixed from mbIsNew before any work, because a successful SQL save sets mbIsNew
    ''' to False and the broadcast and audit must still report rsAdd for an insert.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim returnValue As MethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.rsAdd
        Else
            action = IObjectEvents.zalbeRexAction.rsUpdate
        End If

        Select Case mSysArgs.ClientType
            ' Desktop and IDM clients hand the whole save to DalvaVanProvider. The validation,
            ' concurrency and audit steps below apply only to the SQL Client path.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM

                Dim result As New MethodResult
                ' The provider fills result.ErrorMessage itself; on failure the status becomes
                ' UnHandledError whatever the cause, and events are broadcast only on success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnHandledError
                End If
                Return result

            Case Else            'Always SQL Client for Web: ISystemArguments.ClientTypeIndex.WebSite

                ' ReOpenRequired is cleared at the start of each SQL save and set again only on a
                ' concurrency violation, so after any save it tells the caller whether the row
                ' must be reloaded first.
                ReOpenRequired = False

                'validate the object
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' This check compares the stored ConcurTimeStamp with the database before any
                ' write, so an edit made against a stale copy fails as a validation error. The
                ' timestamp condition in the UPDATE WHERE clause still catches a change made
                ' between this check and the write.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' HasChanges is tested only after validation, so an unchanged but invalid object
                ' still returns its errors instead of a plain success.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Try
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches on both the key and the timestamp, so a row changed by
                    ' someone else affects 0 rows. That count is reported as ConcurrencyViolation
                    ' with ReOpenRequired set, and the row, OldId and mbIsNew are left as they
                    ' were.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        'Concurrency error 
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
                    End If
                    ' For an insert, the key comes from the ReturnId output parameter, which the
                    ' INSERT batch fills from SCOPE_IDENTITY().
                    If mbIsNew Then
                        'Get the new Id
                        mDataRow("CharacteristicTypeToCharacteristicParentId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    ' The literal is not empty, so every successful save stores the new timestamp
                    ' returned in @ConcurTimeStamp; the next update and IsTimeStampCurrent rely on
                    ' that value.
                    If "ConcurTimeStamp".Length > 0 Then
                        'Get the new concurrency 
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    'Audit All Saves
                    SaveRecordAudit(action)
                    ' AcceptChanges makes the current values the row's original values, so the
                    ' saved state becomes the new baseline for later edits.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    ' OldId becomes the saved key because CreateUpdateDbCommand binds @WhereId
                    ' from OldId and IsTimeStampCurrent filters by it; without this, the next
                    ' update after an insert would target id 0.
                    OldId = ID
                    mbIsNew = False
                    returnValue.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception from building or running the command ends here, so the
                    ' in-memory key, timestamp, OldId and mbIsNew keep their values from before
                    ' the save.
                    returnValue = New MethodResult("Error Saving Characteristic Type To Characteristic Parent", ex)
                End Try
                Return returnValue
        End Select
    End Function ' SaveRecord

    ''' <summary>
    ''' Syncs link rows from a checklist shown under one parent. Each checked item gets a link if it
    ''' has none, and each unchecked item that has a link is deleted. The first failing save or
    ''' delete returns at once, so earlier items stay processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                  ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnHandledError
                End If
                Return result
            Case Else
                ' parentObjectTypeName tells which side parentId belongs to. With
                ' "CharacteristicParent", parentId 5 and checked value 2, the filter is type 2
                ' with parent 5. With any other name, parentId 5 is the type and 2 is the parent.
                Dim filterId As Integer = CInt(parentId)
                Dim parentIsCharacteristicParent As Boolean = parentObjectTypeName = "CharacteristicParent"
                Dim filterArgs As New CharacteristicTypeToCharacteristicParent.FilterArguments

                With filterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim itemId As Integer = CInt(checkedValues(index))
                        .ClearFilterParameters()
                        .CharacteristicTypeId() = If(parentIsCharacteristicParent, itemId, filterId)
                        .CharacteristicParentId() = If(parentIsCharacteristicParent, filterId, itemId)

                        ' Me itself is reused as the record being inserted, so AddNew discards
                        ' whatever row this object held before the call. SaveRecord(False) saves
                        ' without broadcasting.
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Me.CharacteristicTypeId = .CharacteristicTypeId()
                            Me.CharacteristicParentId = .CharacteristicParentId()
                            Dim returnValue As IMethodResult = SaveRecord(False)
                            If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue
                        End If
                    Next
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        Dim itemId As Integer = CInt(unCheckedValues(index))
                        .ClearFilterParameters()
                        .CharacteristicTypeId() = If(parentIsCharacteristicParent, itemId, filterId)
                        .CharacteristicParentId() = If(parentIsCharacteristicParent, filterId, itemId)

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this object after the loop, so later
                            ' delete calls on the same instance also run with it set.
                            Me.EnforceDelete = True         ' delete the link table record
                            Dim returnValue As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue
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
    ''' mbIsNew picks the INSERT or UPDATE text, and bIsInsert picks the timestamp parameter
    ''' direction. SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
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
    ''' The batch inserts the two ids and DeletedDate, then reads the new key from SCOPE_IDENTITY()
    ''' and the timestamp the database produced for that row back into output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[CharacteristicTypeToCharacteristicParent](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", CharacteristicTypeId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @CharacteristicParentId")
        sql.Append(", @CharacteristicTypeId")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent] WHERE CharacteristicTypeToCharacteristicParentId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function


    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[CharacteristicTypeToCharacteristicParent] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE CharacteristicTypeToCharacteristicParentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent] WHERE CharacteristicTypeToCharacteristicParentId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is bound from OldId, not ID, so the update addresses the row as it was loaded
        ' even if the ID column was changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ placeholders used by both the INSERT text and the SET list,
        ' so one parameter set serves both commands.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CharacteristicParentId)
        myDb.AddInParameter(myDbCommand, "CharacteristicTypeId", DbType.Int32, CharacteristicTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The command is cast to SqlCommand to add a sized binary parameter. On insert it is
        ' output only; on update it carries the loaded timestamp into the WHERE match and receives
        ' the new one.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' ReturnId is output for both commands: the insert fills it from SCOPE_IDENTITY() and the
        ' update fills it from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' 0 is the column default from mDataTableInit, so these checks catch a new row whose ids were
    ''' never set. They do not check that the ids exist in the related tables.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If CharacteristicParentId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Characteristic Parent must be specified."))
        End If
        If CharacteristicTypeId = 0 Then
            errors.Add(New ValidateRecordResult("CharacteristicTypeId", "Characteristic Type must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Overridable so a subclass can add database-backed checks; here it adds only the concurrency
    ''' error keyed on the ConcurTimeStamp field.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Asks the base overload whether a row exists with key OldId and the timestamp currently held.
    ''' Because the filter args are cleared first, the DeletedDate default does not take part in the
    ''' match.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' A value of 0 returns NotSpecified at once. The SQL path first opens the row to learn its
    ''' DeletedDate, then checks DeleteRecordOK and children, runs the delete command, audits and
    ''' optionally broadcasts. A SQL error 547 is turned into a foreign-key message.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NotSpecified, "Unable to delete " & ClassNameAsWords & " & record where CharacteristicTypeToCharacteristicParentId has not been specified.")
        Dim returnValue As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM
                Dim result As New MethodResult
                ' EnforceDelete is passed on, so the provider sees whether a forced delete was
                ' requested.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnHandledError
                End If
                Return result
            Case Else            'Always SQL Client for Web:  ISystemArguments.ClientTypeIndex.WebSite
                Try
                    returnValue = OpenRecord(value)
                    ' A row whose DeletedDate is already before the server date counts as deleted,
                    ' and success returns with nothing executed unless EnforceDelete is set. For
                    ' example, deleted yesterday and checked today gives an early success.
                    If returnValue.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)   'Already deleted!
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue
                    ' DeleteRecordOK is called with ignoreWarnings fixed to True on this path,
                    ' whatever the caller passed.
                    returnValue = DeleteRecordOK(value, True)
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue
                    'We now process (delete) all the branches
                    returnValue = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                            'Ignore concurrency. if it has been updated then it is time to Delete it!
                        End Using
                    End With

                    ' The flag, audit and broadcast follow the command only when it did not throw;
                    ' a 0-row result is not checked here.
                    RecordIsDeleted = True
                    'Audit the Delete
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                    DeleteRecord = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then 'Number is 547 when a Foreign Key Constraint error occurs
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Characteristic Type To Characteristic Parent' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' The provider path reports failure as NotSpecified with the provider's messages. The SQL path
    ''' checks the messages of a freshly created result; with ignoreWarnings set it returns success
    ''' before any warning check.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.NotSpecified)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.NotSpecified
                End If
                Return result
            Case Else            'Always SQL Client for Web: ISystemArguments.ClientTypeIndex.WebSite
                Dim name As String = ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    'An warning 
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    DeleteRecordOK = result
                End If
        End Select
    End Function

    ''' <summary>
    ''' The base helper receives a new instance built from mSysArgs only, along with the ids and
    ''' flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CharacteristicTypeToCharacteristicParent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses the default FilterArguments, so the base delete gets only the DeletedDate default
    ''' parameter. It runs without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child records are deleted for this table; the method returns success so DeleteRecord can
    ''' go on.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            DeleteChildren = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Characteristic Type To Characteristic Parent", ex)
        End Try
    End Function

    ''' <summary>
    ''' A new FilterArguments carries the constructor's DeletedDate default; when EnforceDelete is
    ''' set, its parameters are cleared before the caller adds its id condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link to one parent through the base filter delete, honouring EnforceDelete by
    ''' way of GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByCharacteristicParentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
                                            ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CharacteristicParentId() = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' The same as the parent variant, keyed on the characteristic type instead.
    ''' </summary>
    Public Function DeleteRecordsByCharacteristicTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
                                            ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CharacteristicTypeId() = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row is untouched. It opens the record, clears
    ''' DeletedDate to make it active, saves, and throws InvalidOperationException on either failure
    ''' before passing a date to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim obj As New CharacteristicTypeToCharacteristicParent(mSysArgs, mDbTransaction)
        Dim returnValue As IMethodResult = obj.OpenRecord(value)

        If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(returnValue.ErrorMessage)
        End If
        ' The date handed to ReActivateChildRecords is one minute before the recorded delete time;
        ' a record deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue     'Make the record active again.
        returnValue = obj.SaveRecord()
        If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(returnValue.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Queries mDb directly with the full column list and no ORDER BY, whatever the client type.
    ''' Each row is loaded into its own instance that shares this object's mSysArgs and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of CharacteristicTypeToCharacteristicParent)
        Dim resultList As New List(Of CharacteristicTypeToCharacteristicParent)
        Dim listTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  CharacteristicTypeToCharacteristicParentId, CharacteristicParentId, CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent]", String.Empty)
            listTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In listTable.Rows
            Dim listItem As New CharacteristicTypeToCharacteristicParent(mSysArgs, mDbTransaction)
            listItem.OpenRecordByDataRow(row)
            resultList.Add(listItem)
        Next
        ListByFilterArguments = resultList
    End Function
    ''' <summary>
    ''' Both overloads fill the whole list from the database first, and AsQueryable wraps the array,
    ''' so any LINQ applied to the result runs in memory, not as SQL.
    ''' </summary>
    Public Function CharacteristicTypeToCharacteristicParents() As IQueryable(Of CharacteristicTypeToCharacteristicParent)
        Return CharacteristicTypeToCharacteristicParents(New FilterArguments)
    End Function

    Private Function CharacteristicTypeToCharacteristicParents(ByVal filterArgs As IFilterArguments) As IQueryable(Of CharacteristicTypeToCharacteristicParent)
        Dim resultList As New List(Of CharacteristicTypeToCharacteristicParent)
        Dim listTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  CharacteristicTypeToCharacteristicParentId, CharacteristicParentId, CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent]", String.Empty)
            listTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In listTable.Rows
            Dim listItem As New CharacteristicTypeToCharacteristicParent(mSysArgs, mDbTransaction)
            listItem.OpenRecordByDataRow(row)
            resultList.Add(listItem)
        Next
        CharacteristicTypeToCharacteristicParents = resultList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' WinForms and IDM clients get the provider's table. The SQL path accepts only an empty
    ''' OptionalStringArgument; any other value throws NotImplementedException before a command is
    ''' built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else            'Always SQL Client for Web:ISystemArguments.ClientTypeIndex.WebSite
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filter args, so the DeletedDate default of a fresh
                ' FilterArguments limits the list unless the caller cleared it.
                Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    '<mbrief>Method that returns a List Table, where the Id and Display values should be used to populate the display of a 'lookup' control.</mbrief>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlStatement As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlStatement = "SELECT  [dbo].[CharacteristicTypeToCharacteristicParent].CharacteristicTypeToCharacteristicParentId As [ID], [dbo].[CharacteristicParent].CharacteristicParentDescription AS [Characteristic Parent] FROM [dbo].[CharacteristicTypeToCharacteristicParent] " & _
                    " LEFT OUTER JOIN [dbo].[CharacteristicParent] ON [dbo].[CharacteristicTypeToCharacteristicParent].CharacteristicParentId = [dbo].[CharacteristicParent].CharacteristicParentId"
                sqlOrderBy = " ORDER BY dbo.CharacteristicParent.CharacteristicParentDescription ASC"

                ' for DDL for Characteristic type, pass through the Id requested by the user for the parent. Get ID of associated children
                sqlStatement = "
                    SELECT
                        CharacteristicType.CharacteristicTypeId AS [ID],
                        CharacteristicType.CharacteristicTypeDescription
                    FROM
                        CharacteristicTypeToCharacteristicParent
                        INNER JOIN CharacteristicType ON CharacteristicTypeToCharacteristicParent.CharacteristicTypeId = CharacteristicType.CharacteristicTypeId
                    "
                ' The INNER JOIN lists one row per link, and the GROUP BY folds these to one row
                ' per characteristic type. Combined with a filter such as CharacteristicParentId
                ' 5, the list shows each type linked to parent 5 once, sorted by description.
                sqlGroupBy = "
                    GROUP BY
                        CharacteristicType.CharacteristicTypeId,
                        CharacteristicType.CharacteristicTypeDescription"

                sqlOrderBy = " ORDER BY CharacteristicType.CharacteristicTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The combo query is completed by the base overload with the WHERE built from the same
        ' filter args.
        Return FetchListForComboControl(filterArgs, sqlStatement, CreateWhereFromArrayList(filterArgs), sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' The base GetMappedFieldNames chooses the columns that define uniqueness, starting from an
    ''' empty array. The row is then tested against the given table in memory, not against the
    ''' database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFieldNames() As String = New String() {}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    ''' <summary>
    ''' No ORDER BY is added here; callers that need an order use the overload that takes
    ''' orderBySql.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty 'Do not specify default order by sql. (as this may or not be needed, or the caller may have/use parameter/placeholers that may be incompatible with this function.
        Return FetchList(filterArgs, orderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing argument is replaced by a fresh FilterArguments, so the DeletedDate default
        ' still limits the list.
        If filterArgs Is Nothing Then filterArgs = New CharacteristicTypeToCharacteristicParent.FilterArguments
        Dim sqlStatement As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so a link whose parent or type row is missing is left out;
                ' the description columns are aliased to the display names used by the UI.
                sqlStatement = "SELECT [dbo].[CharacteristicTypeToCharacteristicParent].CharacteristicTypeToCharacteristicParentId AS [ID], dbo.CharacteristicParent.CharacteristicParentId, dbo.CharacteristicParent.CharacteristicParentDescription AS [Characteristic Parent], dbo.CharacteristicType.CharacteristicTypeId, dbo.CharacteristicType.CharacteristicTypeDescription AS [Characteristic Type], [dbo].[CharacteristicTypeToCharacteristicParent].DeletedDate AS [Deleted Date], [dbo].[CharacteristicTypeToCharacteristicParent].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CharacteristicTypeToCharacteristicParent]  INNER JOIN dbo.CharacteristicParent ON [dbo].[CharacteristicTypeToCharacteristicParent].[CharacteristicParentId] = dbo.CharacteristicParent.[CharacteristicParentId] INNER JOIN dbo.CharacteristicType ON [dbo].[CharacteristicTypeToCharacteristicParent].[CharacteristicTypeId] = dbo.CharacteristicType.[CharacteristicTypeId]"
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlStatement, sqlWhere, orderBySql, sqlGroupBy)

    End Function


    ''' <summary>
    ''' On the SQL path no fetch name is matched, so every name ends in NotImplementedException;
    ''' only WinForms and IDM clients can use named fetches.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else            'Always SQL Client for Web:ISystemArguments.ClientTypeIndex.WebSite
                Select Case fetchName
                End Select
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' On the SQL path no method name is matched, so errmsg is filled and False is returned for
    ''' every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else            'Always SQL Client for Web:ISystemArguments.ClientTypeIndex.WebSite
                Select Case methodName
                End Select
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: the provider handles WinForms and IDM, and every
    ''' other client gets False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.IDM
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else            'Always SQL Client for Web:ISystemArguments.ClientTypeIndex.WebSite
                Select Case fetchName
                End Select
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' The public overload passes Nothing as the filter straight to CreateCommand, so the base
    ''' command builder decides how a missing filter is handled.
    ''' </summary>
    Public Function ListAsCharacteristicTypeToCharacteristicParents() As List(Of CharacteristicTypeToCharacteristicParent)
        Return ListAsCharacteristicTypeToCharacteristicParents(Nothing)
    End Function
    Private Function ListAsCharacteristicTypeToCharacteristicParents(ByVal filterArgs As IFilterArguments) As List(Of CharacteristicTypeToCharacteristicParent)
        Dim resultList As New List(Of CharacteristicTypeToCharacteristicParent)
        Dim listTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT  CharacteristicTypeToCharacteristicParentId, CharacteristicParentId, CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent]", String.Empty)
            listTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In listTable.Rows
            Dim listItem As New CharacteristicTypeToCharacteristicParent(mSysArgs, mDbTransaction)
            listItem.OpenRecordByDataRow(row)
            resultList.Add(listItem)
        Next
        ListAsCharacteristicTypeToCharacteristicParents = resultList
    End Function
    ''' <summary>
    ''' The base FetchListWithProperties picks the columns from propertyList, and
    ''' OpenRecordByDataRow loads each row; columns not listed are left at whatever that load gives.
    ''' </summary>
    Public Function ListAsCharacteristicTypeToCharacteristicParentsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CharacteristicTypeToCharacteristicParent)
        Dim resultList As New List(Of CharacteristicTypeToCharacteristicParent)
        Dim listTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each row As DataRow In listTable.Rows
            Dim listItem As New CharacteristicTypeToCharacteristicParent(mSysArgs, mDbTransaction)
            listItem.OpenRecordByDataRow(row)
            resultList.Add(listItem)
        Next
        ListAsCharacteristicTypeToCharacteristicParentsWithProperties = resultList
    End Function

    ''' <summary>
    ''' The By-methods below all build a fresh FilterArguments, set DeletedDate with "&gt;=", and
    ''' add the key condition. Passing a date keeps rows whose DeletedDate is on or after it, which
    ''' is how active rows carrying EmptyDateValue can be told from deleted ones.
    ''' </summary>
    Public Function CharacteristicTypeToCharacteristicParentsByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CharacteristicTypeToCharacteristicParent)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId() = value
        Return CharacteristicTypeToCharacteristicParents(filterArgs)
    End Function
    Public Function ListAsDataTableByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCharacteristicTypeToCharacteristicParentsByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CharacteristicTypeToCharacteristicParent)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId() = value
        ListAsCharacteristicTypeToCharacteristicParentsByCharacteristicParentId = ListAsCharacteristicTypeToCharacteristicParents(filterArgs)
    End Function
    ''' <summary>
    ''' The same filter feeds FetchListForComboControl, whose GROUP BY then yields the distinct
    ''' types linked to this parent.
    ''' </summary>
    Public Function FetchListForComboControlByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function CharacteristicTypeToCharacteristicParentsByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CharacteristicTypeToCharacteristicParent)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId() = value
        Return CharacteristicTypeToCharacteristicParents(filterArgs)
    End Function
    Public Function ListAsDataTableByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCharacteristicTypeToCharacteristicParentsByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CharacteristicTypeToCharacteristicParent)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId() = value
        ListAsCharacteristicTypeToCharacteristicParentsByCharacteristicTypeId = ListAsCharacteristicTypeToCharacteristicParents(filterArgs)
    End Function
    ''' <summary>
    ''' With a type filter the combo query returns only that one type, because it selects type
    ''' columns grouped by type id.
    ''' </summary>
    Public Function FetchListForComboControlByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function CharacteristicTypeToCharacteristicParentsByDeletedDate(ByVal value As Date) As IQueryable(Of CharacteristicTypeToCharacteristicParent)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CharacteristicTypeToCharacteristicParents(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCharacteristicTypeToCharacteristicParentsByDeletedDate(ByVal value As Date) As List(Of CharacteristicTypeToCharacteristicParent)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ListAsCharacteristicTypeToCharacteristicParentsByDeletedDate = ListAsCharacteristicTypeToCharacteristicParents(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The count variants build the same filters as the list methods, so a count matches the number
    ''' of rows the matching list would return for the same arguments.
    ''' </summary>
    Public Function RecordCountByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId() = value
        RecordCountByCharacteristicParentId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId() = value
        RecordCountByCharacteristicTypeId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        RecordCountByDeletedDate = RecordCount(filterArgs)
    End Function

    ''' --------------------------=< New Code >=---------------------------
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
    ''' Runs the base setup first, then sets the readable name used in error and delete messages and
    ''' turns on UsesDeletedDate for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' --------------------------=< End of New Code >=---------------------------

    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list matches FieldNames.OpenRecordSelect and the order in mDataTableInit, so
        ' rows it returns fit the in-memory row layout.
        Return "SELECT  CharacteristicTypeToCharacteristicParentId, CharacteristicParentId, CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent]"
    End Function
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A setter called before any row exists creates one with NewData first, so
            ' RecordDataToDataRow always has a target.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            'Complete any processing that may still need to take place on the 'newly updated' object.
            OldId = ID
            ' After the copy, OldId follows the incoming key and mbIsNew is true only when that
            ' key is 0; a key of 12 makes the next SaveRecord an UPDATE of row 12.
            mbIsNew = (CInt(mDataRow("CharacteristicTypeToCharacteristicParentId")) = 0)
            ' The deleted flag is derived from the copied DeletedDate using the same
            ' EmptyDateValue rule as the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory row shape: the integer ids default to 0, DeletedDate defaults to
    ''' EmptyDateValue, CreatedDateTime has no default, and ConcurTimeStamp defaults to Nothing. The
    ''' column order matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("CharacteristicTypeToCharacteristicParentId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(CharacteristicTypeToCharacteristicParent.DISPLAY_FIELDNAME, GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("CharacteristicTypeId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub
    ''' <summary>
    ''' Filter builder for this table; each property writes a table-qualified condition through the
    ''' base SetFilter, and the getters read the stored value back with a type default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter, which callers
            ' remove with ClearFilterParameters when they need to reach deleted rows by key.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The optional operator applies only when setting; the getter returns the stored value or
        ''' 0, whatever operator is given.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CharacteristicTypeToCharacteristicParentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CharacteristicTypeToCharacteristicParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CharacteristicParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CharacteristicTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CharacteristicTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CharacteristicTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The date getter falls back to DateTime.MinValue when no DeletedDate condition is stored.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to condition on DeletedDate through the base SetDateRange, instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The same range helper, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the stored row version byte for byte; the getter
        ''' returns Nothing when no timestamp condition is set.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


    End Class
    ''' <summary>
    ''' String constants for each column, plus the select text matching GetOpenRecordSelect, so
    ''' callers can name columns without literals.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CharacteristicTypeToCharacteristicParentId"
        Public Const OpenRecordSelect As String = "SELECT  CharacteristicTypeToCharacteristicParentId, CharacteristicParentId, CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CharacteristicTypeToCharacteristicParent]"

        Public Const CharacteristicTypeToCharacteristicParentId As String = "CharacteristicTypeToCharacteristicParentId"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Returns the column names in the same order as mDataTableInit; InitDataRow and
        ''' GetFieldNames both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"CharacteristicTypeToCharacteristicParentId", DISPLAY_FIELDNAME, CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
