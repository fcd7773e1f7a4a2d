' Maps one row of the [Core].[FilterSQLDataType] table onto a business object held in a single
' DataRow (mDataRow), with list, open, save, delete and reactivate operations built on
' BaseBusinessClass. Most public operations first check mSysArgs.ClientType: for RadMobileClient
' and RadWebClient they pass the whole call to mSysArgs.DalvaVanProvider, and for other clients
' they build SQL here and run it through mDb inside mDbTransaction. The nested FilterArguments
' class supplies the column conditions used by queries, existence checks and deletes. FieldNames,
' mDataTableInit and GetOpenRecordSelect must all describe the same five columns. Saving depends
' on mbIsNew and OldId, which AddNew, Clone, RecordData and a successful save keep in step, and on
' ConcurTimeStamp for optimistic concurrency.
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data.Linq
Imports Torvovia.Core.CoreApplication
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<DataContract>
Partial Public Class FilterSQLDataType
  Inherits BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' NewCommon copies this text into ClassNameAsWords, so it is the object name that appears in
  ''' user-facing messages such as the DeleteRecordOK error text.
  ''' </summary>
  Public Shared ReadOnly Property ClassNameToText As String = "Filter SQL Data Type"
  Public Const TABLE_NAME As String = "[Core].[FilterSQLDataType]"
  Public Const DISPLAY_FIELDNAME As String = "FilterSQLDataTypeName"
  ''' <summary>
  ''' ListAsDataTable uses this with a WHERE condition built from the filter arguments and then
  ''' LIST_SQL_ORDER_BY. The aliased column name becomes the grid column caption.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT FilterSQLDataTypeId, FilterSQLDataTypeName AS [Filter SQL Data Type Name] FROM [Core].[FilterSQLDataType]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FilterSQLDataTypeName"
#End Region
#Region "Enums"
  ''' <summary>
  ''' The [Core].[FilterSQLDataType] ids, one per SQL Server data type name.
  ''' </summary>
  Public Enum FilterSQLDataTypeIndex
    ''' <summary>
    ''' Setting 1 here means the ids start at 1, and each later member is one more than the one
    ''' before it, so [int] is 10 and [varchar] is 20. Inserting or reordering a member shifts every
    ''' value after it.
    ''' </summary>
    [bigint] = 1
    [bit]
    [char]
    [date]
    [datetime]
    [datetime2]
    [datetimeoffset]
    [decimal]
    [float]
    [int]
    [money]
    [nchar]
    [ntext]
    [nvarchar]
    [real]
    [smallint]
    [smallmoney]
    [text]
    [tinyint]
    [varchar]
  End Enum
#End Region

#Region "Filter Arguments Class"
  ''' <summary>
  ''' Base-class code calls this to get a filter object tied to this table's columns instead of a
  ''' generic one.
  ''' </summary>
  Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Each property takes a comparison operator as its index. Setting a property adds a condition on
  ''' the named column of TABLE_NAME with that operator. For example, .Id("&lt;&gt;") = 5 adds the
  ''' condition FilterSQLDataTypeId &lt;&gt; 5, which ValidateRecordUsingDatabase relies on to
  ''' exclude the current record.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' The Id condition is the one OpenRecord, RecordExists, IsTimeStampCurrent and DeleteRecord
    ''' build after calling ClearFilterParameters.
    ''' </summary>
    Public Overloads Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "FilterSQLDataTypeId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "FilterSQLDataTypeId", DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property FilterSQLDataTypeName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' DeletedDateRangeSet below covers the case of two bounds instead of a single operator.
    ''' </summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' IsTimeStampCurrent uses this with "=" to match the exact row version being edited.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Every new FilterArguments starts with this default DeletedDate parameter. Callers that call
    ''' ClearFilterParameters first drop it. The ByDeletedDate list methods and DeleteAllRecords do
    ''' not clear it, so their conditions are added to it.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class
#End Region

  ''' <summary>
  ''' Maps a member name from a filter expression to its column. Any name not listed here throws
  ''' NotSupportedException, so a new filterable property needs a matching Case. "ID" maps to the
  ''' key column because the entity exposes its key through the ID property.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "FilterSQLDataTypeId"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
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

  ''' <summary>
  ''' Returning False tells callers of this override that no generic UI is offered for this type.
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The description is just the trimmed name, so ToString and this property give the same text.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim b As New System.Text.StringBuilder
      If b.Length > 0 Then b.Append(", ")
      b.Append(FilterSQLDataTypeName)
      Return b.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "FilterSQLDataTypeId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "FilterSQLDataTypeId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

#Region "Properties - General"

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' Callers read a missing key as 0, not as DBNull. OpenRecord, DeleteRecord and RecordData all
  ''' treat 0 as "no record".
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("FilterSQLDataTypeId")) Then
        Return 0
      Else
        Return mDataRow("FilterSQLDataTypeId")
      End If
    End Get
    Set(ByVal Value As Object)
      ' Nothing and DBNull both store DBNull in the row, and the getter then reports it as 0.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("FilterSQLDataTypeId") = System.DBNull.Value
      Else
        mDataRow("FilterSQLDataTypeId") = Value
      End If
    End Set
  End Property

#Region "Name"
  ''' <summary>
  ''' The attributes limit the name to 50 characters and require a value for annotation-based
  ''' validation. ValidateRecord repeats the required check in code for the save path.
  ''' </summary>
  <StringLength(50),
     Required(ErrorMessage:="Name is required")>
  <DisplayName("Name"), RadPropertyKey("[Core].[FilterSQLDataType]", "FilterSQLDataTypeName")>
  Public Property FilterSQLDataTypeName() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      ' Trimming here means a name of only spaces is stored as "" and then fails ValidateRecord.
      ' It also means the duplicate-name check compares trimmed names.
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property
#End Region

#Region "DeletedDate"
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <DisplayName("Deleted Date"), RadPropertyKey("[Core].[FilterSQLDataType]", "DeletedDate")>
  Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As Date)
      ' #12:00:00 AM# is the default Date value, so assigning Nothing is treated like assigning
      ' EmptyDateValue.
      If Value = #12:00:00 AM# Then Value = EmptyDateValue
      ' RecordIsDeleted is derived on every assignment. For example, DeletedDate = Nothing stores
      ' EmptyDateValue and sets RecordIsDeleted to False, while any real date sets it to True.
      RecordIsDeleted = Value <> EmptyDateValue
      mDataRow("DeletedDate") = Value
    End Set
  End Property
#End Region

#Region "CreatedDateTime"
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <DisplayName("Created Date Time"), RadPropertyKey("[Core].[FilterSQLDataType]", "CreatedDateTime")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' mDataTableInit gives this column no default, so a new row holds DBNull until AddNew or a
      ' load fills it. Callers then get the default Date instead of an exception.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
  End Property
#End Region

#Region "ConcurTimeStamp"
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[Core].[FilterSQLDataType]", "ConcurTimeStamp")>
  <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        '121025 Datarow being created with a zero filled array and if a value is not specified here then 
        'it assumes this zero filled array.  
        'Returning nothing which seems to be the default in the SQL database 
        'thus allowing concur time stamp to work properly.  
        Return Nothing
      Else
        Return mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal Value As Byte())
      ' The value is stored exactly as given. SaveRecordDbCommandCreateAddParameters sends it as
      ' the input value of an update, so it must be the version read from the database.
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property
#End Region

#End Region

#Region "Related Lists"

  ''' <summary>
  ''' Each read runs a new query, passing ID and the current time to the child lookup. Cache the
  ''' result if it is used more than once.
  ''' </summary>
  Public ReadOnly Property StatisticBaseFilters As List(Of StatisticBaseFilter) 'Parent Entity Relationship
    Get
      ' The child lookup is built with the same mSysArgs and mDbTransaction, so the query runs in
      ' the current transaction and can see its uncommitted changes.
      Return New StatisticBaseFilter(mSysArgs, mDbTransaction).ListAsStatisticBaseFiltersByFilterSQLDataTypeId(ID, Date.Now)
    End Get
  End Property


#End Region

#Region "Shared Methods & Functions"


  ''' <summary>
  ''' The 20 enum members fall into three groups: 10 numeric types give "number", 6 character types
  ''' give "string", and 4 date types give "date". Only a value outside the enum reaches Case Else
  ''' and gets "". For example, 14 (nvarchar) returns "string", and 0 or 21 returns "".
  ''' </summary>
  Public Shared Function FilterSQLDataTypeToFieldDataType(filterSQLDataTypeId As FilterSQLDataTypeIndex) As String
    'Returns a Javascript data type
    Select Case filterSQLDataTypeId
      Case FilterSQLDataTypeIndex.bigint, FilterSQLDataTypeIndex.bit, FilterSQLDataTypeIndex.decimal,
         FilterSQLDataTypeIndex.float, FilterSQLDataTypeIndex.int, FilterSQLDataTypeIndex.money,
         FilterSQLDataTypeIndex.real, FilterSQLDataTypeIndex.smallint, FilterSQLDataTypeIndex.smallmoney,
         FilterSQLDataTypeIndex.tinyint
        Return "number"
      Case FilterSQLDataTypeIndex.char, FilterSQLDataTypeIndex.nchar, FilterSQLDataTypeIndex.ntext,
       FilterSQLDataTypeIndex.nvarchar, FilterSQLDataTypeIndex.text, FilterSQLDataTypeIndex.varchar
        Return "string"
      Case FilterSQLDataTypeIndex.date, FilterSQLDataTypeIndex.datetime, FilterSQLDataTypeIndex.datetime2,
       FilterSQLDataTypeIndex.datetimeoffset
        Return "date"
      Case Else
        Return ""
    End Select
  End Function

#End Region

#Region "New and Clone Data"

  ''' <summary>
  ''' The defaults must be written after CreateDataRow, because that call replaces mDataRow.
  ''' Clearing OldId and marking the object new makes the next SaveRecord build an INSERT.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' Set any default values below here.
    mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' The current field values are kept and only the identity is reset. With mbIsNew True and OldId
  ''' 0, the next save inserts a copy instead of updating the source row.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("FilterSQLDataTypeId") = 0
  End Sub

  Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' DBNull means the record does not exist, with no query run. Any other value goes through CInt,
  ''' so Nothing becomes 0 and a non-numeric string throws.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(ByVal Value As Object) As Boolean
    If IsDBNull(Value) Then
      Return False
    Else
      Dim f As New FilterArguments
      With f
        .ClearFilterParameters()
        .Id("=") = CInt(Value)
        Return (Me.RecordExists(f))
      End With
    End If
  End Function

  ''' <summary>
  ''' A fresh instance's empty table supplies a correctly shaped row. The base call then works over
  ''' the FieldNames column list.
  ''' </summary>
  Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim newRow As DataRow = New FilterSQLDataType(mSysArgs, mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#End Region

  ''' <summary>
  ''' An id that converts to 0 (for example 0, "0" or Nothing) returns INVALIDCONDITION without
  ''' querying. Any other id becomes a one-condition filter on the key.
  ''' </summary>
  Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.INVALIDCONDITION,
       "Unable to open record where Id has not been specified.")
    Else
      Dim f As New FilterArguments
      With f
        .ClearFilterParameters()
        .Id("=") = CInt(value)
        Return Me.OpenRecordByFilterArguments(f)
      End With
    End If
  End Function

  Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' The filter tests the name with "=", so at most one row is expected because
  ''' ValidateRecordUsingDatabase rejects duplicate names on save.
  ''' </summary>
  Public Function OpenRecordByFilterSQLDataTypeName(ByVal filterSQLDataTypeName As String) As IMethodResult
    Dim f As New FilterArguments
    With f
      .ClearFilterParameters()
      .FilterSQLDataTypeName("=") = filterSQLDataTypeName
    End With
    Return Me.OpenRecordByFilterArguments(f)
  End Function

  Public Function RecordExistsForFilterSQLDataTypeName(ByVal filterSQLDataTypeName As String) As Boolean
    Dim f As New FilterArguments
    With f
      .ClearFilterParameters()
      .FilterSQLDataTypeName("=") = filterSQLDataTypeName
    End With
    Return (Me.RecordExists(f))
  End Function

#Region "Save, Delete Record / Related Procedures"

  Public Overloads Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Remote client types return straight after the provider call and skip local validation,
  ''' auditing and the mbIsNew/OldId updates below. For other clients the order is: validate in
  ''' memory, validate against the database, skip the write when nothing changed, execute the
  ''' command, then copy back the key and row version, audit, accept changes and broadcast. mbIsNew
  ''' is read before anything else, so the event type reflects the state at entry.
  ''' </summary>
  Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim result As IMethodResult = New MethodResult
    Dim ObjectEvent As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      ObjectEvent = IObjectEvents.zalbeRexAction.NewRecord
    Else
      ObjectEvent = IObjectEvents.zalbeRexAction.UpdateRecord
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
        Dim providerResult As New MethodResult
        With providerResult
          If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
            'Data Saved Successfully
            If broadCastEvents Then
              Broadcast(ObjectEvent, Me.ID)
            End If
            .Result = IMethodResult.MethodResultStatus.SUCCESS
          Else
            .Result = IMethodResult.MethodResultStatus.FAILED
          End If
          Return providerResult
        End With
    End Select
    ' This flag is cleared on every local save attempt and set again only when the write affects
    ' no rows, so callers know when to reload before retrying.
    ReOpenRequired = False
    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    ElseIf HasChanges = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End If
    Try
      Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      ' With a timestamp in its WHERE clause, the UPDATE matches no row when another writer has
      ' changed the record since it was read. That makes 0 affected rows the concurrency signal
      ' here.
      If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
        'Record not inserted or updated (probably concurrency error)
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.CONCURRENCY_ERROR_OCCURED)
      Else
        If mbIsNew Then
          ' For an insert, the output parameter filled from SCOPE_IDENTITY becomes the new key, so
          ' ID is valid before auditing and broadcasting.
          mDataRow("FilterSQLDataTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
        End If
        ' The literal is non-empty, so the new row version from the output parameter is always
        ' copied back. Without it, the next update would send a stale timestamp and match no row.
        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
        ' The audit runs before AcceptChanges, while the row still carries its pending changes.
        SaveRecordAudit(ObjectEvent)
        mDataRow.AcceptChanges()
        If broadCastEvents Then
          Broadcast(ObjectEvent, Me.ID)
        End If
        ' OldId becomes the saved key because CreateUpdateDbCommand uses OldId, not ID, as
        ' @WhereId for the next update.
        OldId = ID
        mbIsNew = False
        result.Result = IMethodResult.MethodResultStatus.SUCCESS
      End If
    Catch ex As Exception
      ' Exceptions are not rethrown. The caller gets a failed MethodResult that carries the
      ' exception.
      result = New MethodResult("Error Saving Filter SQLData Type", ex)
    End Try
    Return result
  End Function

  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
    Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName)
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' mbIsNew chooses between the INSERT and UPDATE text, while bIsInsert sets the timestamp
  ''' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Common.DbCommand
    Dim myCommand As System.Data.Common.DbCommand = Nothing
    Dim sSql As New System.Text.StringBuilder
    If mbIsNew Then
      myCommand = CreateInsertDbCommand(MyDb)
    Else
      myCommand = CreateUpdateDbCommand(MyDb)
    End If
    SaveRecordDbCommandCreateAddParameters(MyDb, myCommand, bIsInsert)
    Return myCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
    Dim sSql As New System.Text.StringBuilder
    sSql.Append("INSERT INTO [Core].[FilterSQLDataType](")
    sSql.Append(DISPLAY_FIELDNAME)
    sSql.Append(", DeletedDate")
    sSql.Append(") VALUES(")
    sSql.Append(" @FilterSQLDataTypeName")
    sSql.Append(", @DeletedDate")
    ' The trailing SELECT in the same batch fills the @ReturnId and @ConcurTimeStamp output
    ' parameters from the row just inserted, so no second round trip is needed.
    sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" &
        " FROM [Core].[FilterSQLDataType] WHERE FilterSQLDataTypeId= SCOPE_IDENTITY()")
    Dim myCommand As Common.DbCommand = MyDb.GetSqlStringCommand(sSql.ToString)
    sSql = Nothing
    Return myCommand
  End Function

  Protected Overrides Function CreateUpdateDbCommand(MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
    Dim sSql As New System.Text.StringBuilder
    sSql.Append("UPDATE [Core].[FilterSQLDataType] SET ")
    sSql.Append(SaveRecordUpdateSQLGet)
    ' The ConcurTimeStamp condition makes the update conditional on the row version the object was
    ' loaded with.
    sSql.Append(" WHERE FilterSQLDataTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' After the update, the SELECT reads the row's current version into @ConcurTimeStamp and
    ' echoes the key into @ReturnId, which keeps the output parameters the same shape as for an
    ' insert.
    sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" &
        " FROM [Core].[FilterSQLDataType] WHERE FilterSQLDataTypeId=@WhereId")
    'Create Database class and Define command for SQL Statement to Execute. 
    Dim myCommand As Common.DbCommand = MyDb.GetSqlStringCommand(sSql.ToString)
    ' OldId is used instead of ID, so the WHERE clause targets the row the object was loaded or
    ' last saved as.
    MyDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
    sSql = Nothing
    Return myCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, FilterSQLDataTypeName)
    MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The timestamp parameter is added through SqlCommand directly, so this command must be a
    ' SqlCommand or the CType cast throws InvalidCastException.
    Dim ConcurTimeStampParameter As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert, the row version exists only after the insert, so the parameter is output only.
      ConcurTimeStampParameter.Direction = ParameterDirection.Output
    Else
      ' On update, the same parameter carries the loaded version in for the WHERE clause and the
      ' new version back out.
      ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
      ConcurTimeStampParameter.Value = ConcurTimeStamp
    End If
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim ErrorList As New List(Of IValidateRecordResult)
    ' Because the name setter trims, a name of "   " arrives here as "" and is rejected.
    If String.IsNullOrEmpty(FilterSQLDataTypeName) Then
      ErrorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
    End If
    Return ErrorList
  End Function

  ''' <summary>
  ''' Two database checks add to the same error list. The first is a name clash with any other row,
  ''' which excludes this record through Id "&lt;&gt;". A new record has ID 0, so every existing row
  ''' is compared. The second is a stale row version.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    Dim f As New FilterArguments
    With f
      .ClearFilterParameters()
      .FilterSQLDataTypeName("=") = FilterSQLDataTypeName
      .Id("<>") = ID
    End With
    If RecordCount(f) > 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME,
       "A record with this Name already exists." &
       "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' The literal is non-empty, so the Else branch always runs. It asks the base class whether a row
  ''' with key OldId still carries the timestamp this object holds.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim f As New FilterArguments
      With f
        .ClearFilterParameters()
        .Id("=") = OldId
        .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return MyBase.IsTimeStampCurrent(f)
    End If
  End Function

  ''' <summary>
  ''' value must not be Nothing, since Equals is called on it. A boxed Integer 0 is rejected with
  ''' INVALIDCONDITION, but a Long 0 or the string "0" does not equal Integer 0 and goes on to
  ''' OpenRecord. As a side effect, the record is loaded into this instance by OpenRecord.
  ''' </summary>
  Public Overloads Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean,
                                                   ignoreWarnings As Boolean) As IMethodResult
    Dim ObjectEvent As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DeleteRecord
    If Not (value.Equals(0)) Then
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
          Dim providerResult As New MethodResult
          With providerResult
            ' Remote client types return here and skip the local open, dependency checks, audit
            ' and the RecordIsDeleted update.
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
              'Data Saved Successfully
              If broadCastEvents Then
                Broadcast(ObjectEvent, value)
              End If
              .Result = IMethodResult.MethodResultStatus.SUCCESS
            Else
              .Result = IMethodResult.MethodResultStatus.FAILED
            End If
            Return providerResult
          End With
      End Select
      Try
        Dim result As IMethodResult = OpenRecord(value)
        ' A record whose DeletedDate is before the server date counts as already deleted. Unless
        ' EnforceDelete is set, success is returned without deleting it again or auditing. This
        ' test runs only after OpenRecord succeeded.
        If result.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
          Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        End If
        If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
          Return result
        End If
        ' Dependency checking is always called with ignoreWarnings True here, whatever the caller
        ' passed, so only errors such as assigned child records can stop the delete.
        result = DeleteRecordOK(value, True)
        If result.Result = IMethodResult.MethodResultStatus.SUCCESS Then
          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
            Return result
          End If
          ' The delete command is built from a filter holding only the key condition.
          Dim f As New FilterArguments
          With f
            .ClearFilterParameters()
            .Id("=") = value
            Using MyDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(f)
              ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
            End Using
          End With
          ' This flag is set only after the command has run without throwing. An exception jumps
          ' to the Catch block and leaves the flag unchanged.
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(ObjectEvent, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Else
          Return result
        End If
      Catch ex As Exception
        ' A SqlException with this Number is reported through the foreign key constraint
        ' message. Every other failure gets the generic delete message. Both are returned, not
        ' thrown.
        If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso
         CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
          Return New MethodResult(CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        Else
          Return New MethodResult("Error Deleting 'Filter SQLData Type' Record: " & ex.Message, ex)
        End If
      End Try
    Else
      Return New MethodResult(IMethodResult.MethodResultStatus.INVALIDCONDITION,
       "Unable to delete " & ClassNameAsWords & " & record where FilterSQLDataTypeId has not been specified.")
    End If
  End Function

  ''' <summary>
  ''' The result starts as INVALIDCONDITION, so returning it early with an error message keeps that
  ''' status.
  ''' </summary>
  Public Overloads Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.INVALIDCONDITION)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.SUCCESS
        Else
          result.Result = IMethodResult.MethodResultStatus.INVALIDCONDITION
        End If
        Return result
    End Select
    Dim recCount As Integer = 0
    Dim objName As String = ClassNameAsWords
    ' The loop body runs exactly once because of the Exit While. Each block inside it counts one
    ' kind of child. For example, 3 StatisticBaseFilter rows give "Filter SQL Data Type is
    ' currently assigned to 3 … record(s), cannot delete" followed by a new line.
    While True
      Dim oStatisticBaseFilter As New StatisticBaseFilter(mSysArgs, mDbTransaction)
      ' Date.Now is passed as the point in time for the count, the same argument the
      ' StatisticBaseFilters property uses.
      recCount = oStatisticBaseFilter.RecordCountByFilterSQLDataTypeId(value, Date.Now)
      If recCount > 0 Then
        result.ErrorMessage &= objName & " is currently assigned to " & recCount & " " &
         oStatisticBaseFilter.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
      End If
      Exit While
    End While
    If Len(result.ErrorMessage) > 0 Then
      Return result
    ElseIf ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    ElseIf Len(result.WarningMessage) > 0 Then
      Return result
    End If
    'ok to delete
    result.Result = IMethodResult.MethodResultStatus.SUCCESS
    Return result
  End Function

  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean,
                                               allowEnforcedDelete As Boolean) As IMethodResult
    ' The worker instance is built with mSysArgs only and no transaction, so those deletes do not
    ' run inside this object's mDbTransaction.
    Return DeleteRecordsByIds(New FilterSQLDataType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim f As New FilterArguments
    ' ClearFilterParameters is not called, so the default DeletedDate parameter added by the
    ' FilterArguments constructor stays in the filter.
    Return DeleteRecordsByFilterArguments(f, False, False)
  End Function


  ''' <summary>
  ''' No children are removed here, so DeleteRecord always goes on to the delete command once
  ''' DeleteRecordOK succeeds.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Filter SQLData Type", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim f As New FilterArguments
    If Me.EnforceDelete Then
      f.ClearFilterParameters()
    End If
    Return f
  End Function

  ''' <summary>
  ''' A separate instance opens and saves the record, so this object's own row and state are left
  ''' untouched. Failures throw ApplicationException instead of returning a result.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
    Dim FilterSQLDataType As New FilterSQLDataType(mSysArgs, mDbTransaction)
    Dim Result As IMethodResult = FilterSQLDataType.OpenRecord(value)
    If Result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
      Throw New ApplicationException(Result.ErrorMessage)
    Else
      ' The deletion time is captured before it is cleared, minus one minute, and passed to the
      ' child lookup as its time argument. For example, a record deleted at 10:30 gives a child
      ' lookup time of 10:29.
      Dim OriginalDeletedDate As Date = FilterSQLDataType.DeletedDate.AddMinutes(-1)
      FilterSQLDataType.DeletedDate = EmptyDateValue
      Result = FilterSQLDataType.SaveRecord()
      If Result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
        Throw New ApplicationException(Result.ErrorMessage)
      Else
        'Reactivate/Undeleted any child records of this parent record which were deleted with it.
        ReActivateChildRecords(value, OriginalDeletedDate)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Each child listed for that key and time is reactivated through its own ReActivateRecord, so
  ''' children with their own children go through the same steps.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    Dim oStatisticBaseFilter As New StatisticBaseFilter(mSysArgs, mDbTransaction)
    Dim StatisticBaseFilters As List(Of StatisticBaseFilter) = oStatisticBaseFilter.ListAsStatisticBaseFiltersByFilterSQLDataTypeId(value, originalDeletedDate)
    For Each StatisticBaseFilter As StatisticBaseFilter In StatisticBaseFilters
      StatisticBaseFilter.ReActivateRecord(StatisticBaseFilter.ID)
    Next
  End Sub

#End Region

#Region "List Methods (Including Fetch) and Count Methods"

  ''' <summary>
  ''' Rows are read into instances that share this transaction. The IQueryable wraps an in-memory
  ''' array, so LINQ operators applied to it run after the fetch, not in SQL.
  ''' </summary>
  Public Function FilterSQLDataTypes() As IQueryable(Of FilterSQLDataType)
    Return FilterSQLDataTypes(New FilterArguments)
  End Function
  Private Function FilterSQLDataTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of FilterSQLDataType)
    Dim list As New List(Of FilterSQLDataType)
    Dim datTable As DataTable
    Dim oFilterSQLDataType As FilterSQLDataType
    Dim SQL As String = "SELECT  FilterSQLDataTypeId, FilterSQLDataTypeName, DeletedDate, CreatedDateTime, " &
      "ConcurTimeStamp " &
      "FROM [Core].[FilterSQLDataType]"
    ' The order-by text is empty, so the rows come back in whatever order the database returns
    ' them.
    Dim OrderBy As String = ""
    Using MyDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, OrderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
      For Each row As DataRow In datTable.Rows
        oFilterSQLDataType = New FilterSQLDataType(mSysArgs, mDbTransaction)
        oFilterSQLDataType.OpenRecordByDataRow(row)
        list.Add(oFilterSQLDataType)
      Next
    End Using
    Return list.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function
  ''' <summary>
  ''' Only an empty OptionalStringArgument is supported. Any other value throws SystemException
  ''' instead of falling back to the default query.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select
    Dim sSQL As String = ""
    Dim sOrderBy As String = ""
    Dim sGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSQL = LIST_SQL
        sOrderBy = LIST_SQL_ORDER_BY
        sGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim Condition As String = CreateWhereFromArrayList(filterArgs)
    Using MyDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, Condition, sOrderBy, sGroupBy)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function
  ''' <summary>
  ''' Unlike ListAsDataTable, this method has no client-type branch, so remote client types also run
  ''' the local query. The columns are aliased [ID] and [Name] for combo binding.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim SQL As String = ""
    Dim Condition, OrderBy, GroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        GroupBy = ""
        OrderBy = ""
        SQL = "SELECT  [Core].[FilterSQLDataType].FilterSQLDataTypeId As [ID], [Core].[FilterSQLDataType].FilterSQLDataTypeName AS [Name]" &
         " FROM [Core].[FilterSQLDataType]"
        OrderBy = " ORDER BY .[Core].[FilterSQLDataType].FilterSQLDataTypeName ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Condition = CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, SQL, Condition, OrderBy, GroupBy)
  End Function

  ''' <summary>
  ''' The display field name goes through GetMappedFieldNames before the uniqueness test, so the
  ''' check uses the column name as it appears in datTable.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim fieldName() As String = {DISPLAY_FIELDNAME}
    fieldName = GetMappedFieldNames(fieldName)
    Return IsRecordUniqueInDataTable(datTable, row, fieldName)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySQL As String = ""
    Return FetchList(filterArgs, orderBySQL)
  End Function
  ''' <summary>
  ''' A Nothing filter is replaced with a fresh FilterArguments, so a call with no filter still
  ''' carries the constructor's default DeletedDate parameter. orderBySQL is passed through
  ''' unchanged, and the one-argument overload passes "".
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim SQL, Where As String
    Dim GroupBy As String = ""
    Select Case filterArgs.OptionalStringArgument
      Case ""
        SQL = "SELECT [Core].[FilterSQLDataType].FilterSQLDataTypeId AS [ID], [Core].[FilterSQLDataType].FilterSQLDataTypeName AS [Name], [Core].[FilterSQLDataType].DeletedDate AS [Deleted Date], [Core].[FilterSQLDataType].ConcurTimeStamp AS [Concur Time Stamp]" &
        " FROM [Core].[FilterSQLDataType] "
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Where = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, SQL, Where, orderBySQL, GroupBy)
  End Function

  ''' <summary>
  ''' Remote client types are handled by the provider. Locally, every fetchName reaches Case Else,
  ''' so any call throws SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName &
         " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  ''' <summary>
  ''' Locally, no method name is supported: each call sets errmsg and returns False instead of
  ''' throwing.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadMobileClient, ISystemArguments.ClientTypeIndex.RadWebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
    End Select
    Select Case fetchName
      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Function ListAsFilterSQLDataTypes() As List(Of FilterSQLDataType)
    ' This overload passes Nothing as the filter to the private overload, unlike
    ' FilterSQLDataTypes, which passes a new FilterArguments.
    Return ListAsFilterSQLDataTypes(Nothing)
  End Function
  Private Function ListAsFilterSQLDataTypes(ByVal filterArgs As IFilterArguments) As List(Of FilterSQLDataType)
    Dim list As New List(Of FilterSQLDataType)
    Dim datTable As DataTable
    Dim oFilterSQLDataType As FilterSQLDataType
    Dim SQL As String = "SELECT  FilterSQLDataTypeId, FilterSQLDataTypeName, DeletedDate, CreatedDateTime, " &
      "ConcurTimeStamp " &
      "FROM [Core].[FilterSQLDataType]"
    Dim OrderBy As String = ""
    Using MyDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, OrderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
      For Each row As DataRow In datTable.Rows
        oFilterSQLDataType = New FilterSQLDataType(mSysArgs, mDbTransaction)
        oFilterSQLDataType.OpenRecordByDataRow(row)
        list.Add(oFilterSQLDataType)
      Next
    End Using
    Return list
  End Function


  ''' <summary>
  ''' The "&gt;=" condition is added to the constructor's default DeletedDate parameter because
  ''' ClearFilterParameters is not called. The four methods below build the same filter for their
  ''' own result shapes.
  ''' </summary>
  Public Function FilterSQLDataTypesByDeletedDate(ByVal Value As Date) As IQueryable(Of FilterSQLDataType)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = Value
    Return FilterSQLDataTypes(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsFilterSQLDataTypesByDeletedDate(ByVal value As Date) As List(Of FilterSQLDataType)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsFilterSQLDataTypes(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

  ''' <summary>
  ''' This constructor does not call NewCommon, so ClassNameAsWords and UsesDeletedDate keep their
  ''' base defaults until something else sets them.
  ''' </summary>
  Sub New()
    MyBase.New()
  End Sub

  Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New()
    NewCommon(sysArgs, Nothing)
  End Sub

  Sub New(ByVal transaction As Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.New()
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' The base setup runs first, and then this class sets its display name and turns on DeletedDate
  ''' handling.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText()
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' The column list must match mDataTableInit and FieldNames.ToArray, because opened rows are
  ''' loaded into the table those define.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  FilterSQLDataTypeId, FilterSQLDataTypeName, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
     " FROM [Core].[FilterSQLDataType]"
  End Function

#Region "IDataObject / IdataObjects Interface Implementations"

  ''' <summary>
  ''' Setting this replaces the row's contents from a dictionary and derives the object state from
  ''' the data. OldId takes the loaded key, a key of 0 marks the object as new, and a non-empty
  ''' DeletedDate marks it as deleted. A following SaveRecord therefore inserts or updates as the
  ''' key implies.
  ''' </summary>
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' The row is created first because RecordDataToDataRow writes into an existing row.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = CInt(mDataRow("FilterSQLDataTypeId")) = 0
      RecordIsDeleted = Me.DeletedDate <> EmptyDateValue
      Return
    End Set
  End Property

#End Region

  ''' <summary>
  ''' The defaults give a new row key 0, name "" and an EmptyDateValue deletion date, so it reads as
  ''' new, unnamed and not deleted. CreatedDateTime has no default and stays DBNull until set.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim oColumn As DataColumn
      oColumn = New DataColumn("FilterSQLDataTypeId", GetType(Integer))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)
      oColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      oColumn.DefaultValue = ""
      .Columns.Add(oColumn)
      oColumn = New DataColumn("DeletedDate", GetType(Date))
      oColumn.DefaultValue = EmptyDateValue
      .Columns.Add(oColumn)
      oColumn = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(oColumn)
      oColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
      oColumn.DefaultValue = Nothing
      .Columns.Add(oColumn)
    End With
  End Sub

  Partial Public Class FieldNames
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DeletedDate As String = "DeletedDate"

    ''' <summary>
    ''' The order matches the table columns and the SELECT lists. InitDataRow and GetFieldNames both
    ''' use this array.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {"FilterSQLDataTypeId",
          "FilterSQLDataTypeName",
          DeletedDate,
          CreatedDateTime,
          ConcurTimeStamp}
    End Function
  End Class
End Class
