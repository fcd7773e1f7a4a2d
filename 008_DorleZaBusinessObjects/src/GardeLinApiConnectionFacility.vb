' Maps one row of the GardeLinApiConnectionFacility table onto a business object. The row is a
' link between a GardeLinApiConnection and a Facility, and its state is held in the base class's
' mDataRow, mbIsNew and OldId. Callers load a row with OpenRecord or RecordData, or start one with
' AddNew or Clone, then set the two keys. SaveRecord then runs an INSERT or a timestamp-guarded
' UPDATE and reads the new identity and ConcurTimeStamp back from output parameters. The nested
' FilterArguments and FieldNames classes supply the column names every query here uses. The shared
' SetItems, GetItemIds and GetItems replace or read a connection's whole facility set.
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Links one GardeLinApiConnection to one Facility. Records are soft-deleted through
''' DeletedDate and edits are guarded by ConcurTimeStamp. CEI and CONTROLLER client types route
''' saves, deletes and lists through DalvaVanProvider instead of SQL.
''' </summary>
<DataContract()>
Public Class GardeLinApiConnectionFacility : Inherits Torvovia.Core.BaseBusinessClass

#Region "Constructors"

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  ''' <summary>
  ''' The transaction overloads let this object share a caller's DbTransaction. That same
  ''' mDbTransaction is handed to every related object, list item and helper instance this class
  ''' creates.
  ''' </summary>
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs after the base setup so that ClassNameAsWords and UsesDeletedDate are set for this class.
  ''' ClassNameAsWords feeds the open and delete error messages built later in this class.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
  End Sub

#End Region

#Region " Methods and Properties that Override DataRepository "

  ''' <summary>
  ''' Base-class code that needs a filter gets this table's FilterArguments, so the default
  ''' DeletedDate parameter added in its constructor comes with it.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Returns the SELECT statement used to open a record.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    ' The column order matches FieldNames.ToArray and FieldNames.OpenRecordSelect, so all three
    ' must change together when a column is added.
    Return "SELECT  GardeLinApiConnectionFacilityId, GardeLinApiConnectionId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
  End Function

  ''' <summary>
  ''' Returns/sets the value of each field in the records table.
  ''' </summary>
  Public Overrides Property RecordData() As Collections.Generic.Dictionary(Of Object, Object)
    Get
      ' Reads the whole current row, so the result includes unsaved edits as well as loaded
      ' values.
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal values As Collections.Generic.Dictionary(Of Object, Object))

      ' NewData creates the row when none exists yet, so setting RecordData on a fresh object
      ' works without calling AddNew first.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(values, mDataRow)
      ' OldId is taken from the incoming Id so that a later UPDATE targets this key. Example:
      ' values carrying GardeLinApiConnectionFacilityId 42 give OldId 42 and mbIsNew False, while
      ' an Id of 0 gives mbIsNew True and the next save inserts.
      OldId = Me.ID
      mbIsNew = (CInt(mDataRow("GardeLinApiConnectionFacilityId")) = 0)
      ' RecordIsDeleted follows DeletedDate: any value other than EmptyDateValue marks the loaded
      ' record as deleted.
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property

#End Region


#Region " Dataset table structure "

  ''' <summary>
  ''' The structure of the DataTable.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    ' InitDataRow copies these defaults from a fresh instance's NewRow, so changing a default here
    ' changes every initialised row.
    mDataTable = New DataTable ' This sets the value of mDataTable
    With mDataTable
      With .Columns
        ' Id 0 marks an unsaved row. RecordData, ID and OpenRecord all rely on this to tell new
        ' records from existing ones.
        .Add(New DataColumn("GardeLinApiConnectionFacilityId", GetType(Integer)) With {.DefaultValue = 0})
        ' -1 means no connection chosen. For -1, the GardeLinApiConnection and Facility
        ' properties return a blank AddNew record instead of opening one.
        .Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = -1})
        .Add(New DataColumn("FacilityId", GetType(Integer)) With {.DefaultValue = -1})
        .Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
        .Add(New DataColumn("CreatedDateTime", GetType(Date)))
        ' ConcurTimeStamp starts empty, and SaveRecord fills it from the database after each
        ' insert or update.
        .Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
      End With
    End With
  End Sub

#End Region


#Region " Constants "

  ''' <summary>
  ''' This constant is also the GardeLinApiConnectionId column name in the DataTable, the SQL
  ''' parameters and the filters. Changing it renames that column everywhere in this class.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "GardeLinApiConnectionId" 'So Can be used when specifying DisplayFieldName Attribute
  Public Const ClassNameToText As String = "GardeLin Api Connection Facility"
  ''' <summary>
  ''' Every SetFilter call in FilterArguments also uses TABLE_NAME, so filter conditions are
  ''' qualified with this exact bracketed name.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[GardeLinApiConnectionFacility]"
  ''' <summary>
  ''' Reported by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that the stored stamp no
  ''' longer matches this object's stamp.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " Class Members "


  ''' <summary>
  ''' Caches for the related objects. Both use this object's mSysArgs and mDbTransaction and are set
  ''' back to Nothing after a failed open.
  ''' </summary>
  Private _gardeLinApiConnection As GardeLinApiConnection = Nothing
  Private _facility As Facility = Nothing
  Public SkipDbUniquesness As Boolean

#End Region

#Region " PropertyInfo "

  <DisplayName("GardeLin Api Connection"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
  <Required(ErrorMessage:="GardeLin Api Connection is required")>
  <UIHint("DDLGardeLinApiConnections")>
  <RadListFilterAttribute(True, 0)>
  Public Property GardeLinApiConnectionId() As Integer
    Get
      ' The column value is converted to Integer on return. A row built from the table defaults
      ' gives -1 here until a connection is chosen.
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property

  ''' <summary>
  ''' Lazily opened connection record, cached and reopened whenever GardeLinApiConnectionId
  ''' changes. A failed open clears the cache, then throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property GardeLinApiConnection() As GardeLinApiConnection
    Get
      If _gardeLinApiConnection Is Nothing Then
        _gardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
        _gardeLinApiConnection.AddNew()
      End If
      With _gardeLinApiConnection
        ' If the cached object's ID differs from the stored key, the cache is either reset or
        ' reopened; a matching ID returns the cache with no database call. Example: the cache
        ' holds connection 4 and GardeLinApiConnectionId is now 9, so record 9 is opened into the
        ' same object.
        If CInt(.ID) <> Me.GardeLinApiConnectionId Then
          If Me.GardeLinApiConnectionId = -1 Then
            .AddNew()
          Else
            'Open Correct Record
            Dim dOpenResult As IMethodResult = .OpenRecord(Me.GardeLinApiConnectionId)
            If dOpenResult.Result <> IMethodResult.MethodResultStatus.OK Then
              _gardeLinApiConnection = Nothing 'Causes it to reset next time
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & dOpenResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _gardeLinApiConnection
    End Get
  End Property

  <DisplayName("Facility"), RadPropertyKey(TABLE_NAME, "FacilityId")>
  <Required(ErrorMessage:="Facility is required")>
  <UIHint("DDLFacilitys")>
  <RadListFilterAttribute(True, 0)>
  Public Property FacilityId() As Integer
    Get
      ' Starts at the -1 table default until a facility is set.
      Return mDataRow("FacilityId")
    End Get
    Set(value As Integer)
      mDataRow("FacilityId") = value
    End Set
  End Property

  ''' <summary>
  ''' Same caching rules as GardeLinApiConnection, keyed on FacilityId.
  ''' </summary>
  Public ReadOnly Property Facility() As Facility
    Get
      If _facility Is Nothing Then
        _facility = New Facility(mSysArgs, mDbTransaction)
        _facility.AddNew()
      End If
      With _facility
        ' Example: changing FacilityId from 3 to 8 makes the next read reopen the cached Facility
        ' at 8 rather than build a new object.
        If CInt(.ID) <> Me.FacilityId Then
          If Me.FacilityId = -1 Then
            .AddNew()
          Else
            'Open Correct Record
            Dim dOpenResult As IMethodResult = .OpenRecord(Me.FacilityId)
            If dOpenResult.Result <> IMethodResult.MethodResultStatus.OK Then
              _facility = Nothing 'Causes it to reset next time
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & dOpenResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _facility
    End Get
  End Property

  <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(value As Date)
      ' In VB, comparing a Date with Nothing tests for the default Date. Assigning Nothing
      ' therefore stores EmptyDateValue and marks the record as not deleted.
      If value = Nothing Then
        value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      ' RecordIsDeleted is updated in the same setter as the column, so the two stay in step when
      ' DeletedDate is set through this property.
      RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' A row whose CreatedDateTime was never filled (DBNull) returns the default Date instead of
      ' failing on the cast.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull becomes Nothing, so callers and IsTimeStampCurrent see no stamp instead of a cast
      ' error.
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


#End Region

#Region " Support Routines "

  ''' <summary>
  ''' Returns the database field name of a property that is used in a filter expression.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    ' Translates property names into column names for filter expressions. Example: a filter on ID
    ' maps to GardeLinApiConnectionFacilityId. A filter on the Facility navigation property falls
    ' to Case Else and throws NotSupportedException.
    Select Case m.Name
      Case "ID"
        Return "GardeLinApiConnectionFacilityId"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "FacilityId"
        Return "FacilityId"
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

  Public Overrides Sub AddNew()
    ' mbIsNew True and OldId 0 make the next SaveRecord build an INSERT. RecordIsDeleted is reset
    ' because the new row is not deleted.
    mbIsNew = True

    OldId = 0
    RecordIsDeleted = False
    ' Replaces the current row. The cached related objects are not reset here; they refresh
    ' through their ID comparison on the next read.
    mDataRow = CreateDataRow()
    'Defaults 
    mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

  End Sub

  ''' <summary>
  ''' Same as AddNew except only a new Id is created. Datarow is assummed to contain correct values.
  ''' </summary>
  Public Overrides Sub Clone()
    ' Every field, including both keys and ConcurTimeStamp, is kept, and only the Id is zeroed, so
    ' the next SaveRecord inserts a copy. The kept stamp is not sent, because on insert
    ' ConcurTimeStamp is an output-only parameter.
    mbIsNew = True
    OldId = 0
    mDataRow("GardeLinApiConnectionFacilityId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull means there is no key, so it is reported as not existing without a query. Nothing is
    ' not DBNull; it reaches the Integer Id filter, where VB converts it to 0.
    If IsDBNull(value) Then
      Return False
    End If
    Dim dFilter As New FilterArguments()
    With dFilter
      .ClearFilterParameters()
      .Id("="c) = value
      Return RecordExists(dFilter)
    End With
  End Function

  '''<summary>Initializes the dataRow with default values</summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A throwaway instance supplies a new row that carries the mDataTableInit column defaults.
    ' That row is passed, together with every name in FieldNames.ToArray, to the base overload.
    Dim defaultDataRow As DataRow = (New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)).mDataTable.NewRow
    InitDataRow(dataRow, defaultDataRow, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    ' Returns the same six names, in the same order, as FieldNames.ToArray.
    Return FieldNames.ToArray
  End Function

  ''' <summary>
  ''' Opens a record using the primary key ID.
  ''' </summary>
  ''' <param name="value">Identifier/Identity field/primary key value to match in the query.</param>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt(Nothing) is 0 in VB, so Nothing is rejected here as well. A DBNull or non-numeric value
    ' makes CInt throw InvalidCastException before any query runs.
    If (CInt(value) = 0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to open record where Id has not been specified.")
    End If
    Dim dFilter As New FilterArguments()
    With dFilter
      .ClearFilterParameters()
      ' Example: OpenRecord(15) builds a filter with Id = 15 and hands it to
      ' OpenRecordByFilterArguments, which loads the row.
      .Id("="c) = value
      Return OpenRecordByFilterArguments(dFilter)
    End With
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overloads Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

#End Region


#Region " New / Update Record "

  ''' <summary>
  ''' Saves through DalvaVanProvider for remote client types; otherwise validates and runs the
  ''' INSERT or UPDATE itself.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    ' mUpdateData holds the local path's outcome; the remote branch builds its own result.
    Dim mUpdateData As IMethodResult = New MethodResult
    Dim nEvent As IObjectEvents.zalbeRexAction
    ' The event kind is fixed before saving because mbIsNew is cleared after a successful insert.
    If mbIsNew Then
      nEvent = IObjectEvents.zalbeRexAction.create
    Else
      nEvent = IObjectEvents.zalbeRexAction.update
    End If

    ' CEI and CONTROLLER clients hand the save to DalvaVanProvider. The local validation,
    ' concurrency check, audit and state updates below run only for other client types.
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        'use controller (rest service)
        Dim result As New MethodResult
        ' result.ErrorMessage is passed to the provider, and the provider's Boolean return decides
        ' between OK and RestServiceAccessError.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then

          If broadCastEvents Then Broadcast(nEvent, Me.ID)

          result.Result = IMethodResult.MethodResultStatus.OK
        Else
          result.Result = IMethodResult.MethodResultStatus.RestServiceAccessError
        End If
        Return result

      Case Else

        ' Cleared first, so it is True only when this call hits a concurrency conflict.
        ReOpenRequired = False

        ' The field checks and the timestamp check add to one list, and any entry in it stops the
        ' save before a command is built.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If
        ' With no pending row changes, nothing is written, audited or broadcast, and OK is still
        ' returned.
        If Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try
          ' mbIsNew chooses INSERT or UPDATE inside SaveRecordDbCommandCreate and also sets the
          ' direction of the timestamp parameter.
          Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' The UPDATE's WHERE includes the old ConcurTimeStamp, so a row changed since it was
          ' read matches nothing and the affected count is 0. ReOpenRequired then tells the caller
          ' to reload before retrying.
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
            'Warn User that record has been modified by another
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
          End If
          If mbIsNew = True Then
            ' On insert, @ReturnId comes from SCOPE_IDENTITY and gives the new key. It must be
            ' stored before OldId is set from Me.ID further down.
            mDataRow("GardeLinApiConnectionFacilityId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
          End If
          If "ConcurTimeStamp".Length > 0 Then
            ' Both statements end by reading the stored ConcurTimeStamp into @ConcurTimeStamp, so
            ' the row holds the stamp that the next update must match.
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
          End If
          ' The audit is written before AcceptChanges clears the DataRow's change tracking.
          SaveRecordAudit(nEvent)
          mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(nEvent, Me.ID)
          ' OldId and mbIsNew are updated last, so a failure at any earlier step leaves the object
          ' ready to retry the same insert or update.
          OldId = Me.ID
          mbIsNew = False
          mUpdateData.Result = IMethodResult.MethodResultStatus.OK
        Catch objException As Exception
          ' Exceptions are returned as a result rather than thrown, and any write already made
          ' stays in mDbTransaction.
          mUpdateData = New MethodResult("Error Saving GardeLin Api Connection Facility", objException)
        End Try
        Return mUpdateData
    End Select
  End Function

  ''' <summary>
  ''' Remote client types pass the checked and unchecked sets to DalvaVanProvider. Locally, the
  ''' first failed save or delete is returned at once, and earlier writes stay in mDbTransaction
  ''' for the caller to commit or roll back.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        Dim result As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
          result.Result = IMethodResult.MethodResultStatus.OK
        Else
          result.Result = IMethodResult.MethodResultStatus.RestServiceAccessError
        End If
        Return result

      Case Else

        ' parentId and each list entry are converted to Integer by VB, so a non-numeric value
        ' throws InvalidCastException out of this method.
        Dim pId As Integer = parentId
        Dim dFilter As New FilterArguments
        With dFilter
          ' Example: parentId 5, checked {3, 7} and unchecked {9}. Link 5-3 is skipped if it
          ' already exists, 5-7 is inserted through SaveRecord(False) with no broadcast, and 5-9
          ' is deleted if present.
          For n As Integer = 0 To checkedValues.Length - 1
            Dim childId As Integer = checkedValues(n)
            ' Clearing before each pass keeps the previous facility's condition out of this
            ' lookup.
            .ClearFilterParameters()
            .GardeLinApiConnectionId("="c) = pId
            .FacilityId("="c) = childId
            If Not RecordExists(dFilter) Then
              ' AddNew replaces this object's current row, so after the loop the object holds the
              ' last inserted link, not the record it held before.
              AddNew()
              Me.GardeLinApiConnectionId = pId
              Me.FacilityId = childId
              Dim oSaveResult As IMethodResult = SaveRecord(False)
              If oSaveResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Return oSaveResult
              End If
            End If
          Next

          'Delete those Unchecked after saving (Do not combine loops)
          For n As Integer = 0 To unCheckedValues.Length - 1
            Dim unCheckedValue As Integer = unCheckedValues(n)
            .ClearFilterParameters()
            .GardeLinApiConnectionId("="c) = pId
            .FacilityId("="c) = unCheckedValue
            If RecordExists(dFilter) Then
              ' EnforceDelete is set on this object and stays True after the method returns, which
              ' changes later DeleteRecord and GetDeleteFilterArguments behaviour.
              EnforceDelete = True
              ' Deletes every row that matches both the connection and the facility, with no
              ' broadcast and with warnings ignored.
              Dim oDeleteResult As IMethodResult = DeleteRecordsByFilterArguments(dFilter, False, True)
              If oDeleteResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Return oDeleteResult
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Select
  End Function

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As System.Data.Common.DbCommand
    ' The SQL kind follows mbIsNew while the parameters follow bIsInsert. SaveRecord passes
    ' mbIsNew, so the two agree on that path.
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
    Dim sSql As New StringBuilder
    ' Only the two keys and DeletedDate are written; the identity, CreatedDateTime and
    ' ConcurTimeStamp are not supplied here.
    sSql.Append("INSERT INTO [dbo].[GardeLinApiConnectionFacility](")
    sSql.Append(DISPLAY_FIELDNAME)
    sSql.Append(", FacilityId")
    sSql.Append(", DeletedDate")
    sSql.Append(") VALUES(")
    sSql.Append(" @GardeLinApiConnectionId")
    sSql.Append(", @FacilityId")
    sSql.Append(", @DeletedDate")
    ' Filtering the follow-up SELECT by SCOPE_IDENTITY reads back the row this statement inserted
    ' and returns its key and fresh ConcurTimeStamp through output parameters.
    sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionFacility] WHERE GardeLinApiConnectionFacilityId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sSql.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
    Dim sSql As New StringBuilder
    sSql.Append("UPDATE [dbo].[GardeLinApiConnectionFacility] SET ")
    sSql.Append(SaveRecordUpdateSQLGet())
    ' Matching on both the key and the stamp is the optimistic concurrency check. The trailing
    ' SELECT runs either way and refreshes @ConcurTimeStamp from the stored row.
    sSql.Append(" WHERE GardeLinApiConnectionFacilityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionFacility] WHERE GardeLinApiConnectionFacilityId=@WhereId")
    Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
    ' WhereId is OldId, not ID, so the UPDATE targets the record as it was opened even if the Id
    ' column was changed in memory.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' Parameter names equal the column names, matching the @ placeholders in the INSERT text.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, GardeLinApiConnectionId)
    myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The stamp parameter is added through SqlClient directly, which requires mDb to produce
    ' SqlCommand objects; otherwise DirectCast throws InvalidCastException.
    Dim timeStampParameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert the stamp is only read back. On update the current stamp goes in for the WHERE
      ' match and the new stamp comes out.
      timeStampParameter.Direction = ParameterDirection.Output
    Else
      timeStampParameter.Direction = ParameterDirection.InputOutput
      timeStampParameter.Value = ConcurTimeStamp
    End If
    ' ReturnId carries the new identity on insert and repeats WhereId on update.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    ' Only the value 0 is treated as unspecified for either key.
    If Me.GardeLinApiConnectionId = 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "GardeLin Api Connection must be specified."))
    End If

    If Me.FacilityId = 0 Then
      errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
    End If


    Return errors

  End Function

  '''<summary>It is in here where developers should write record validation code to ensure the record is valid when saved.</summary>
  Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    ' Compares the stored stamp for OldId with this object's stamp. A mismatch becomes a
    ' validation error before the UPDATE's own WHERE check is reached.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub
#End Region

  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim dFilter As New FilterArguments()
    With dFilter
      .ClearFilterParameters()
      ' OldId rather than ID identifies the stored row being compared.
      .Id("="c) = OldId
      .ConcurTimeStamp("="c) = Me.ConcurTimeStamp
      Return IsTimeStampCurrent(dFilter)
    End With
  End Function

#Region " Delete Record "


  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Object.Equals on a boxed Integer matches only an Integer 0, so a Long 0 or the string "0"
    ' passes this check. A Nothing value throws NullReferenceException here.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to delete " & ClassNameAsWords & " & record where GardeLinApiConnectionFacilityId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER

        Dim result As IMethodResult = New MethodResult
        ' EnforceDelete is sent with the request, so the provider receives the same setting the
        ' local path uses.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
          result.Result = IMethodResult.MethodResultStatus.OK
        Else
          result.Result = IMethodResult.MethodResultStatus.RestServiceAccessError
        End If
        Return result

      Case Else

        Dim dResult As IMethodResult
        Try
          ' Loads the record into this object, replacing its current row, before any check runs.
          dResult = OpenRecord(value)

          ' If the record opened, its DeletedDate is earlier than the server date and
          ' EnforceDelete is False, OK is returned without running the delete command. Setting
          ' EnforceDelete bypasses this shortcut.
          If dResult.Result = IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
          End If

          ' A failed open is returned unchanged, so the caller sees the open error.
          If dResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Return dResult
          End If

          ' True is passed for ignoreWarnings at this step, whatever value the caller gave.
          dResult = DeleteRecordOK(value, True)

          If dResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Return dResult
          End If

          ' Children are handled before the row itself. Here DeleteChildren has nothing to remove
          ' and returns OK.
          dResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If dResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Return dResult
          End If
          Dim dFilter As New FilterArguments()
          With dFilter
            .ClearFilterParameters()
            .Id("="c) = value
            ' The delete command is built from the Id filter and disposed once it has run.
            Using dCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(dFilter)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dCommand)
            End Using
          End With
          ' RecordIsDeleted, the audit and the broadcast follow only a delete command that ran
          ' without throwing.
          RecordIsDeleted = True

          DeleteRecordAudit()
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch objException As Exception

          If TypeOf objException Is SqlClient.SqlException Then
            ' SQL Server error 547 is turned into a readable constraint message through
            ' CreateForeignKeyConstraintErrorMessage; every other error gets the generic message.
            If DirectCast(objException, SqlClient.SqlException).Number = 547 Then
              Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(objException.Message), objException)
            End If
          End If
          Return New MethodResult("Error Deleting 'GardeLin Api Connection Facility' Record: " & objException.Message, objException)
        End Try
    End Select
  End Function


  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' The result starts as Fatal with no messages. The local branch returns it unchanged only if
    ' an error or warning message has been set on it.
    Dim mReturn As New MethodResult(IMethodResult.MethodResultStatus.Fatal)
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        ' The provider fills ErrorMessage and WarningMessage, and any False return is reported as
        ' Fatal.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mReturn.ErrorMessage, mReturn.WarningMessage, ignoreWarnings) Then
          mReturn.Result = IMethodResult.MethodResultStatus.OK
        Else
          mReturn.Result = IMethodResult.MethodResultStatus.Fatal
        End If
        Return mReturn
      Case Else

        Dim sClassNameAsWords As String = Me.ClassNameAsWords
        If Len(mReturn.ErrorMessage) > 0 Then
          Return mReturn
        End If
        ' ignoreWarnings skips the warning check and returns a fresh OK result.
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If
        If Len(mReturn.WarningMessage) > 0 Then
          Return mReturn
        End If
        mReturn.Result = IMethodResult.MethodResultStatus.OK
        Return mReturn
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Delegates to the base overload and hands it a separate instance built from mSysArgs to carry
    ' out the deletes.
    Return DeleteRecordsByIds(New GardeLinApiConnectionFacility(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim dFilter As New FilterArguments()
    ' The empty FilterArguments still carries the default DeletedDate parameter from its
    ' constructor. No events are broadcast and warnings are not ignored.
    DeleteAllRecords = DeleteRecordsByFilterArguments(dFilter, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try

      ' This table has no child records to remove, so OK is returned directly.
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    Catch objException As Exception

      Return New MethodResult("Error deleting child records for GardeLin Api Connection Facility", objException)
    End Try

  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim dFilter As New FilterArguments()
    ' ClearFilterParameters is called on the fresh filter only when EnforceDelete is set.
    ' Otherwise the filter keeps what the FilterArguments constructor added through
    ' AddDefaultDeletedDateParameter.
    If EnforceDelete = True Then
      dFilter.ClearFilterParameters()
    End If
    Return dFilter
  End Function

  Public Function DeleteRecordsByGardeLinApiConnectionId(ByVal value As Integer, _
                      ByVal bBroadCastEvents As Boolean, _
                      ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim dFilter As FilterArguments = GetDeleteFilterArguments()
    ' The key condition is added after the optional clear, so it is kept in both cases.
    dFilter.GardeLinApiConnectionId("="c) = value
    Return DeleteRecordsByFilterArguments(dFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByFacilityId(ByVal value As Integer, _
                      ByVal bBroadCastEvents As Boolean, _
                      ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim dFilter As FilterArguments = GetDeleteFilterArguments()
    dFilter.FacilityId("="c) = value
    Return DeleteRecordsByFilterArguments(dFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
    ' A separate instance does the reopen and the save, so this object's current row is left
    ' untouched.
    Dim datObject As New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
    Dim oResult As IMethodResult = datObject.OpenRecord(value)
    If oResult.Result <> IMethodResult.MethodResultStatus.OK Then
      Throw New InvalidOperationException(oResult.ErrorMessage)
    End If
    ' The recorded date is moved back one minute before being passed on. Example: a DeletedDate of
    ' T gives T minus one minute to ReActivateChildRecords.
    Dim originalDeletedDate As Date = datObject.DeletedDate.AddMinutes(-1.0R)
    ' Assigning EmptyDateValue through the property also clears RecordIsDeleted on that instance
    ' before SaveRecord writes it.
    datObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    oResult = datObject.SaveRecord()
    If oResult.Result <> IMethodResult.MethodResultStatus.OK Then
      Throw New InvalidOperationException(oResult.ErrorMessage)
    End If
    ' Reached only after the parent save succeeded. Here ReActivateChildRecords has an empty body.
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

  End Sub

#End Region

#Region " List Records "

  Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of GardeLinApiConnectionFacility)
    Dim dReturn As New List(Of GardeLinApiConnectionFacility)
    ' Selects the same columns as GetOpenRecordSelect so that OpenRecordByDataRow can load each
    ' row. sWhere starts empty and filterArgs is handed to CreateCommand with it.
    Dim sSql As String = "SELECT  GardeLinApiConnectionFacilityId, GardeLinApiConnectionId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
    Dim sWhere As String = String.Empty
    Dim dt As DataTable
    Using dCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCommand)
    End Using
    Dim datObject As GardeLinApiConnectionFacility
    For Each dr As DataRow In dt.Rows
      ' Each row becomes its own object that shares mSysArgs and mDbTransaction, so later saves on
      ' these objects use the same transaction.
      datObject = New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
      datObject.OpenRecordByDataRow(dr)
      dReturn.Add(datObject)
    Next
    Return dReturn
  End Function

  Public Function GardeLinApiConnectionFacilitys() As IQueryable(Of GardeLinApiConnectionFacility)
    Return GardeLinApiConnectionFacilitys(New FilterArguments)
  End Function

  Private Function GardeLinApiConnectionFacilitys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of GardeLinApiConnectionFacility)
    Dim dReturn As New List(Of GardeLinApiConnectionFacility)
    Dim sSql As String = "SELECT  GardeLinApiConnectionFacilityId, GardeLinApiConnectionId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
    Dim sWhere As String = String.Empty
    Dim dt As DataTable
    Using dCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCommand)
    End Using
    Dim datObject As GardeLinApiConnectionFacility
    For Each dr As DataRow In dt.Rows
      datObject = New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
      datObject.OpenRecordByDataRow(dr)
      dReturn.Add(datObject)
    Next
    ' AsQueryable over an in-memory array means any further LINQ operators run in memory, not as
    ' SQL.
    Return dReturn.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim sSql As String
        Dim sOrderBy As String
        Dim sAppend As String
        ' In VB a Nothing string equals "", so a filter with no OptionalStringArgument also takes
        ' this branch; any other value throws NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sSql = LIST_SQL
            sOrderBy = LIST_SQL_ORDER_BY
            sAppend = ""
          Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Here the WHERE text is built from filterArgs directly, unlike the object lists above,
        ' which pass an empty sWhere.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using dCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sAppend)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCommand)
        End Using
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim sSql As String
    Dim sOrderBy As String
    Dim sAppend As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sAppend = ""
        sOrderBy = ""
        ' The LEFT OUTER JOIN keeps links whose connection row is missing, and those links show a
        ' null URL.
        sSql = "SELECT  [dbo].[GardeLinApiConnectionFacility].GardeLinApiConnectionFacilityId As [ID], [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionFacility]  LEFT OUTER JOIN [dbo].[GardeLinApiConnection] ON [dbo].[GardeLinApiConnectionFacility].GardeLinApiConnectionId = [dbo].[GardeLinApiConnection].GardeLinApiConnectionId"
        ' Entries are ordered by the connection URL, which is the displayed text.
        sOrderBy = " ORDER BY dbo.GardeLinApiConnection.GardeLinApiUrl ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sAppend)
  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' An empty array is handed to GetMappedFieldNames, and its result names the columns that
    ' IsRecordUniqueInDataTable compares.
    Dim sColumnNames(-1) As String
    sColumnNames = GetMappedFieldNames(sColumnNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sColumnNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    Dim sOrderBy As String = String.Empty
    ' No ORDER BY text is supplied on this path.
    Return FetchList(filterArgs, sOrderBy)
  End Function


  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim sSql As String
    Dim sAppend As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The INNER JOINs drop any link whose connection or facility row is missing, unlike the
        ' combo list's LEFT OUTER JOIN.
        sSql = "SELECT [dbo].[GardeLinApiConnectionFacility].GardeLinApiConnectionFacilityId AS [ID], dbo.GardeLinApiConnection.GardeLinApiConnectionId, dbo.GardeLinApiConnection.GardeLinApiUrl AS [GardeLin Api Connection], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], [dbo].[GardeLinApiConnectionFacility].DeletedDate AS [Deleted Date], [dbo].[GardeLinApiConnectionFacility].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[GardeLinApiConnectionFacility]  INNER JOIN dbo.GardeLinApiConnection ON [dbo].[GardeLinApiConnectionFacility].[GardeLinApiConnectionId] = dbo.GardeLinApiConnection.[GardeLinApiConnectionId] INNER JOIN dbo.Facility ON [dbo].[GardeLinApiConnectionFacility].[FacilityId] = dbo.Facility.[FacilityId]"
        sAppend = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sSql, sWhere, orderBySql, sAppend)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        ' Locally no fetch name is supported, so every call throws NotImplementedException naming
        ' the fetch and the type.
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        ' Locally every method name fails: errmsg is set and False is returned.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CEI, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.CONTROLLER
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        ' Follows the same local rule as the string overload: every fetchName returns False with
        ' errMsg set.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

#End Region

#Region " Create list of Class Objects "

  Public Function ListAsGardeLinApiConnectionFacilitys() As List(Of GardeLinApiConnectionFacility)
    ' Passes Nothing as the filter, so CreateCommand receives no filter arguments.
    Return ListAsGardeLinApiConnectionFacilitys(Nothing)
  End Function

  Private Function ListAsGardeLinApiConnectionFacilitys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of GardeLinApiConnectionFacility)
    Dim dReturn As New List(Of GardeLinApiConnectionFacility)
    Dim sSql As String = "SELECT  GardeLinApiConnectionFacilityId, GardeLinApiConnectionId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
    Dim sWhere As String = String.Empty
    Dim dt As DataTable
    Using dCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCommand)
    End Using
    Dim datObject As GardeLinApiConnectionFacility
    For Each dr As DataRow In dt.Rows
      datObject = New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
      datObject.OpenRecordByDataRow(dr)
      dReturn.Add(datObject)
    Next
    Return dReturn
  End Function


  Public Function ListAsGardeLinApiConnectionFacilitysWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of GardeLinApiConnectionFacility)
    Dim dReturn As New List(Of GardeLinApiConnectionFacility)
    Dim dt As DataTable
    ' Rows come from FetchListWithProperties for the given property names, and each row is then
    ' loaded through OpenRecordByDataRow like the other list methods.
    dt = FetchListWithProperties(filterArgs, propertyList)

    Dim datObject As GardeLinApiConnectionFacility
    For Each dr As DataRow In dt.Rows
      datObject = New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
      datObject.OpenRecordByDataRow(dr)
      dReturn.Add(datObject)
    Next

    Return dReturn
  End Function

#End Region

#Region " List via Properties "

  Public Function GardeLinApiConnectionFacilitysByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GardeLinApiConnectionFacility)
    Dim dFilter As New FilterArguments
    With dFilter
      ' Combines an on-or-after DeletedDate condition with equality on the connection key.
      ' Example: value 5 and deletedDate d return links of connection 5 whose DeletedDate is d or
      ' later.
      .DeletedDate(">=") = deletedDate
      .GardeLinApiConnectionId("="c) = value
      Return GardeLinApiConnectionFacilitys(dFilter)
    End With
  End Function
  Public Function ListAsDataTableByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim dFilter As New FilterArguments()
    With dFilter
      ' Same conditions as GardeLinApiConnectionFacilitysByGardeLinApiConnectionId, returned as a
      ' DataTable through ListAsDataTable, so remote client types go through DalvaVanProvider.
      .DeletedDate(">=") = deletedDate
      .GardeLinApiConnectionId("="c) = value
      Return ListAsDataTable(dFilter)
    End With
  End Function

  Public Function ListAsGardeLinApiConnectionFacilitysByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GardeLinApiConnectionFacility)
    Dim dFilter As New FilterArguments()
    With dFilter
      .DeletedDate(">=") = deletedDate
      .GardeLinApiConnectionId("="c) = value
      Return ListAsGardeLinApiConnectionFacilitys(dFilter)
    End With
  End Function

  Public Function FetchListForComboControlByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim dFilter As New FilterArguments
    With dFilter
      .DeletedDate(">=") = deletedDate
      .GardeLinApiConnectionId("="c) = value
      Return FetchListForComboControl(dFilter)
    End With
  End Function

  Public Function GardeLinApiConnectionFacilitysByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GardeLinApiConnectionFacility)
    Dim dFilter As New FilterArguments
    With dFilter
      ' Same pattern as the connection-key lookups, keyed on FacilityId instead.
      .DeletedDate(">=") = deletedDate
      .FacilityId("="c) = value
      Return GardeLinApiConnectionFacilitys(dFilter)
    End With
  End Function
  Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim dFilter As New FilterArguments()
    With dFilter
      .DeletedDate(">=") = deletedDate
      .FacilityId("="c) = value
      Return ListAsDataTable(dFilter)
    End With
  End Function

  Public Function ListAsGardeLinApiConnectionFacilitysByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GardeLinApiConnectionFacility)
    Dim dFilter As New FilterArguments()
    With dFilter
      .DeletedDate(">=") = deletedDate
      .FacilityId("="c) = value
      Return ListAsGardeLinApiConnectionFacilitys(dFilter)
    End With
  End Function

  Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim dFilter As New FilterArguments
    With dFilter
      .DeletedDate(">=") = deletedDate
      .FacilityId("="c) = value
      Return FetchListForComboControl(dFilter)
    End With
  End Function

  Public Function GardeLinApiConnectionFacilitysByDeletedDate(ByVal value As DateTime) As IQueryable(Of GardeLinApiConnectionFacility)
    Dim dFilter As New FilterArguments
    With dFilter
      ' With no key condition, every link whose DeletedDate is on or after value matches.
      .DeletedDate(">=") = value
      Return GardeLinApiConnectionFacilitys(dFilter)
    End With
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim dFilter As New FilterArguments()
    With dFilter
      .DeletedDate(">=") = value
      Return ListAsDataTable(dFilter)
    End With
  End Function

  Public Function ListAsGardeLinApiConnectionFacilitysByDeletedDate(ByVal value As DateTime) As List(Of GardeLinApiConnectionFacility)
    Dim dFilter As New FilterArguments()
    With dFilter
      .DeletedDate(">=") = value
      Return ListAsGardeLinApiConnectionFacilitys(dFilter)
    End With
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim dFilter As New FilterArguments
    With dFilter
      .DeletedDate(">=") = value
      Return FetchListForComboControl(dFilter)
    End With
  End Function


#End Region

#Region "Record Count"

  Public Function RecordCountByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim dFilter As New FilterArguments
    With dFilter
      ' Counts rows rather than loading them, using the same conditions as the
      ' ByGardeLinApiConnectionId list methods.
      .DeletedDate(">=") = deletedDate
      .GardeLinApiConnectionId("="c) = value
      Return RecordCount(dFilter)
    End With
  End Function

  Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim dFilter As New FilterArguments
    With dFilter
      .DeletedDate(">=") = deletedDate
      .FacilityId("="c) = value
      Return RecordCount(dFilter)
    End With
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim dFilter As New FilterArguments
    With dFilter
      ' Counts every link whose DeletedDate is on or after value.
      .DeletedDate(">=") = value
      Return RecordCount(dFilter)
    End With
  End Function


#End Region

#Region " FilterArguments "

  Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

    Public Sub New()
      ' Every new filter starts with a default DeletedDate parameter added through the base
      ' helper. Methods in this class call ClearFilterParameters when they want only their own
      ' conditions.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    ''' <summary>
    ''' arithOperator defaults to "=". Callers in this class pass '='c, which VB converts to the
    ''' same string.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Each getter reads back the value set for its column and passes 0, Date.MinValue or
        ' Nothing as the default argument.
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinApiConnectionFacilityId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "GardeLinApiConnectionFacilityId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property GardeLinApiConnectionId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Sets a from-to condition on DeletedDate through SetDateRange instead of a single operator.
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        ' Used by IsTimeStampCurrent to compare the stored stamp as DbType.Binary.
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

#End Region

#Region " FileNames "

  Public Class FieldNames

#Region " Old-Style Constant field enames"

    ''' <summary>
    ''' Id and GardeLinApiConnectionFacilityId are the same column under two names.
    ''' </summary>
    Public Const Id As String = "GardeLinApiConnectionFacilityId"
    Public Const GardeLinApiConnectionFacilityId As String = "GardeLinApiConnectionFacilityId"
    Public Const GardeLinApiConnectionId As String = "GardeLinApiConnectionId"
    Public Const FacilityId As String = "FacilityId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Holds the same text as GetOpenRecordSelect once TABLE_NAME is expanded, so both must change
    ''' together.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  GardeLinApiConnectionFacilityId, GardeLinApiConnectionId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionFacility]"
#End Region

    Public Shared Function ToArray() As String()
      ' The order matches the SELECT column lists used across the class, and InitDataRow and
      ' GetFieldNames depend on it.
      Return New String() {GardeLinApiConnectionFacilityId, _
                           GardeLinApiConnectionId, _
                           FacilityId, _
                           DeletedDate, _
                           CreatedDateTime, _
                           ConcurTimeStamp}
    End Function

  End Class

#End Region

#Region " List SQL "

  ''' <summary>
  ''' The connection id is aliased to a display caption, and ListAsDataTable pairs this SQL with
  ''' LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT GardeLinApiConnectionFacilityId, GardeLinApiConnectionId As [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionFacility]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinApiConnectionId"

#End Region

#Region " Properties "

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      ' PrimaryKeyFieldName and ValueMember both name the identity column, so bound lists yield
      ' link ids.
      Return "GardeLinApiConnectionFacilityId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "GardeLinApiConnectionFacilityId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return ""
    End Get
  End Property

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

#Region "ID Property"

  Public Overrides Property ID() As Object
    Get
      ' Returns 0 for DBNull, so the rule that 0 means new, used by RecordData and OpenRecord,
      ' also covers an unset key.
      If IsDBNull(mDataRow("GardeLinApiConnectionFacilityId")) Then  'Hides DBNullExceptions if unset
        Return 0
      Else
        Return mDataRow("GardeLinApiConnectionFacilityId")
      End If
    End Get
    Set(ByVal Value As Object)
      ' Nothing and DBNull both store DBNull, which the getter then reports as 0.
      If (Value Is Nothing) OrElse IsDBNull(Value) = True Then
        mDataRow("GardeLinApiConnectionFacilityId") = DBNull.Value
      Else
        mDataRow("GardeLinApiConnectionFacilityId") = Value
      End If
    End Set
  End Property

#End Region

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' Built from GardeLinApiConnectionId only, so two links to the same connection but different
  ''' facilities share the same description and ToString.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sDescription As New System.Text.StringBuilder
      If sDescription.Length > 0 Then sDescription.Append(", ")
      sDescription.Append(GardeLinApiConnectionId.ToString)
      Return sDescription.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property


#End Region

#Region " Save CheckedListData "

  ''' <summary>
  ''' Replaces a connection's whole facility set: every link for gardeLinApiConnectionId is
  ''' deleted, then one row per id is bulk inserted. An empty list leaves the connection with no
  ''' facilities, and duplicates in facilityIds are not removed here. Any failure throws through
  ''' ThrowIfError, so the caller must roll back dbTrans to keep the old set.
  ''' </summary>
  Public Shared Function SetItems(sysArgs As Torvovia.Interfaces.ISystemArguments, dbTrans As System.Data.Common.DbTransaction, gardeLinApiConnectionId As Integer, facilityIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult
    ' One object is reused throughout: it runs the bulk delete, is registered with the helper, and
    ' is then refilled for each id.
    Dim datObject As New GardeLinApiConnectionFacility(sysArgs, dbTrans)
    With datObject
      ' ThrowIfError turns a failed delete into an exception before any insert is queued.
      .BulkDeleteRecordsByFilterArguments(New FilterArguments With {.GardeLinApiConnectionId = gardeLinApiConnectionId}, True).ThrowIfError()
      ' With EnableObjectEvents set to False, the helper performs its inserts without object
      ' events.
      Dim insertHelper As New BulkInsertHelper(.SysArgs, .DbTransaction, New BulkInsertHelper.Options With {.EnableObjectEvents = False})
      insertHelper.Add(datObject)
      For Each itemId As Integer In facilityIds
        With datObject
          ' AddNew gives datObject a fresh row on each pass before its keys are set and it is
          ' handed to AddRow.
          .AddNew()
          .GardeLinApiConnectionId = gardeLinApiConnectionId
          .FacilityId = itemId
        End With
        insertHelper.AddRow(datObject, True).ThrowIfError()
      Next
      ' Rows are written only here, after every AddRow call has succeeded.
      insertHelper.PerformBulkInsert().ThrowIfError()
    End With
    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
  End Function

  Public Shared Function GetItemIds(sysArgs As Torvovia.Interfaces.ISystemArguments, dbTrans As System.Data.Common.DbTransaction, gardeLinApiConnectionId As Integer) As IEnumerable(Of Integer)
    Dim itemFilter As New FilterArguments With {.GardeLinApiConnectionId = gardeLinApiConnectionId}
    ' Distinct collapses duplicate facility ids, so a connection linked twice to one facility
    ' yields that id once.
    Return RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New GardeLinApiConnectionFacility(sysArgs, dbTrans)).Select(Of GardeLinApiConnectionFacility)(New String() {"FacilityId"}).ExecuteToList(Of Integer)(-1, itemFilter, True).Distinct
  End Function

  Public Shared Function GetItems(sysArgs As Torvovia.Interfaces.ISystemArguments, dbTrans As System.Data.Common.DbTransaction, gardeLinApiConnectionId As Integer) As IEnumerable(Of Facility)
    ' A zero or negative id returns an empty array without any query.
    If gardeLinApiConnectionId <= 0 Then Return New Facility() {}
    Dim itemIds As IEnumerable(Of Integer) = GetItemIds(sysArgs, dbTrans, gardeLinApiConnectionId)
    Dim itemsList As New List(Of Facility)
    ' InBatches(1000) splits the ids so that each FetchListWithProperties query gets at most 1000
    ' FacilityIds. Example: 2500 ids run three queries of 1000, 1000 and 500.
    For Each idBatch In itemIds.InBatches(1000)
      Dim dt As DataTable = New Facility(sysArgs, dbTrans).FetchListWithProperties(New Facility.FilterArguments With {.FacilityIds = idBatch.ToList}, Facility.FieldNames.ToArray)
      For Each dr As DataRow In dt.Rows
        Dim itemObject As New Facility(sysArgs, dbTrans)
        itemObject.OpenRecordByDataRow(dr)
        ' Only rows that load with a positive ID are kept.
        If CInt(itemObject.ID) > 0 Then itemsList.Add(itemObject)
      Next
    Next
    Return itemsList.AsEnumerable
  End Function

#End Region

End Class
