' Maps one row of the PackagingLocation table, with a code, a description, a facility id, a
' soft-delete date and a concurrency timestamp, onto a business object held in a single DataRow.
' Reads go through FilterArguments, which is turned into SQL WHERE clauses and then into
' DataTables or lists of objects. SaveRecord validates the row in memory and then against the
' database before it runs a parameterised INSERT or an UPDATE keyed on OldId and the stored
' timestamp. DeleteRecord and ReActivateRecord also handle the PackagingMaterialInventory
' children. When the client type is DataService or WebService, most operations skip local SQL and
' go to mSysArgs.DalvaVanProvider.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient

Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.Runtime.Serialization

<DataContract>
Public Class PackagingLocation
  Inherits BaseBusinessClass

  ''' <summary>
  ''' Holds the same text as the description column name. It is used as the DataTable column name in
  ''' mDataTableInit, as the DisplayMember, and as a case label in GetPropertysFieldName.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PackagingLocationDescription"
  Public Const ClassNameToText As String = "Packaging Location"
  Public Const TABLE_NAME As String = "[dbo].[PackagingLocation]"

  ''' <summary>
  ''' When True, FetchListForComboControl also returns the row with PackagingLocationId -1, but only
  ''' when a WHERE clause was built.
  ''' </summary>
  Private _IncludeNaInFetchListForCombo As Boolean
  ''' <summary>
  ''' Caches the related Facility for the Facility property. It is reloaded whenever its ID no
  ''' longer matches FacilityId.
  ''' </summary>
  Private _facility As Facility
  ''' <summary>
  ''' When True, SaveRecord skips the database code/facility uniqueness count, but only while the
  ''' record is new. The concurrency check still runs.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Column aliases here become the DataTable headers that ListAsDataTable returns.
  ''' LIST_SQL_ORDER_BY is appended separately so a WHERE clause can sit between the two.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PackagingLocationId, PackagingLocationCode As [Packaging Location Code], PackagingLocationDescription As [Packaging Location Description] FROM [dbo].[PackagingLocation]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingLocationDescription"

  ''' <summary>
  ''' Builds typed filter conditions on PackagingLocation columns. Each property takes an optional
  ''' comparison operator, so filterArgs.Id("&lt;&gt;") = 5 adds the condition PackagingLocationId
  ''' &lt;&gt; 5 instead of an equality.
  ''' </summary>
  Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Every new filter starts with a default DeletedDate parameter. Callers that only want their
    ''' own conditions call ClearFilterParameters before setting values.
    ''' </summary>
    Public Sub New()
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, PackagingLocation.FieldNames.DeletedDate)
    End Sub
    
    ''' <summary>
    ''' The getter returns 0 when no Id filter has been set. The setter records the value as Int32
    ''' with the given operator, "=" by default.
    ''' </summary>
    Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, PackagingLocation.FieldNames.PackagingLocationId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.PackagingLocationId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [PackagingLocationCode](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, PackagingLocation.FieldNames.PackagingLocationCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.PackagingLocationCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property [PackagingLocationDescription](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, PackagingLocation.FieldNames.PackagingLocationDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.PackagingLocationDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property [FacilityId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, PackagingLocation.FieldNames.FacilityId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.FacilityId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' An unset DeletedDate filter reads back as Nothing, which is DateTime.MinValue.
    ''' </summary>
    Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, PackagingLocation.FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal value As DateTime)
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Adds a from/to date range on DeletedDate instead of a single comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      Me.SetDateRange(TABLE_NAME, PackagingLocation.FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, PackagingLocation.FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal value As DateTime)
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      Me.SetDateRange(TABLE_NAME, PackagingLocation.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Compared as binary. IsTimeStampCurrent uses this together with Id to see whether the stored
    ''' row still carries the timestamp held in memory.
    ''' </summary>
    Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, PackagingLocation.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        Me.SetFilter(TABLE_NAME, PackagingLocation.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Both Id and PackagingLocationId name the primary key column. The order of ToArray matches the
  ''' column order in OpenRecordSelect.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "PackagingLocationId"

    Public Const PackagingLocationId As String = "PackagingLocationId"
    Public Const PackagingLocationCode As String = "PackagingLocationCode"
    Public Const PackagingLocationDescription As String = "PackagingLocationDescription"
    Public Const FacilityId As String = "FacilityId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Const OpenRecordSelect As String = _
    "SELECT  PackagingLocationId, PackagingLocationCode, PackagingLocationDescription, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingLocation]"

    ''' <summary>
    ''' Gives the column list that InitDataRow and GetFieldNames use to copy and describe a row.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {PackagingLocationId, PackagingLocationCode, PackagingLocationDescription, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function

  End Class

  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New PackagingLocation.FilterArguments
  End Function

  ''' <summary>
  ''' Turns a property named in a filter expression into its database column. Only the listed
  ''' members are accepted, and any other member name throws NotSupportedException. The description
  ''' property matches through DISPLAY_FIELDNAME, which is also the column name.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return PackagingLocation.FieldNames.Id
      Case "PackagingLocationCode" : Return PackagingLocation.FieldNames.PackagingLocationCode
      Case Is = PackagingLocation.DISPLAY_FIELDNAME : Return PackagingLocation.DISPLAY_FIELDNAME
      Case "FacilityId" : Return PackagingLocation.FieldNames.FacilityId
      Case "DeletedDate" : Return PackagingLocation.FieldNames.DeletedDate
      Case "CreatedDateTime" : Return PackagingLocation.FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : Return PackagingLocation.FieldNames.ConcurTimeStamp
      Case Else : Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
    End Select
  End Function

  Property IncludeNaInFetchListForCombo() As Boolean
    Get
      Return _IncludeNaInFetchListForCombo
    End Get
    Set(ByVal value As Boolean)
      _IncludeNaInFetchListForCombo = value
    End Set
  End Property

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Gives the same text as UniqueDescription, so calling ToString may load the related Facility
  ''' record.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Builds "code, facility description". For code "A1" this gives "A1, " followed by the
  ''' Facility's UniqueDescription. Reading Facility may open the facility record or throw if that
  ''' fails.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim s As New System.Text.StringBuilder()
      If s.Length > 0 Then
        s.Append(", ")
      End If
      s.Append(PackagingLocationCode)
      If s.Length > 0 Then
        s.Append(", ")
      End If
      s.Append(Facility.UniqueDescription)

      Return s.ToString
    End Get
  End Property

  ''' <summary>
  ''' Lookups by code use the code column, while combo controls bind ID to the key column and show
  ''' the description column.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return FieldNames.PackagingLocationCode
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return FieldNames.PackagingLocationId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.PackagingLocationId
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return PackagingLocation.DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return PackagingLocation.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated()
    End Get
  End Property

  ''' <summary>
  ''' A DBNull key reads as 0, the value that OpenRecord, DeleteRecord and the RecordData setter
  ''' treat as "no record". Setting Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull((Me.mDataRow.Item(FieldNames.PackagingLocationId))) Then
        Return 0
      Else
        Return (Me.mDataRow.Item(FieldNames.PackagingLocationId))
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        Me.mDataRow.Item(FieldNames.PackagingLocationId) = System.DBNull.Value
      Else
        Me.mDataRow.Item(FieldNames.PackagingLocationId) = Value
      End If
    End Set
  End Property


    ''' <summary>
    ''' The setter trims the value before storing it, so " A1 " is saved as "A1". Uniqueness checks
    ''' and lookups then compare the trimmed code.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingLocationCode)>
    <StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property PackagingLocationCode() As String
      Get
          Return CType((Me.mDataRow.Item(FieldNames.PackagingLocationCode)),String)
      End Get
      Set(ByVal Value As String)
          Me.mDataRow.Item(FieldNames.PackagingLocationCode) = Trim(Value)
      End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingLocationDescription)>
    <StringLength(100)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property PackagingLocationDescription() As String
      Get
          Return CType((Me.mDataRow.Item(FieldNames.PackagingLocationDescription)),String)
      End Get
      Set(ByVal Value As String)
          Me.mDataRow.Item(FieldNames.PackagingLocationDescription) = Trim(Value)
      End Set
    End Property

    ''' <summary>
    ''' Defaults to -1 in a fresh row (see mDataTableInit). The Facility property treats -1 as "no
    ''' facility chosen yet".
    ''' </summary>
    <DisplayName("Facility")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FacilityId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property FacilityId() As Integer
      Get
          Return CType((Me.mDataRow.Item(FieldNames.FacilityId)),Integer)
      End Get
      Set(ByVal Value As Integer)
          Me.mDataRow.Item(FieldNames.FacilityId) = Value
      End Set
    End Property

    ''' <summary>
    ''' Lazily creates a Facility on this instance's system arguments and transaction. It reopens
    ''' the Facility only when the Facility's ID differs from FacilityId. For example, with
    ''' FacilityId 7 and a cached facility with ID 3, record 7 is opened. With FacilityId -1 the
    ''' facility is reset to a blank new one. If the open fails, the cache is cleared and an
    ''' ApplicationException carries the error text.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
      Get
        If _facility Is Nothing Then
          _facility = New Facility(MyBase.mSysArgs, MyBase.mDbTransaction)
          _facility.AddNew()
        End If

        With _facility
          If CType(.ID, Integer) <> FacilityId Then
            If FacilityId = -1 Then
              .AddNew()
            Else
              Dim m As IMethodResult = .OpenRecord(FacilityId)
              If (m.Result <> IMethodResult.MethodResultStatus.Success) Then
                _facility = Nothing
                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
              End If
            End If
          End If
        End With

        Return _facility
      End Get
    End Property

    ''' <summary>
    ''' Setting Nothing stores EmptyDateValue. RecordIsDeleted is True for any value other than
    ''' EmptyDateValue, so assigning a real date marks the record deleted in memory before any save.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
      Get
          Return CType((Me.mDataRow.Item(FieldNames.DeletedDate)),DateTime)
      End Get
      Set(ByVal Value As DateTime)
          If Value = Nothing Then
              Value = EmptyDateValue
          End If
          RecordIsDeleted = (Value <> EmptyDateValue)
            
          Me.mDataRow.Item(FieldNames.DeletedDate) = Value
      End Set
    End Property

    ''' <summary>
    ''' A row with no creation time, such as a fresh table row before AddNew, reads as Nothing
    ''' (DateTime.MinValue) instead of throwing on DBNull.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
      Get
        If IsDBNull((Me.mDataRow.Item(FieldNames.CreatedDateTime))) Then
          Return Nothing
        Else
          Return CType((Me.mDataRow.Item(FieldNames.CreatedDateTime)), DateTime)
        End If
      End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
      Get
        If IsDBNull((Me.mDataRow.Item(FieldNames.ConcurTimeStamp))) Then
          Return Nothing
        Else
          Return CType((Me.mDataRow.Item(FieldNames.ConcurTimeStamp)), Byte())
        End If
      End Get
      Set(ByVal Value As Byte())
          Me.mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
      End Set
    End Property

    ''' <summary>
    ''' Runs a new query on each read, using this record's ID and its CreatedDateTime as the date
    ''' argument. Nothing is cached.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialInventorys() As List(Of PackagingMaterialInventory)
      Get
        Dim c As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
        Return c.ListAsPackagingMaterialInventorysByPackagingLocationId(CType(ID, Integer), CreatedDateTime)
      End Get
    End Property


  ''' <summary>
  ''' Starts a blank record: the row takes the column defaults from mDataTableInit, OldId 0 makes
  ''' the next save an INSERT, and DeletedDate is set to EmptyDateValue so the record counts as
  ''' active. CreatedDateTime is set in memory only, because the INSERT statement does not write
  ''' that column.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0

    RecordIsDeleted = False
    mDataRow = CreateDataRow()

    mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
    mDataRow.Item(FieldNames.DeletedDate) = EmptyDateValue
  End Sub

  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
      mDataRow.Item(FieldNames.PackagingLocationId) = 0 
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull means "does not exist" without a query. Any other value is converted to Integer and
  ''' checked by Id on a cleared filter.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New PackagingLocation.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CType(value, Integer)
      End With
      Return Me.RecordExists(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' Takes a blank row from a fresh instance's table so that the column defaults apply, then fills
  ''' the target row over the FieldNames.ToArray columns.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim appDataRow As DataRow = New PackagingLocation(MyBase.mSysArgs, mDbTransaction).mDataTable.NewRow
    Me.InitDataRow(dataRow, appDataRow, FieldNames.ToArray)
  End Sub

  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' A key of 0, or Nothing (which CType turns into 0), fails at once without touching the
  ''' database. Any other value opens by Id on a cleared filter.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CType(value, Integer) = 0 Then
      Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New PackagingLocation.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CType(value, Integer)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by the code and facility pair, the same pair that ValidateRecordUsingDatabase and
  ''' FetchListTestUnique treat as unique.
  ''' </summary>
  Public Function OpenRecordByPackagingLocationCodeFacilityId(ByVal packagingLocationCode As String, ByVal facilityId As Integer) As IMethodResult
    Dim filterArgs As New PackagingLocation.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PackagingLocationCode = packagingLocationCode
      .FacilityId = facilityId
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function RecordExistsForPackagingLocationCodeFacilityId(ByVal packagingLocationCode As String, ByVal facilityId As Integer) As Boolean
    Dim filterArgs As New PackagingLocation.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PackagingLocationCode = packagingLocationCode
      .FacilityId = facilityId
    End With
    Return Me.RecordExists(filterArgs)
  End Function
  
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Remote client types hand the whole save to the provider and only broadcast on success. Locally
  ''' the order is: validate, skip if there are no changes, run the INSERT or UPDATE, read back the
  ''' key and timestamp, audit, accept changes, broadcast, then move OldId to the saved ID.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim retValue As IMethodResult
    Dim myChangeAction As IObjectEvents.zalbeRexAction

    retValue = New MethodResult()
    If mbIsNew Then
      myChangeAction = IObjectEvents.zalbeRexAction.Added
    Else
      myChangeAction = IObjectEvents.zalbeRexAction.Changed
    End If

    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      Dim m As New MethodResult
      If mSysArgs.DalvaVanProvider.SaveRecordData(Me, m.ErrorMessage) Then
        If broadCastEvents Then
          Broadcast(myChangeAction, ID)
        End If
        m.Result = IMethodResult.MethodResultStatus.Success
      Else
        m.Result = IMethodResult.MethodResultStatus.Error
      End If
      Return m
    End If

    ' Presave validation
    ReOpenRequired = False
    ' Field checks and database checks add to one list. Any entry returns a MethodResult that
    ' carries all the errors, and no SQL is run.
    Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
    Me.ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    Else
      If Not HasChanges Then
        '20070525 - Just in case we have manipulated the DataTable/DataRow objects directly
        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
      End If

      Try
          Dim myDbCommand As System.Data.Common.DbCommand
          ' The command is chosen from mbIsNew, and mbIsNew is also passed as the insert flag, so
          ' the SQL and the parameter directions always agree.
          myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Lets insert and update this record
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
              ' Zero affected rows means the UPDATE's timestamp condition matched nothing, so
              ' another save got there first. The caller gets RecordChanged and ReOpenRequired
              ' tells it to reload before retrying.
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
          Else
              If mbIsNew Then
                  ' New rows learn their identity from the ReturnId output that SCOPE_IDENTITY()
                  ' fills in the INSERT batch.
                  mDataRow(FieldNames.PackagingLocationId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
              End If

              If FieldNames.ConcurTimeStamp.Length > 0 Then
                  ' The refreshed timestamp must be stored before the next save, or the next
                  ' UPDATE's WHERE clause would compare against a stale value.
                  mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
              End If

              ' The audit runs before AcceptChanges, while the row still holds its pending
              ' changes.
              SaveRecordAudit(myChangeAction)
              mDataRow.AcceptChanges()
              If broadCastEvents Then
                  Broadcast(myChangeAction, ID)
              End If
              ' From here on, CreateUpdateDbCommand and IsTimeStampCurrent key on the saved ID.
              OldId = ID
              mbIsNew = False

              retValue.Result = IMethodResult.MethodResultStatus.Success
          End If
      Catch ex As Exception
        ' Any exception, including database errors, becomes a failed MethodResult instead of
        ' propagating. The row keeps its unsaved state.
        retValue = New Torvovia.Core.MethodResult("Error Saving Packaging Location", ex)
      End Try
      Return retValue
    End If
  End Function

  ''' <summary>
  ''' Remote clients delegate to the provider. Locally, checked values add a new record through
  ''' AddNew and SaveRecord(False) when RecordExists finds nothing, and unchecked values delete by
  ''' Id with EnforceDelete set. The first failing save or delete is returned at once, leaving the
  ''' remaining items unprocessed.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      Dim m As New MethodResult
      If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, m.ErrorMessage) Then
        m.Result = IMethodResult.MethodResultStatus.Success
      Else
        m.Result = IMethodResult.MethodResultStatus.Error
      End If
      Return m
    End If

    Dim value As Integer = CType(parentId, Integer)
    ' *****************************************************
    ' Add any NEW checked items to the database
    ' *****************************************************
    Dim propValue As Integer
    Dim filterArgs As PackagingLocation.FilterArguments = New PackagingLocation.FilterArguments()
    With filterArgs
      For i As Integer = 0 To checkedValues.Length - 1
        propValue = CType(checkedValues(i), Integer)

        .ClearFilterParameters()
        If Not RecordExists(filterArgs) Then
          Me.AddNew()
          Dim mTemp As IMethodResult = SaveRecord(False)
          If mTemp.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mTemp
          End If
        End If
      Next

      ' *****************************************************
      ' Delete any UNCHECKED items from the database
      ' *****************************************************
      For i As Integer = 0 To unCheckedValues.Length - 1
        propValue = CType(unCheckedValues(i), Integer)
        .ClearFilterParameters()
        .Id = propValue
        If RecordExists(filterArgs) Then
          ' EnforceDelete makes DeleteRecord go ahead even for a record whose DeletedDate is
          ' already in the past.
          EnforceDelete = True
          Dim mTemp As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
          If mTemp.Result <> IMethodResult.MethodResultStatus.Success Then
              Return mTemp
          End If
        End If
      Next

    End With

    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  ''' <summary>
  ''' bIsInsert only sets the parameter directions, while mbIsNew picks the INSERT or UPDATE text.
  ''' SaveRecord passes mbIsNew for both.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As System.Data.Common.DbCommand
    If mbIsNew Then
      myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
      myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim SQLStmt As New System.Text.StringBuilder
    SQLStmt.Append("INSERT INTO [dbo].[PackagingLocation](")
    SQLStmt.Append(FieldNames.PackagingLocationCode)
    SQLStmt.Append(", " & FieldNames.PackagingLocationDescription)
    SQLStmt.Append(", " & FieldNames.FacilityId)
    SQLStmt.Append(", " & FieldNames.DeletedDate)
    SQLStmt.Append(") VALUES(")
    SQLStmt.Append(" @" & FieldNames.PackagingLocationCode)
    SQLStmt.Append(", @" & FieldNames.PackagingLocationDescription)
    SQLStmt.Append(", @" & FieldNames.FacilityId)
    SQLStmt.Append(", @" & FieldNames.DeletedDate)
    ' The same batch reads back the new identity and the timestamp the database gave the inserted
    ' row, through the @ReturnId and @ConcurTimeStamp outputs.
    SQLStmt.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingLocation] WHERE PackagingLocationId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(SQLStmt.ToString())
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim SQLStmt As New System.Text.StringBuilder
    SQLStmt.Append("UPDATE [dbo].[PackagingLocation] SET ")
    SQLStmt.Append(Me.SaveRecordUpdateSQLGet())
    ' The row is matched on OldId and the timestamp held in memory. If another user saved in
    ' between, the timestamps differ, no row is updated, and SaveRecord reports RecordChanged. The
    ' trailing SELECT returns the new timestamp.
    SQLStmt.Append(" WHERE PackagingLocationId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    SQLStmt.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingLocation] WHERE PackagingLocationId=@WhereId")

    Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(SQLStmt.ToString())
    ' WhereId is the key the record was loaded or last saved with, not the current ID value.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

    Return myDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "PackagingLocationCode", DbType.String, PackagingLocationCode)
    myDb.AddInParameter(myDbCommand, "PackagingLocationDescription", DbType.String, PackagingLocationDescription)
    myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    
    ' The timestamp parameter is added directly on the SqlCommand, so this code assumes a SQL
    ' Server command. Inserts only receive it, while updates send the current value and receive
    ' the new one.
    Dim concurTimeStampParam As SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      concurTimeStampParam.Direction = ParameterDirection.Output
    Else
      concurTimeStampParam.Direction = ParameterDirection.InputOutput
      concurTimeStampParam.Value = ConcurTimeStamp
    End If

    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Fails on an empty code, an empty description or a FacilityId of 0. All failures are collected,
  ''' not just the first.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(PackagingLocationCode) Then
      errors.Add(New ValidateRecordResult(FieldNames.PackagingLocationCode, "Code must be specified."))
    End If

    If String.IsNullOrEmpty(PackagingLocationDescription) Then
      errors.Add(New ValidateRecordResult(FieldNames.PackagingLocationDescription, "Description must be specified."))
    End If

    If FacilityId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))
    End If

    Return errors
  End Function

  ''' <summary>
  ''' Counts other rows with the same code and facility. For code "A1", facility 4 and ID 12, the
  ''' count covers rows with A1/4 and an id other than 12. A new record has ID 0, so every matching
  ''' row counts. The filter is not cleared, so it keeps whatever the FilterArguments constructor
  ''' added.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    If Not (Me.SkipDbUniquesness And IsNew) Then
      Dim filterArgs As New PackagingLocation.FilterArguments
      filterArgs.PackagingLocationCode = PackagingLocationCode
      filterArgs.FacilityId = FacilityId
      filterArgs.Id("<>") = CType(ID, Integer)     'Other then this record

      Dim recordCount As Integer
      Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & PackagingLocation.FieldNames.PackagingLocationId & ") AS Tally FROM " & "[dbo].[PackagingLocation] ")
        recordCount = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
      End Using

      'Set an error message if the record already exists
      If recordCount > 0 Then
        errors.Add(New ValidateRecordResult(PackagingLocation.FieldNames.PackagingLocationId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If

    ' This runs even when the uniqueness check was skipped, so a stale timestamp is reported
    ' before any UPDATE is tried.
    If Not Me.IsTimeStampCurrent Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Compares the stored timestamp for OldId against the one held in memory. The length check on
  ''' the constant column name returns True only when no timestamp column is configured.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

    Dim filterArgs As New PackagingLocation.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id = CType(OldId, Integer)
      .ConcurTimeStamp = ConcurTimeStamp
    End With

    Return Me.IsTimeStampCurrent(filterArgs)
  End Function

  ''' <summary>
  ''' A key of 0 fails early. Locally the steps are: open the record, check that it may be deleted,
  ''' delete children, run the delete command, mark the record deleted, audit and broadcast. Each
  ''' failing step returns its own result.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where PackagingLocationId has not been specified.")
    End If

    Dim m As IMethodResult
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      m = New MethodResult
      If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, m.ErrorMessage) Then
        If broadCastEvents Then
          Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
        End If
        m.Result = IMethodResult.MethodResultStatus.Success
      Else
        m.Result = IMethodResult.MethodResultStatus.Error
      End If
      Return m
    End If

    Try
      ' -------------------------------------------------------------------------------------
      ' For any record(s) not "Record Deletion" validated, do not allow the delete operation
      ' -------------------------------------------------------------------------------------
      m = OpenRecord(value)
      ' A record whose DeletedDate is already earlier than the server date is treated as already
      ' removed and reported as success without deleting, unless EnforceDelete is set.
      If m.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
      End If

      If m.Result <> IMethodResult.MethodResultStatus.Success Then
        Return m
      End If

      ' Warnings are ignored here, so only blocking errors, such as linked inventory rows, stop
      ' the delete.
      m = DeleteRecordOK(value, True)
      If m.Result <> IMethodResult.MethodResultStatus.Success Then
        Return m
      End If

      m = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
      If m.Result <> IMethodResult.MethodResultStatus.Success Then
        Return m
      End If

      Dim filterArgs As New PackagingLocation.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CType(value, Integer)
      End With
      Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      End Using

      ' This flag is set only after the delete command has run, so the audit records a deletion.
      RecordIsDeleted = True  'Store if we are deleting this record for the Audit process below
      DeleteRecordAudit()
      If broadCastEvents Then
        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      ' Only a SqlException with this Number is reported through the foreign-key message.
      ' Every other exception gets the generic delete message.
      If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      End If
      Return New MethodResult("Error Deleting 'Packaging Location' Record: " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Remote clients ask the provider. Locally, any PackagingMaterialInventory rows still linked to
  ''' this location add a blocking error line. Errors return Fail. ignoreWarnings returns Success.
  ''' Warning text returns the Fail result. Otherwise the result is Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim errMessage As New MethodResult(IMethodResult.MethodResultStatus.Fail)
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errMessage.ErrorMessage, errMessage.WarningMessage, ignoreWarnings) Then
        errMessage.Result = IMethodResult.MethodResultStatus.Success
      Else
        errMessage.Result = IMethodResult.MethodResultStatus.Fail
      End If
      Return errMessage
    End If

    ' ******************************************************************************
    ' Always have a child ClassName for each major section otherwise multiple 
    ' ... messages can become intertwined.
    ' ******************************************************************************

    Dim myObjectName As String
    Dim totalRecords As Integer

    myObjectName = ClassNameAsWords
    Dim obj As PackagingMaterialInventory = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
    ' Counts linked inventory rows, passing DateTime.Now as the date argument. A count of 3
    ' produces the error text "... is currently assigned to 3 ... record(s), cannot delete".
    totalRecords = obj.RecordCountByPackagingLocationId(CType(value, Integer), DateTime.Now)
    If totalRecords > 0 Then
      errMessage.ErrorMessage &= myObjectName & " is currently assigned to " & totalRecords & " " & obj.ClassNameAsWords & " record(s), cannot delete" & Chr(13) & Chr(10)
    End If

    If Len(errMessage.ErrorMessage) > 0 Then        ' can not delete
      Return errMessage
    ElseIf ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    ElseIf Len(errMessage.WarningMessage) > 0 Then
      Return errMessage
    Else
      errMessage.Result = IMethodResult.MethodResultStatus.Success
      Return errMessage
    End If

  End Function

  Public Overloads Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New PackagingLocation(MyBase.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The filter carries only what the FilterArguments constructor adds, so the delete is limited by
  ''' that default condition.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New PackagingLocation.FilterArguments
    Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function


  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
         Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Packaging Location", ex)
    End Try
  End Function

  ''' <summary>
  ''' When EnforceDelete is set, the filter is cleared, so only the conditions the caller adds next
  ''' apply.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As PackagingLocation.FilterArguments
    Dim filterArgs As New PackagingLocation.FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  Public Overloads Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As PackagingLocation.FilterArguments = GetDeleteFilterArguments()
    filterArgs.FacilityId = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  

  ''' <summary>
  ''' Reopens the record on a separate instance, so this object's row is left as it was. It clears
  ''' DeletedDate, saves, and throws InvalidOperationException if the open or the save fails. It
  ''' then restores the children that were deleted at about the same time.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If FieldNames.DeletedDate.Length = 0 Then Return

    Dim [myClass] As New PackagingLocation(MyBase.mSysArgs, mDbTransaction)
    Dim result As IMethodResult = [myClass].OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(result.ErrorMessage)
    End If
    ' If the record was deleted at 10:30, children are matched from 10:29 on. Those removed in the
    ' same delete operation are caught even if their times differ slightly.
    Dim originalDeletedDate As DateTime = [myClass].DeletedDate.AddMinutes(-1)   'Back this off by a minute to ensure we get our record next time if need be
    [myClass].DeletedDate = EmptyDateValue
    result = [myClass].SaveRecord
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(result.ErrorMessage)
    End If

    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Lists inventory rows for this location using the given date as the DeletedDate lower bound,
  ''' then reactivates each one through its own ReActivateRecord.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    Dim c As PackagingMaterialInventory
    Dim list As New PackagingMaterialInventory(MyBase.mSysArgs, mDbTransaction)

    Dim valueAsInteger = CType(value, Integer)
    Dim listResults = list.ListAsPackagingMaterialInventorysByPackagingLocationId(valueAsInteger, originalDeletedDate)
    For Each c In listResults
      c.ReActivateRecord(c.ID)
    Next

  End Sub

  ''' <summary>
  ''' Loads every matching row into a DataTable, then wraps each row in its own PackagingLocation
  ''' that shares this instance's system arguments and transaction. No ORDER BY is applied.
  ''' </summary>
  Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PackagingLocation)
    Dim collList As New List(Of PackagingLocation)
    Dim myList As DataTable
    Dim obj As PackagingLocation
    Dim mainSelect As String = "SELECT  PackagingLocationId, PackagingLocationCode, PackagingLocationDescription, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingLocation]"
    Dim orderBySql As String = String.Empty

    Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mainSelect, orderBySql)
      myList = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim myRow As DataRow
    For Each myRow In myList.Rows
      obj = New PackagingLocation(MyBase.mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(myRow)
      collList.Add(obj)
    Next
    Return collList
  End Function
  Public Function PackagingLocations() As IQueryable(Of PackagingLocation)
    Return PackagingLocations(New PackagingLocation.FilterArguments)
  End Function
  ''' <summary>
  ''' All rows are fetched and turned into objects first. The IQueryable runs over an in-memory
  ''' array, so further LINQ filters run in memory, not in SQL.
  ''' </summary>
  Private Function PackagingLocations(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingLocation)
    Dim collList As New List(Of PackagingLocation)
    Dim myList As DataTable
    Dim obj As PackagingLocation
    Dim mainSelect As String = "SELECT  PackagingLocationId, PackagingLocationCode, PackagingLocationDescription, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingLocation]"
    Dim orderBySql As String = String.Empty

    Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mainSelect, orderBySql)
      myList = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim myRow As DataRow
    For Each myRow In myList.Rows
      obj = New PackagingLocation(MyBase.mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(myRow)
      collList.Add(obj)
    Next
    Return collList.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return Me.ListAsDataTable(New PackagingLocation.FilterArguments)
  End Function

  ''' <summary>
  ''' Only an empty OptionalStringArgument is supported, and any other value throws
  ''' NotImplementedException. The result uses the LIST_SQL headers, sorted by description.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End If

    Dim mainSelect As String
    Dim mainOrderBy As String
    Dim mainGroupBy As String
    Dim mainWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        mainSelect = LIST_SQL
        mainOrderBy = LIST_SQL_ORDER_BY
        mainGroupBy = ""
      Case Else
        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    mainWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mainSelect, mainWhere, mainOrderBy, mainGroupBy)
      Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return Me.FetchListForComboControl(New PackagingLocation.FilterArguments)
  End Function

  ''' <summary>
  ''' Returns ID, Code and Description sorted by code, then by description. Any other
  ''' OptionalStringArgument throws NotImplementedException.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim mainSelect, limitToRecentSql, mainWhere, mainOrderBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        limitToRecentSql = ""
        mainOrderBy = ""
        mainSelect = "SELECT  [dbo].[PackagingLocation].PackagingLocationId As [ID], [dbo].[PackagingLocation].PackagingLocationCode AS [Code], [dbo].[PackagingLocation].PackagingLocationDescription AS [Description] FROM [dbo].[PackagingLocation]"
        mainOrderBy = " ORDER BY [dbo].[PackagingLocation].PackagingLocationCode ASC, [dbo].[PackagingLocation].PackagingLocationDescription ASC"
      Case Else
        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    
    mainWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    ' The -1 row is appended with a plain OR and no added parentheses. SQL gives AND higher
    ' precedence, so that row is returned whatever the other conditions are. Nothing is added when
    ' there is no WHERE clause.
    If Me.IncludeNaInFetchListForCombo AndAlso Not String.IsNullOrEmpty(mainWhere) Then
      mainWhere &= " OR PackagingLocationId = -1"
    End If

    Return Me.FetchListForComboControl(filterArgs, mainSelect, mainWhere, mainOrderBy, limitToRecentSql)
  End Function

  ''' <summary>
  ''' Uniqueness within an already loaded table uses the same code and facility pair as
  ''' ValidateRecordUsingDatabase. The names are first mapped through GetMappedFieldNames.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim fieldNames() As String = {PackagingLocation.FieldNames.PackagingLocationCode, PackagingLocation.FieldNames.FacilityId}

    fieldNames = MyBase.GetMappedFieldNames(fieldNames)

    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return Me.FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter becomes a new default filter. The inner join drops locations whose FacilityId
  ''' has no Facility row. Adding Id("&gt;") = 0 also changes the caller's filter object and removes
  ''' the -1 row and any rows with non-positive keys.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then
      filterArgs = New PackagingLocation.FilterArguments
    End If

    Dim mainSelect, mainOrderBy, mainWhere As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        mainSelect = "SELECT [dbo].[PackagingLocation].PackagingLocationId AS [ID], [dbo].[PackagingLocation].PackagingLocationCode AS [Code], [dbo].[PackagingLocation].PackagingLocationDescription AS [Description], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], [dbo].[PackagingLocation].DeletedDate AS [Deleted Date], [dbo].[PackagingLocation].ConcurTimeStamp AS [Concur Time Stamp] " & _
                     "FROM [dbo].[PackagingLocation]  INNER JOIN dbo.Facility ON [dbo].[PackagingLocation].[FacilityId] = dbo.Facility.[FacilityId]"
        mainOrderBy = ""    'ORDER BY ... handled by caller
        DirectCast(filterArgs, PackagingLocation.FilterArguments).Id(">") = 0
      Case Else
        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    mainWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchList(filterArgs, mainSelect, mainWhere, orderBySql, mainOrderBy)
  End Function

  ''' <summary>
  ''' No local fetch names are defined. Locally every fetchName throws NotImplementedException, so
  ''' only the remote provider can serve data sets.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End If

    Select Case fetchName
      
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  ''' <summary>
  ''' No local methods are defined. Locally this always sets errmsg and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End If
    Select Case methodName
      
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.DataService OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebService Then
      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End If
    Select Case fetchName
      
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, so CreateCommand gets no filter conditions.
  ''' </summary>
  Public Function ListAsPackagingLocations() As List(Of PackagingLocation)
    Return ListAsPackagingLocations(Nothing)
  End Function
  Private Function ListAsPackagingLocations(ByVal filterArgs As IFilterArguments) As List(Of PackagingLocation)
    Dim collList As New List(Of PackagingLocation)
    Dim myList As DataTable
    Dim obj As PackagingLocation
    Dim mainSelect As String = "SELECT  PackagingLocationId, PackagingLocationCode, PackagingLocationDescription, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingLocation]"
    Dim orderBySql As String = String.Empty

    Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mainSelect, orderBySql)
      myList = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim myRow As DataRow
    For Each myRow In myList.Rows
      obj = New PackagingLocation(MyBase.mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(myRow)
      collList.Add(obj)
    Next
    Return collList
  End Function

  
  ''' <summary>
  ''' Takes the DataTable that the base FetchListWithProperties returns for the requested property
  ''' names and wraps each row in a new PackagingLocation.
  ''' </summary>
  Public Function ListAsPackagingLocationsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackagingLocation)
    Dim collList As New List(Of PackagingLocation)
    Dim myList As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim obj As PackagingLocation
    For Each myRow As DataRow In myList.Rows
      obj = New PackagingLocation(MyBase.mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(myRow)
      collList.Add(obj)
    Next
    Return collList
  End Function
  
  ''' <summary>
  ''' Combines the facility with DeletedDate &gt;= deletedDate. Passing DateTime.Now returns the
  ''' facility's rows whose deleted date is now or later. The ByFacilityId and ByDeletedDate helpers
  ''' below use the same filter with different outputs.
  ''' </summary>
  Public Function PackagingLocationsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackagingLocation)
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId = value
    Return PackagingLocations(filterArgs)
  End Function
  Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId = value
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingLocationsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackagingLocation)
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId = value
    Return Me.ListAsPackagingLocations(filterArgs)
  End Function
  Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function


  Public Function PackagingLocationsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PackagingLocation)
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PackagingLocations(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingLocationsByDeletedDate(ByVal value As DateTime) As List(Of PackagingLocation)
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsPackagingLocations(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function


  ''' <summary>
  ''' Counts with the same facility and deleted-date filter as the list helpers above.
  ''' </summary>
  Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId = value
    Return Me.RecordCount(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New PackagingLocation.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(filterArgs)
  End Function


  ''' <summary>
  ''' The parameterless constructor goes through the property setter. The other constructors set the
  ''' field directly after the base constructor has run.
  ''' </summary>
  Public Sub New()
    IncludeNaInFetchListForCombo = False
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
    _IncludeNaInFetchListForCombo = False
  End Sub

  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
    _IncludeNaInFetchListForCombo = False
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
    _IncludeNaInFetchListForCombo = False
  End Sub

  ''' <summary>
  ''' Sets the readable class name used in messages such as DeleteRecordOK's, and switches on
  ''' DeletedDate handling in the base class.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = PackagingLocation.ClassNameToText
    Me.UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The setter creates a row first if there is none, copies the dictionary into it, then rebuilds
  ''' the state. OldId becomes the loaded key, a key of 0 means new, and a non-empty DeletedDate
  ''' means deleted. A dictionary with key 15 therefore gives OldId 15 and an existing record.
  ''' </summary>
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then
        NewData()
      End If

      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

      OldId = ID
      mbIsNew = CType(mDataRow(FieldNames.PackagingLocationId), Integer) = 0
      RecordIsDeleted = DeletedDate <> EmptyDateValue
    End Set
  End Property

  ''' <summary>
  ''' Column defaults shape a blank record: key 0 (new), empty code and description, FacilityId -1
  ''' (which the Facility property treats as unset) and DeletedDate EmptyDateValue (active).
  ''' CreatedDateTime has no default, so it stays DBNull until AddNew or a load sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable()
    With mDataTable
      Dim col As DataColumn = New DataColumn(PackagingLocation.FieldNames.PackagingLocationId, GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(PackagingLocation.FieldNames.PackagingLocationCode, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn(PackagingLocation.DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn(PackagingLocation.FieldNames.FacilityId, GetType(Integer))
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn(PackagingLocation.FieldNames.DeletedDate, GetType(DateTime))
      col.DefaultValue = EmptyDateValue
      .Columns.Add(col)
      col = New DataColumn(PackagingLocation.FieldNames.CreatedDateTime, GetType(DateTime))
      .Columns.Add(col)
      col = New DataColumn(PackagingLocation.FieldNames.ConcurTimeStamp, GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
    End With
  End Sub

End Class
