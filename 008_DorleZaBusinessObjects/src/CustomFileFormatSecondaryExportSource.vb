' Business object for one row of the CustomFileFormatSecondaryExportSource table, held in a single
' DataRow (mDataRow) whose typed properties read and write its columns. For the Server and Client
' client types, saves, deletes, lists and generic operations are handed to
' mSysArgs.DalvaVanProvider; for any other client type the class builds SQL itself and runs it
' through the base class helpers on mDbTransaction. A save runs ValidateRecord, then the timestamp
' check, then either an INSERT or an UPDATE keyed on OldId and ConcurTimeStamp, and writes the new
' Id and timestamp back into the row. Deletion is blocked by DeleteRecordOK while CustomFileFormat
' or CustomFileFormatMappingExportField rows still point here, and ReActivateRecord clears
' DeletedDate and then revives the child rows. The nested FilterArguments class gives typed
' filters that begin with a default deleted-date parameter, and FieldNames holds the column names
' that the properties and SQL share.
Option Explicit On

Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' DataContract lets the object be serialized. Its state is mDataRow plus the flags mbIsNew, OldId
''' and RecordIsDeleted, which AddNew, Clone, SaveRecord and the RecordData setter keep in step with
''' each other.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class CustomFileFormatSecondaryExportSource
  Inherits BaseBusinessClass
  'Constants
  Public Const DISPLAY_FIELDNAME As String = "ViewDescription"
  ''' <summary>
  ''' Readable class name that NewCommon copies into ClassNameAsWords, so it appears in delete and
  ''' open error messages.
  ''' </summary>
  Public Const ClassNameToText As String = "Custom File Format Secondary Export Source"
  ''' <summary>
  ''' Fully qualified table name used in the attributes, in TableName and as the table part of every
  ''' FilterArguments entry.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatSecondaryExportSource]"
  ''' <summary>
  ''' Cached parent object behind the CustomFileFormatExportSource property. It is reused across
  ''' reads and reloaded only when the stored foreign key differs from its ID.
  ''' </summary>
  Private _customFileFormatExportSource As CustomFileFormatExportSource
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Message that ValidateRecordUsingDatabase attaches to the ConcurTimeStamp field when
  ''' IsTimeStampCurrent finds that the stored timestamp no longer matches.
  ''' </summary>
  Const ConcurrencyErrorMessage = "This record has been modified by another user."
  ''' <summary>
  ''' Default select for ListAsDataTable. The alias gives the grid column a spaced caption, and the
  ''' WHERE text built from the filter arguments goes between this text and LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT CustomFileFormatSecondaryExportSourceId, ViewDescription As [View Description] FROM [dbo].[CustomFileFormatSecondaryExportSource]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ViewDescription"
  ''' <summary>
  ''' Lets base-class code create this type's nested FilterArguments, so the default deleted-date
  ''' parameter from its constructor is present.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function
  ''' <summary>
  ''' Maps a property named in a filter expression to its column. ID maps to the primary key column
  ''' and the five other listed names map to themselves. Any other member, for example
  ''' CustomFileFormatExportSource, throws NotSupportedException.
  ''' </summary>
  Public Shared Overloads Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "CustomFileFormatSecondaryExportSourceId"
      Case CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME
        Return CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME
      Case "CustomFileFormatExportSourceId"
        Return "CustomFileFormatExportSourceId"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
  'Properties
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      'CustomFileFormatPerformsGenericOperationInterface: In this section indexes for dropdowns (GenericSelect) can be enabled.
      Return False '16/10/2014
    End Get
  End Property
  ''' <summary>
  ''' Lists and combos that call ToString show the same text as UniqueDescription.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function
  ''' <summary>
  ''' The StringBuilder ends up holding only ViewDescription, so a description of "Pallets" gives
  ''' "Pallets".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New System.Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Me.ViewDescription)
      Return sb.ToString
    End Get
  End Property
  ''' <summary>
  ''' Searches and the display column both use ViewDescription. PrimaryKeyFieldName and ValueMember
  ''' both return the identity column name from FieldNames.
  ''' </summary>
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
  ''' <summary>
  ''' A DBNull key reads as 0, which OpenRecord refuses and the RecordData setter treats as a new
  ''' record. Setting Nothing or DBNull stores DBNull rather than 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId)) Then Return 0
      Return mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId)
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId) = DBNull.Value
      Else
        mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId) = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' StringLength(100) and Required are data-annotation rules for the UI. ValidateRecord repeats
  ''' only the required check in code.
  ''' </summary>
  <System.ComponentModel.DisplayName("View Description")>
  <Torvovia.Interfaces.RadPropertyKey(CustomFileFormatSecondaryExportSource.TABLE_NAME, CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME)>
  <System.ComponentModel.DataAnnotations.StringLength(100)>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="View Description is required")>
  Public Property ViewDescription As String
    Get
      Return mDataRow(CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' Spaces at either end are trimmed before storing, and Trim turns Nothing into an empty
      ' string. So "  Pallets " is saved as "Pallets", and a value made only of spaces fails the
      ' empty check in ValidateRecord.
      mDataRow(CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property
  ''' <summary>
  ''' UIHint names the drop-down the UI uses for this foreign key, and RadListFilterAttribute marks
  ''' the field as a list filter.
  ''' </summary>
  <System.ComponentModel.DisplayName("Custom File Format Export Source")>
  <Torvovia.Interfaces.RadPropertyKey(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CustomFileFormatExportSourceId")>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Custom File Format Export Source is required")>
  <System.ComponentModel.DataAnnotations.UIHint("DDLCustomFileFormatExportSources")>
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
  Public Property CustomFileFormatExportSourceId As Integer
    Get
      ' On a new row this column defaults to -1, which the CustomFileFormatExportSource property
      ' treats as having no parent chosen.
      Return mDataRow(FieldNames.CustomFileFormatExportSourceId)
    End Get
    Set(ByVal value As Integer)
      mDataRow(FieldNames.CustomFileFormatExportSourceId) = value
    End Set
  End Property
  ''' <summary>
  ''' Returns the parent export source for the current foreign key. It loads the parent on demand
  ''' and reuses the cached object while that object's ID still matches.
  ''' </summary>
  Public ReadOnly Property CustomFileFormatExportSource As CustomFileFormatExportSource
    Get
      ' On first access the parent object is created on the same transaction and given a blank
      ' row, so that its ID can be compared.
      If _customFileFormatExportSource Is Nothing Then
        _customFileFormatExportSource = New CustomFileFormatExportSource(mSysArgs, mDbTransaction)
        _customFileFormatExportSource.AddNew()
      End If
      With _customFileFormatExportSource
        ' For example, if the cached parent has ID 3 and the foreign key is now 7, record 7 is
        ' opened into the cached object. If the key is -1, the parent is reset to a blank new row
        ' instead.
        If CInt(.ID) <> Me.CustomFileFormatExportSourceId Then
          If Me.CustomFileFormatExportSourceId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(Me.CustomFileFormatExportSourceId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared before throwing so that the next read retries. The With block
              ' still refers to the object it captured at its start, so ClassNameAsWords can still
              ' be read for the message.
              _customFileFormatExportSource = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _customFileFormatExportSource
    End Get
  End Property
  <System.ComponentModel.DisplayName("Deleted Date")>
  <Torvovia.Interfaces.RadPropertyKey(CustomFileFormatSecondaryExportSource.TABLE_NAME, "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As DateTime
    Get
      ' CDate would fail on DBNull. New rows avoid this because both AddNew and the column default
      ' store EmptyDateValue.
      Return CDate(mDataRow(FieldNames.DeletedDate))
    End Get
    Set(ByVal value As DateTime)
      ' An unset DateTime (Nothing) is stored as EmptyDateValue. RecordIsDeleted is derived from
      ' the stored value, so after this setter the flag and the column agree.
      If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property
  <System.ComponentModel.DisplayName("Created Date Time")>
  <Torvovia.Interfaces.RadPropertyKey(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As DateTime
    Get
      ' A missing creation time reads as Nothing, which is DateTime.MinValue, instead of raising a
      ' cast error.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
      Return CDate(mDataRow("CreatedDateTime"))
    End Get
  End Property
  <System.ComponentModel.DisplayName("Concur Time Stamp")>
  <Torvovia.Interfaces.RadPropertyKey(CustomFileFormatSecondaryExportSource.TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' DBNull, as on a row that has never been saved, reads as Nothing. On update this value goes
      ' into the InputOutput timestamp parameter.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
      Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
    End Get
    Set(ByVal value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property
  ''' <summary>
  ''' Runs a new query on every read for the CustomFileFormat rows linked to this Id, passing
  ''' CreatedDateTime as the date argument. The list is not cached.
  ''' </summary>
  Public ReadOnly Property CustomFileFormats As List(Of CustomFileFormat)
    Get
      Dim recordObj As New CustomFileFormat(mSysArgs, mDbTransaction)
      Return recordObj.ListAsCustomFileFormatsByCustomFileFormatSecondaryExportSourceId(CInt(Me.ID), Me.CreatedDateTime)
    End Get
  End Property
  ''' <summary>
  ''' Same pattern as CustomFileFormats: a fresh query per read for the mapping export field rows of
  ''' this Id, with CreatedDateTime as the date argument.
  ''' </summary>
  Public ReadOnly Property CustomFileFormatMappingExportFields As List(Of CustomFileFormatMappingExportField)
    Get
      Dim recordObj As New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
      Return recordObj.ListAsCustomFileFormatMappingExportFieldsByCustomFileFormatSecondaryExportSourceId(CInt(Me.ID), Me.CreatedDateTime)
    End Get
  End Property
  'Methods
  Public Overrides Sub AddNew()
    ' Starts a blank record. mbIsNew set to True and OldId set to 0 make the next SaveRecord
    ' insert, and the new row takes its column defaults from mDataTableInit.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' CreatedDateTime has no column default, so it is set here from the local clock. The INSERT
    ' statement does not include this column, so this value is only held in memory.
    mDataRow(FieldNames.CreatedDateTime) = Date.Now
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub
  ''' <summary>
  ''' Turns the loaded record into an unsaved copy. With mbIsNew set and both OldId and the key at
  ''' 0, the next SaveRecord inserts a new row carrying the other field values, and the insert's
  ''' output replaces the held timestamp.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId) = 0
  End Sub
  ''' <summary>
  ''' Existence test by filter. Uniqueness beyond the Id is left to the base implementation.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    'CustomFileFormatPerformsGenericOperation:In this section uniqueness can be enforced using just ID.
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' DBNull returns False without a query. Any other value goes through CInt, so a non-numeric
  ''' value throws, and after the parameters are cleared the Id becomes the only filter set here.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return RecordExists(filterArgs)

    End If
  End Function
  ''' <summary>
  ''' Takes a row from a fresh instance's table, which carries the mDataTableInit defaults, as the
  ''' source for the base InitDataRow over every column in FieldNames.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim sourceDataRow As DataRow = New CustomFileFormatSecondaryExportSource(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, sourceDataRow, FieldNames.ToArray)
  End Sub
  ''' <summary>
  ''' Looks up an Id by code through the generic base method, typed as Integer.
  ''' </summary>
  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  Public Overrides Function GetFieldNames() As String()
    Return CustomFileFormatSecondaryExportSource.FieldNames.ToArray
  End Function
  ''' <summary>
  ''' CInt(Nothing) is 0, so an Id of 0 returns an error result without querying. For example,
  ''' OpenRecord(12) sets an Id filter of 12 and loads the match through
  ''' OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    If CInt(value) = CInt(Nothing) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.HasErrorOccured, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function
  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
  ''' <summary>
  ''' The parameterless overload goes through the base class, which decides the broadcast flag
  ''' passed to the overload below.
  ''' </summary>
  Public Overloads Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' Add or Change is chosen from mbIsNew before anything runs, so the audit entry and the
  ''' broadcast describe the operation as it stood when the save began.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim result As IMethodResult
    Dim Action As IObjectEvents.zalbeRexAction
    Dim results As New MethodResult()
    If mbIsNew Then
      Action = IObjectEvents.zalbeRexAction.Add
    Else
      Action = IObjectEvents.zalbeRexAction.Change
    End If
    ' Server and Client types hand the whole operation to DalvaVanProvider. Only other client
    ' types run the validation and SQL below.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
        Dim res As New MethodResult
        ' The provider fills res.ErrorMessage when it fails. On success an event is broadcast only
        ' if broadCastEvents is True.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
          If broadCastEvents Then Broadcast(Action, Me.Id)
          res.Result = IMethodResult.MethodResultStatus.Success
        Else
          res.Result = IMethodResult.MethodResultStatus.BusinessError
        End If
        Return res
      Case Else
        ' ReOpenRequired is reset on every attempt and set again only when the database reports no
        ' rows written.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult)
        ' Field rules run first, then the database timestamp check adds to the same list. A stale
        ' record and a blank description are therefore reported together in one MethodResult.
        errors = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        'DO NOT CALL OTHER OVERLOADED METHODS IN CODE AS HAS WILL BE AFFECTED BY MBISNEW HENCE THIS IS THE LOWEST HANDLER
        If errors.Count > 0 Then
          result = New MethodResult(errors)
        Else
          ' When there are no pending changes, Success is returned without touching the database,
          ' and OldId, mbIsNew and the timestamp stay as they were.
          If Not HasChanges Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
          Else
            Try
              ' mbIsNew chooses the statement and is also passed as the insert flag that sets the
              ' timestamp parameter's direction, so the two always agree here.
              Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
              ' A count of 0 means the UPDATE's WHERE found no row with OldId and the held
              ' ConcurTimeStamp, because another writer changed or removed it. The caller gets
              ' HasChanged and must reopen the record.
              If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.HasChanged)
              End If
              If mbIsNew Then
                ' Insert only: the ReturnId output holds the SCOPE_IDENTITY value selected in the
                ' same batch.
                mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
              End If
              ' The timestamp the database produced replaces the one held, so the next UPDATE's
              ' WHERE matches the row's current version.
              If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
              End If
              ' The audit, AcceptChanges and the broadcast run only after a successful write.
              ' AcceptChanges marks the DataRow as unchanged.
              SaveRecordAudit(Action)
              mDataRow.AcceptChanges()
              If broadCastEvents Then Broadcast(Action, Me.ID)
              ' OldId now holds the saved key, so later UPDATEs target this row through @WhereId.
              OldId = Me.ID
              mbIsNew = False
              results.Result = IMethodResult.MethodResultStatus.Success
            Catch ex As Exception
              results = New MethodResult("Error Saving Custom File Format Secondary Export Source", ex)
            End Try
            result = results
          End If
        End If
    End Select
    Return result
  End Function
  ''' <summary>
  ''' Applies a checked-list edit. Server and Client types let the provider do the work. Otherwise
  ''' checked values can add records and unchecked values remove existing records by Id, and the
  ''' first failure is returned at once.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
        Dim res As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
          res.Result = IMethodResult.MethodResultStatus.Success
        Else
          res.Result = IMethodResult.MethodResultStatus.BusinessError
        End If
        Return res
      Case Else
        Dim intParentId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs
          ' Each checked value is converted with CInt. RecordExists is called with the filter just
          ' cleared, and when it reports no match a blank record is added and saved without
          ' broadcasting.
          For x As Integer = 0 To checkedValues.Length - 1
            Dim intCustomFileFormatsEquipmentId As Integer = CInt(checkedValues(x))
            .ClearFilterParameters()

            If Not RecordExists(filterArgs) Then
              AddNew()
              Dim result As IMethodResult = SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If
          Next
          ' Each unchecked value becomes the Id filter. EnforceDelete is set to True before the
          ' delete and stays set afterwards; in DeleteRecord this flag stops the early return for
          ' records whose DeletedDate is already past.
          For x As Integer = 0 To unCheckedValues.Length - 1
            Dim intCustomFileFormatsEquipmentId As Integer = CInt(unCheckedValues(x))
            .ClearFilterParameters()
            .Id = intCustomFileFormatsEquipmentId
            If RecordExists(filterArgs) Then
              EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If

          Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  ''' <summary>
  ''' Returns an INSERT or UPDATE command, chosen by mbIsNew, with its parameters attached. myDb is
  ''' the Enterprise Library Database that builds the command.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
      myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function
  ''' <summary>
  ''' Builds an INSERT of the three writable columns. In the same batch it selects the new identity
  ''' and the database-generated ConcurTimeStamp into output parameters, and SCOPE_IDENTITY limits
  ''' the lookup to this insert.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim myDbCommand As DbCommand
    Dim sInsertSQL As New System.Text.StringBuilder
    sInsertSQL.Append("INSERT INTO [dbo].[CustomFileFormatSecondaryExportSource](")
    sInsertSQL.Append(FieldNames.ViewDescription)
    sInsertSQL.Append(", " & FieldNames.CustomFileFormatExportSourceId)
    sInsertSQL.Append(", " & FieldNames.DeletedDate)
    sInsertSQL.Append(") VALUES(")
    sInsertSQL.Append(" @" & FieldNames.ViewDescription)
    sInsertSQL.Append(", @" & FieldNames.CustomFileFormatExportSourceId)
    sInsertSQL.Append(", @" & FieldNames.DeletedDate)
    'Return the last record added with timestamp
    sInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatSecondaryExportSource] WHERE CustomFileFormatSecondaryExportSourceId= SCOPE_IDENTITY()")
    myDbCommand = myDb.GetSqlStringCommand(sInsertSQL.ToString)
    Return myDbCommand
  End Function
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim myDbCommand As DbCommand
    Dim sbSQLStatement As New System.Text.StringBuilder
    sbSQLStatement.Append("UPDATE [dbo].[CustomFileFormatSecondaryExportSource] SET ")
    sbSQLStatement.Append(SaveRecordUpdateSQLGet())
    sbSQLStatement.Append(" WHERE " & FieldNames.CustomFileFormatSecondaryExportSourceId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
    sbSQLStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatSecondaryExportSource] WHERE " & FieldNames.CustomFileFormatSecondaryExportSourceId & "=@WhereId")
    myDbCommand = myDb.GetSqlStringCommand(sbSQLStatement.ToString)
    ' OldId, not the current ID, is the key used here, so the row the record was loaded from is
    ' the one updated.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function
  ''' <summary>
  ''' The parameter names match the @-names used in both statements. The cast to SqlCommand requires
  ''' the command to come from SQL Server's SqlClient provider, and fails otherwise.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME, DbType.String, Me.ViewDescription)
    myDb.AddInParameter(myDbCommand, FieldNames.CustomFileFormatExportSourceId, DbType.Int32, Me.CustomFileFormatExportSourceId)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
    ' On insert the timestamp is output only. On update it carries the held value in for the WHERE
    ' comparison and brings the new value back out.
    Dim ts As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ts.Direction = ParameterDirection.Output
    Else
      ts.Direction = ParameterDirection.InputOutput
      ts.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is declared for inserts and updates alike. The update batch sets it to @WhereId,
    ' and SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
  ''' <summary>
  ''' Code-side rules. An empty or Nothing description and an export source Id of 0 each add one
  ''' error, keyed by column name.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(Me.ViewDescription) Then errors.Add(CType(New ValidateRecordResult(CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME, "View Description must be specified."), IValidateRecordResult))
    ' Nothing for an Integer is 0, so 0 is the only value this check rejects.
    If Me.CustomFileFormatExportSourceId = Nothing Then errors.Add(CType(New ValidateRecordResult("CustomFileFormatExportSourceId", "Custom File Format Export Source must be specified."), IValidateRecordResult))
    Return errors
  End Function
  ''' <summary>
  ''' Adds the concurrency error when the stored timestamp no longer matches. The method is
  ''' overridable, so derived types can add further database checks to the same list.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
  End Sub
  ''' <summary>
  ''' Filters on OldId and the held ConcurTimeStamp, and lets the base overload decide whether such
  ''' a row still exists.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    Const OtherFieldName As String = "ConcurTimeStamp"
    If OtherFieldName.Length = 0 Then Return True
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id = CInt(Me.OldId)
      .ConcurTimeStamp = Me.ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function
  ''' <summary>
  ''' Deletes one record by Id. Server and Client types call the provider. Otherwise the record is
  ''' opened and checked, its children are handled, and the row is deleted, audited and optionally
  ''' broadcast.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim result As IMethodResult
    ' value must not be Nothing because Equals is called on it. An Integer 0 is refused with an
    ' error result.
    If value.Equals(CInt(Nothing)) Then
      result = New MethodResult(IMethodResult.MethodResultStatus.HasErrorOccured, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomFileFormatSecondaryExportSourceId has not been specified.")
    Else
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
          Dim res As New MethodResult
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
            res.Result = IMethodResult.MethodResultStatus.Success
          Else
            res.Result = IMethodResult.MethodResultStatus.BusinessError
          End If
          result = res
        Case Else

          Try
            ' Opening loads the record into this instance, so the DeletedDate test, the audit and
            ' RecordIsDeleted below all refer to the row being deleted.
            result = Me.OpenRecord(value)

            ' A record whose DeletedDate is already before the server date counts as done and
            ' returns Success without deleting, unless EnforceDelete is set. For example, a
            ' DeletedDate of yesterday with EnforceDelete False returns at once.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then

              result = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
              ' DeleteRecordOK is called with ignoreWarnings True, so only blocking child
              ' references stop the delete at this step.
              result = DeleteRecordOK(value, True)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
              result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
              Dim filterArgs As New FilterArguments
              With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
              End With
              ' The command comes from the base CreateDeleteDbCommand with the cleared filter plus
              ' the Id. Its affected-row count is not checked.
              Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
              End Using

              Me.RecordIsDeleted = True

              DeleteRecordAudit()

              If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Remove, value)

              result = New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
          Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as a foreign key still referring
            ' to the row. CoreApplication turns it into a readable message.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
              result = New MethodResult("Error Deleting 'Custom File Format Secondary Export Source' Record: " & ex.Message, ex)
              Return result
            End If
          End Try
      End Select
    End If
    Return result
  End Function
  ''' <summary>
  ''' Checks whether deletion may go ahead. The result starts as HasErrorOccured and is set to
  ''' Success only after every check passes.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.HasErrorOccured)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.HasErrorOccured
        End If
        Return result
      Case Else
        Dim sDataObjectName As String
        Dim intFulfilledCount As Integer
        sDataObjectName = Me.ClassNameAsWords
        Dim recordObj2 As New CustomFileFormat(mSysArgs, mDbTransaction)
        ' Counts the CustomFileFormat rows that reference this Id, with Date.Now as the date
        ' argument. Each child type that has references appends one line to ErrorMessage.
        intFulfilledCount = recordObj2.RecordCountByCustomFileFormatSecondaryExportSourceId(CInt(value), Date.Now)
        If intFulfilledCount > 0 Then
          ' For example, two linked rows append "<this class name> is currently assigned to 2
          ' <child class name> record(s), cannot delete".
          result.ErrorMessage &= sDataObjectName & " is currently assigned to " & intFulfilledCount & " " & recordObj2.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If
        Dim recordObj As New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
        intFulfilledCount = recordObj.RecordCountByCustomFileFormatSecondaryExportSourceId(CInt(value), Date.Now)
        If intFulfilledCount > 0 Then
          result.ErrorMessage &= sDataObjectName & " is currently assigned to " & intFulfilledCount & " " & recordObj.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If
        ' Errors take priority over ignoreWarnings. With no errors, ignoreWarnings returns a fresh
        ' Success, and a non-empty warning returns the result still marked HasErrorOccured.
        If Len(result.ErrorMessage) > 0 Then
          Return result
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result
        End If
        result.Result = IMethodResult.MethodResultStatus.Success
    End Select
    Return result
  End Function
  ''' <summary>
  ''' Passes a fresh instance built without the transaction to the base routine that deletes each
  ''' Id.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return MyBase.DeleteRecordsByIds(New CustomFileFormatSecondaryExportSource(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  ''' <summary>
  ''' A new FilterArguments carries only the default deleted-date parameter from its constructor, so
  ''' no field of this record narrows the delete.
  ''' </summary>
  Public Overloads Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function
  ''' <summary>
  ''' Returns Success without touching child rows. Blocking references are caught earlier by
  ''' DeleteRecordOK.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      Dim results As MethodResult = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
      Return results
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Custom File Format Secondary Export Source", ex)
    End Try
  End Function

  ''' <summary>
  ''' When EnforceDelete is set, the parameters added so far, which are the constructor's default
  ''' deleted-date parameter, are cleared. Otherwise that default stays in the filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      'It doesn't matter if the record is already deactivated because has already been deleted which means all children have been deleted.
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function
  ''' <summary>
  ''' Deletes the records under one export source through the base filter-based delete, with the
  ''' deleted-date handling chosen by GetDeleteFilterArguments.
  ''' </summary>
  Public Function DeleteRecordsByCustomFileFormatExportSourceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.CustomFileFormatExportSourceId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Undeletes a record by Id through a separate instance, so this object's own row is left alone.
  ''' It throws ApplicationException when the open or the save fails.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If FieldNames.DeletedDate.Length = 0 Then Return
    Dim recordObj As New CustomFileFormatSecondaryExportSource(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = recordObj.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
    ' The original deletion time minus one minute is the date handed to the child lists. For
    ' example, a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
    Dim orgDeletedDate As DateTime = recordObj.DeletedDate.AddMinutes(-1)
    ' Setting EmptyDateValue through the property also clears RecordIsDeleted before the save.
    recordObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    result = recordObj.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
    ReActivateChildRecords(value, orgDeletedDate)
  End Sub
  ''' <summary>
  ''' Lists the CustomFileFormat and CustomFileFormatMappingExportField rows linked to this Id,
  ''' using originalDeletedDate as the lists' date argument, and reactivates each one. Every child
  ''' call can cascade further down.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    'This child object records must all have a delete date field.
    Dim recordObj1 As New CustomFileFormat(mSysArgs, mDbTransaction)
    Dim CustomFileFormatsCollection As List(Of CustomFileFormat) = recordObj1.ListAsCustomFileFormatsByCustomFileFormatSecondaryExportSourceId(CInt(value), originalDeletedDate)
    For Each item As CustomFileFormat In CustomFileFormatsCollection
      item.ReActivateRecord(item.ID)
    Next
    Dim recordObj2 As New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
    Dim CustomFileFormatMappingExportFieldsCollection As List(Of CustomFileFormatMappingExportField) = recordObj2.ListAsCustomFileFormatMappingExportFieldsByCustomFileFormatSecondaryExportSourceId(CInt(value), originalDeletedDate)
    For Each item As CustomFileFormatMappingExportField In CustomFileFormatMappingExportFieldsCollection
      item.ReActivateRecord(item.ID)
    Next
  End Sub
  ''' <summary>
  ''' Returns every record as an IQueryable. The rows are read into an array first, so any LINQ
  ''' operators applied afterwards run in memory, not in SQL.
  ''' </summary>
  Public Function CustomFileFormatSecondaryExportSources() As System.Linq.IQueryable(Of CustomFileFormatSecondaryExportSource)
    Return CustomFileFormatSecondaryExportSources(New FilterArguments)
  End Function
  Private Function CustomFileFormatSecondaryExportSources(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of CustomFileFormatSecondaryExportSource)
    Dim recs As New List(Of CustomFileFormatSecondaryExportSource)
    Dim recordObj As CustomFileFormatSecondaryExportSource
    Dim dt As DataTable
    Const selectSQL As String = "SELECT  CustomFileFormatSecondaryExportSourceId, ViewDescription, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatSecondaryExportSource]"
    Dim orderBySql As String = String.Empty

    ' orderBySql is empty, so rows arrive in whatever order the database returns them.
    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    For Each dr As DataRow In dt.Rows
      recordObj = New CustomFileFormatSecondaryExportSource(mSysArgs, mDbTransaction)
      ' Each DataRow gets its own object on the shared transaction, loaded by OpenRecordByDataRow.
      recordObj.OpenRecordByDataRow(dr)
      recs.Add(recordObj)
    Next
    Return recs.ToArray.AsQueryable
  End Function
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function
  ''' <summary>
  ''' Server and Client types get the table from the provider. Otherwise only an empty
  ''' OptionalStringArgument is supported, and any other value throws SystemException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sSELECT_SQL, sORDER_BY, sGROUP_BY, sWhereBy As String
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server _
      OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Client Then
      Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End If

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSELECT_SQL = LIST_SQL
        sORDER_BY = LIST_SQL_ORDER_BY
        sGROUP_BY = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE text is built from the filter arguments before CreateCommand is called, and
    ' CreateCommand also receives the arguments for their parameter values.
    sWhereBy = CreateWhereFromArrayList(filterArgs)
    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSELECT_SQL, sWhereBy, sORDER_BY, sGROUP_BY)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
  End Function
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function
  ''' <summary>
  ''' Drop-down data. The query sent returns each row's Id as [ID] together with ViewDescription,
  ''' with no ORDER BY or GROUP BY, and only the default OptionalStringArgument is accepted.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sSELECT_SQL As String
    Dim sORDER_BY As String
    Dim sGROUP_BY As String
    Dim sWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case "" 'Default
        sGROUP_BY = ""
        sORDER_BY = ""
        sSELECT_SQL = "SELECT  [dbo].[CustomFileFormatSecondaryExportSource].CustomFileFormatSecondaryExportSourceId As [ID] FROM [dbo].[CustomFileFormatSecondaryExportSource]"


        'CustomFileFormatPerformsGenericOperation: This section can be customised for a specific fetch list.
        sSELECT_SQL = "SELECT  [dbo].[CustomFileFormatSecondaryExportSource].CustomFileFormatSecondaryExportSourceId As [ID], " &
                      " [dbo].[CustomFileFormatSecondaryExportSource].ViewDescription FROM [dbo].[CustomFileFormatSecondaryExportSource]"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE text is built from the same filter arguments that hold the parameter values passed
    ' to the base call.
    sWhere = CreateWhereFromArrayList(filterArgs)
    Return MyBase.FetchListForComboControl(filterArgs, sSELECT_SQL, sWhere, sORDER_BY, sGROUP_BY)
  End Function
  ''' <summary>
  ''' Tests whether row is unique within datTable over the field names that GetMappedFieldNames
  ''' returns for an empty starting list.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, row As DataRow) As Boolean
    'CustomFileFormatPerformsGenericOperation: This section can be customised in case two or more list fields are required to define uniqueness.
    Dim usingFields() As String = {}
    usingFields = MyBase.GetMappedFieldNames(usingFields)
    Return IsRecordUniqueInDataTable(datTable, row, usingFields)
  End Function
  ''' <summary>
  ''' FetchList with no ORDER BY text.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim sOrderBy As String = String.Empty
    Return FetchList(filterArgs, sOrderBy)
  End Function
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    ' A Nothing filter is replaced with a new FilterArguments, so the default deleted-date
    ' parameter still applies.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim sSELECT_SQL As String
    Dim sGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case "" 'Default
        ' The INNER JOIN to the parent table adds its description as [Custom File Format Export
        ' Source]. A row whose foreign key matches no parent row, for example the -1 default, is
        ' left out of this list.
        sSELECT_SQL = "SELECT" &
                      " [dbo].[CustomFileFormatSecondaryExportSource].CustomFileFormatSecondaryExportSourceId" &
                      " AS [ID]," &
                      " [dbo].[CustomFileFormatSecondaryExportSource].ViewDescription" &
                      " AS [View Description]," &
                      " [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceId, [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceDescription" &
                      " AS [Custom File Format Export Source]," &
                      " [dbo].[CustomFileFormatSecondaryExportSource].DeletedDate" &
                      " AS [Deleted Date]," &
                      " [dbo].[CustomFileFormatSecondaryExportSource].ConcurTimeStamp" &
                      " AS [Concur Time Stamp]" &
                      " FROM [dbo].[CustomFileFormatSecondaryExportSource] " &
                      " INNER JOIN dbo.[CustomFileFormatExportSource] ON [dbo].[CustomFileFormatSecondaryExportSource].[CustomFileFormatExportSourceId] = dbo.[CustomFileFormatExportSource].[CustomFileFormatExportSourceId]"
        Dim nestedQuery As String = ""
        sGroupBy = nestedQuery
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Return FetchList(filterArgs, sSELECT_SQL, CreateWhereFromArrayList(filterArgs), orderBySql, sGroupBy)
  End Function
  ''' <summary>
  ''' Server and Client types use the provider. For any other client type every fetchName throws,
  ''' because the Select has only a Case Else.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
    'http://msdn.microsoft.com/en-us/library/dd252830.aspx

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function
  ''' <summary>
  ''' Server and Client types pass the call to the provider. Otherwise every methodName sets errmsg
  ''' and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    'Once a client object has been setup the LoadComboControl code will call this section to populate the DDL.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function
  ''' <summary>
  ''' Same routing as the string overload: the provider for Server and Client types, and for any
  ''' other client type every fetchName sets errMsg and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    'http://msdn.microsoft.com/en-us/library/dd252830.aspx
    'The insert/update/delete statements must be executed from the bottommost child table up to the topmost parent table.
    'This helps prevent database referential integrity errors.
    'Once a client object has been setup the LoadComboControl code will call this section to populate the DDL.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Client
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function
  Public Function ListAsCustomFileFormatSecondaryExportSources() As List(Of CustomFileFormatSecondaryExportSource)
    ' Passes Nothing as the filter arguments to the private overload below.
    Return ListAsCustomFileFormatSecondaryExportSources(Nothing)
  End Function
  ''' <summary>
  ''' Same loading loop as the IQueryable version, except that it returns the List itself.
  ''' </summary>
  Private Function ListAsCustomFileFormatSecondaryExportSources(filterArgs As IFilterArguments) As List(Of CustomFileFormatSecondaryExportSource)

    Dim recs As New List(Of CustomFileFormatSecondaryExportSource)
    Dim recordObj As CustomFileFormatSecondaryExportSource
    Dim dt As DataTable
    Const selectSQL As String = "SELECT  CustomFileFormatSecondaryExportSourceId, ViewDescription, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatSecondaryExportSource]"
    Dim orderBySql As String = String.Empty
    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    For Each dr As DataRow In dt.Rows
      recordObj = New CustomFileFormatSecondaryExportSource(mSysArgs, mDbTransaction)
      recordObj.OpenRecordByDataRow(dr)
      recs.Add(recordObj)
    Next
    Return recs
  End Function
  ''' <summary>
  ''' The By-helpers below set DeletedDate with the "&gt;=" operator and, where given, the parent
  ''' Id, then call the matching list, table, combo or count method. For example, value 5 with
  ''' today's date selects rows of export source 5 whose DeletedDate is today or later.
  ''' </summary>
  Public Function CustomFileFormatSecondaryExportSourcesByCustomFileFormatExportSourceId(value As Integer, deletedDate As DateTime) As System.Linq.IQueryable(Of CustomFileFormatSecondaryExportSource)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomFileFormatExportSourceId = value
    Return CustomFileFormatSecondaryExportSources(filterArgs)
  End Function
  Public Function ListAsDataTableByCustomFileFormatExportSourceId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomFileFormatExportSourceId = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsCustomFileFormatSecondaryExportSourcesByCustomFileFormatExportSourceId(value As Integer, deletedDate As DateTime) As List(Of CustomFileFormatSecondaryExportSource)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomFileFormatExportSourceId = value
    Return ListAsCustomFileFormatSecondaryExportSources(filterArgs)
  End Function
  Public Function FetchListForComboControlByCustomFileFormatExportSourceId(value As Integer, deletedDate As DateTime) As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomFileFormatExportSourceId = value
    Return FetchListForComboControl(filterArgs)
  End Function
  Public Function CustomFileFormatSecondaryExportSourcesByDeletedDate(value As DateTime) As System.Linq.IQueryable(Of CustomFileFormatSecondaryExportSource)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return CustomFileFormatSecondaryExportSources(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsCustomFileFormatSecondaryExportSourcesByDeletedDate(value As DateTime) As List(Of CustomFileFormatSecondaryExportSource)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsCustomFileFormatSecondaryExportSources(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(value As DateTime) As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
  ''' <summary>
  ''' Counts rows with the same filter the parent-Id list helpers build.
  ''' </summary>
  Public Function RecordCountByCustomFileFormatExportSourceId(value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomFileFormatExportSourceId = value
    Return RecordCount(filterArgs)
  End Function
  ''' <summary>
  ''' Counts rows whose DeletedDate is on or after value.
  ''' </summary>
  Public Function RecordCountByDeletedDate(value As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
  'Constructors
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
  ''' Sets the readable class name used in messages and marks the type as having a DeletedDate
  ''' column.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = CustomFileFormatSecondaryExportSource.ClassNameToText

    Me.UsesDeletedDate = True
  End Sub
  ''' <summary>
  ''' Full column select used to open a record. The text is the same as FieldNames.OpenRecordSelect.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    'This is the full select from of the table
    Return "SELECT  CustomFileFormatSecondaryExportSourceId, ViewDescription, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatSecondaryExportSource]"
  End Function
  ''' <summary>
  ''' The getter converts the row to a dictionary. The setter loads a dictionary, creating a row
  ''' first if none exists, then derives OldId, mbIsNew and RecordIsDeleted from the loaded values.
  ''' </summary>
  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      RecordDataToDataRow(value, mDataRow)
      OldId = Me.ID
      ' An Id of 0 marks the record as new, so a dictionary with Id 0 makes the next save insert,
      ' and a non-zero Id makes it update through OldId.
      mbIsNew = (CInt(mDataRow("CustomFileFormatSecondaryExportSourceId")) = CInt(Nothing))
      RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property
  ''' <summary>
  ''' Defines the in-memory columns and their defaults: Id 0, an empty description, parent -1,
  ''' DeletedDate EmptyDateValue, no creation time and a Nothing timestamp. AddNew and InitDataRow
  ''' rely on these defaults.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable
    With mDataTable
      Dim F As DataColumn
      F = New DataColumn("CustomFileFormatSecondaryExportSourceId", GetType(Integer))
      F.DefaultValue = CInt(Nothing)
      .Columns.Add(F)
      F = New DataColumn("ViewDescription", GetType(String))
      F.DefaultValue = ""
      .Columns.Add(F)
      F = New DataColumn("CustomFileFormatExportSourceId", GetType(Integer))
      F.DefaultValue = -1
      .Columns.Add(F)
      F = New DataColumn("DeletedDate", GetType(DateTime))
      F.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(F)
      F = New DataColumn("CreatedDateTime", GetType(DateTime))
      .Columns.Add(F)
      F = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      F.DefaultValue = Nothing
      .Columns.Add(F)
    End With
  End Sub
  ''' <summary>
  ''' Typed filters on this table. Each setter records table, column, DbType, value and operator
  ''' through SetFilter, and each getter returns the stored value or a default (0, an empty string,
  ''' Date.MinValue or Nothing).
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments
    ''' <summary>
    ''' The optional operator defaults to "=". For example, Id("&gt;") = 10 records a filter for Ids
    ''' above 10.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CustomFileFormatSecondaryExportSourceId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CustomFileFormatSecondaryExportSourceId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property ViewDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(CustomFileFormatSecondaryExportSource.TABLE_NAME, CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        ' The description filter uses AnsiString rather than String as its DbType.
        SetFilter(CustomFileFormatSecondaryExportSource.TABLE_NAME, CustomFileFormatSecondaryExportSource.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomFileFormatExportSourceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CustomFileFormatExportSourceId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CustomFileFormatExportSourceId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(CustomFileFormatSecondaryExportSource.TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(CustomFileFormatSecondaryExportSource.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from and to range on DeletedDate through SetDateRange.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(CustomFileFormatSecondaryExportSource.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from and to range on CreatedDateTime through SetDateRange.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(CustomFileFormatSecondaryExportSource.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(CustomFileFormatSecondaryExportSource.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(CustomFileFormatSecondaryExportSource.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Every new filter starts with the default deleted-date parameter. Callers that need
    ''' already-deleted rows clear the parameters first, as GetDeleteFilterArguments does.
    ''' </summary>
    Public Sub New()
      MyBase.AddDefaultDeletedDateParameter(CustomFileFormatSecondaryExportSource.TABLE_NAME, "DeletedDate")
    End Sub
  End Class
  ''' <summary>
  ''' Column names shared by the properties, the SQL and InitDataRow. Id and
  ''' CustomFileFormatSecondaryExportSourceId name the same column.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "CustomFileFormatSecondaryExportSourceId"
    Public Const CustomFileFormatSecondaryExportSourceId As String = "CustomFileFormatSecondaryExportSourceId"
    Public Const ViewDescription As String = "ViewDescription"
    Public Const CustomFileFormatExportSourceId As String = "CustomFileFormatExportSourceId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatSecondaryExportSourceId, ViewDescription, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatSecondaryExportSource]"

    Public Shared Function ToArray() As String()
      ' Column order used by InitDataRow and GetFieldNames. The key appears once, through Id.
      Return New String() {Id, ViewDescription, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function

    Public Sub New()
    End Sub
  End Class
  Enum CustomFileFormatSecondaryExportSourceIndex
    Undefined
    SalesInvoicePalletSummary
    SalesInvoiceHandlingUnitSummary
    SalesInvoicePackagingMaterialSummary
  End Enum

  ''' <summary>
  ''' Combo list for one export source plus rows whose parent Id is -1, through an IN filter next to
  ''' DeletedDate &gt;= value. For example, filterByExportSourceId 5 gives IN (5, -1).
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, filterByExportSourceId As Integer) As DataTable
    Dim filterArgs As New CustomFileFormatSecondaryExportSource.FilterArguments
    filterArgs.DeletedDate(">=") = value
    filterArgs.AddParameter(Me.TableName, "CustomFileFormatExportSourceId", DbType.Int32, New List(Of Integer) _
                  From {filterByExportSourceId, -1}, "IN")
    Return FetchListForComboControl(filterArgs)
  End Function

End Class
