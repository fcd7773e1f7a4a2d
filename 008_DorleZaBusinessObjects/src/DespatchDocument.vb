Imports System.Text
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations

<DataContract()>
Public Class [DespatchDocument]
 Inherits BaseBusinessClass
#Region "Declarations"

 ''' <summary>
 ''' Column used as the display text in combos and as the description column, so it must stay equal
 ''' to FieldNames.DespatchDocumentDescription.
 ''' </summary>
 Public Const DISPLAY_FIELDNAME As String = "DespatchDocumentDescription"
 Public Const ClassNameToText As String = "Despatch Document"
 ''' <summary>
 ''' Schema-qualified table name that every FilterArguments property passes as the key for its
 ''' filter parameter.
 ''' </summary>
 Public Const TABLE_NAME As String = "[dbo].[DespatchDocument]"

 Public SkipDbUniquesness As Boolean

 ''' <summary>
 ''' Grid query for ListAsDataTable; the aliases become column headings, and LIST_SQL_ORDER_BY is
 ''' passed alongside it so rows come back sorted by description.
 ''' </summary>
 Private Const LIST_SQL As String = _
  "SELECT DespatchDocumentId, DespatchDocumentCode As [Despatch Document Code], DespatchDocumentDescription As [Despatch Document Description] " +
  "FROM [dbo].[DespatchDocument]"
 Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchDocumentDescription"
 ' Added for concurrency updating
 Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Filter Arguments"

 ''' <summary>
 ''' Lets the base class build a filter object of this table's own type, so it carries the default
 ''' DeletedDate parameter the FilterArguments constructor adds.
 ''' </summary>
 Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
  Return New FilterArguments
 End Function

 ''' <summary>
 ''' Turns a property used in a filter expression into its column name, for example a member named
 ''' ID gives DespatchDocumentId. Any property not listed, such as EntityDocumentEmailAddresss,
 ''' raises NotSupportedException rather than producing a bad column.
 ''' </summary>
 Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
  Select Case m.Name
   Case "ID"
    Return FieldNames.DespatchDocumentId
   Case "DespatchDocumentCode"
    Return FieldNames.DespatchDocumentCode
   ' DISPLAY_FIELDNAME is itself the property name, so the description property maps to the same
   ' string.
   Case DISPLAY_FIELDNAME
    Return DISPLAY_FIELDNAME
   Case "ShowDespatchDocForEntity"
    Return FieldNames.ShowDespatchDocForEntity
   Case "DeletedDate"
    Return FieldNames.DeletedDate
   Case "CreatedDateTime"
    Return FieldNames.CreatedDateTime
   Case "ConcurTimeStamp"
    Return FieldNames.ConcurTimeStamp
   Case Else
    Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
  End Select
 End Function

 ''' <summary>
 ''' Each property stores one filter parameter keyed by table and column; the optional operator goes
 ''' to SetFilter, so Id("&lt;&gt;") = 5 records DespatchDocumentId with operator &lt;&gt; and value
 ''' 5. Getters return the given default (0, empty string, False, MinValue or Nothing) when no
 ''' filter value has been set.
 ''' </summary>
 Public Class FilterArguments
  Inherits BaseFilterArguments

  Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(TABLE_NAME, "DespatchDocumentId", 0)
   End Get
   Set(value As Integer)
    SetFilter(TABLE_NAME, "DespatchDocumentId", DbType.Int32, value, arithOperator)
   End Set
  End Property

  Public Property DespatchDocumentCode(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(TABLE_NAME, "DespatchDocumentCode", "")
   End Get
   Set(value As String)
    ' Code and description are filtered as AnsiString, while the save command sends the same
    ' columns as DbType.String.
    SetFilter(TABLE_NAME, "DespatchDocumentCode", DbType.AnsiString, value, arithOperator)
   End Set
  End Property

  Public Property DespatchDocumentDescription(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
   End Get
   Set(value As String)
    SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
   End Set
  End Property

  Public Property ShowDespatchDocForEntity(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(TABLE_NAME, "ShowDespatchDocForEntity", False)
   End Get
   Set(value As Boolean)
    SetFilter(TABLE_NAME, "ShowDespatchDocForEntity", DbType.Boolean, value, arithOperator)
   End Set
  End Property

  Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
   Get
    Return GetFilterValue(TABLE_NAME, "DeletedDate", DateTime.MinValue)
   End Get
   Set(ByVal value As DateTime)
    SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
   End Set
  End Property

  ''' <summary>
  ''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single operator
  ''' comparison.
  ''' </summary>
  Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
   SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
  End Sub

  Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
   Get
    Return GetFilterValue(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
   End Get
   Set(ByVal value As DateTime)
    SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
   End Set
  End Property

  Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
   SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
  End Sub

  ''' <summary>
  ''' Used by IsTimeStampCurrent to match both the id and the timestamp the record was read with.
  ''' </summary>
  Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
   Get
    Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
   End Get
   Set(ByVal value As Byte())
    SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
   End Set
  End Property

  ''' <summary>
  ''' Every new filter object registers a default DeletedDate parameter through the base class, so
  ''' callers that only set other properties still carry it; ClearFilterParameters is what removes
  ''' it.
  ''' </summary>
  Sub New()
   AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
  End Sub

 End Class

#End Region

#Region "Field Names"

 ''' <summary>
 ''' Column names shared by the DataTable schema, the open query and the filter mapping; Id and
 ''' DespatchDocumentId hold the same column.
 ''' </summary>
 Public Class FieldNames
  Public Const Id As String = "DespatchDocumentId"
  Public Const DespatchDocumentId As String = "DespatchDocumentId"
  Public Const DespatchDocumentCode As String = "DespatchDocumentCode"
  Public Const DespatchDocumentDescription As String = "DespatchDocumentDescription"
  Public Const ShowDespatchDocForEntity As String = "ShowDespatchDocForEntity"
  Public Const DeletedDate As String = "DeletedDate"
  Public Const CreatedDateTime As String = "CreatedDateTime"
  Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
  ''' <summary>
  ''' Column order here matches ToArray and mDataTableInit, so a row read by this query lines up
  ''' with the local DataTable.
  ''' </summary>
  Public Const OpenRecordSelect As String = "SELECT  DespatchDocumentId, DespatchDocumentCode, DespatchDocumentDescription, ShowDespatchDocForEntity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchDocument]"

  ''' <summary>
  ''' Used by InitDataRow and GetFieldNames; a column added to the table has to be added here too or
  ''' it will not be copied into initialised rows.
  ''' </summary>
  Public Shared Function ToArray() As String()
    Return New String() {DespatchDocumentId, DespatchDocumentCode, DespatchDocumentDescription, ShowDespatchDocForEntity, DeletedDate, CreatedDateTime, ConcurTimeStamp}
  End Function

 End Class

 ''' <summary>
 ''' Undefined is 0, the same value ID returns for a row whose key is DBNull, and also the key a new
 ''' record holds before its first save.
 ''' </summary>
 Public Enum DespatchDocumentIndex
  Undefined = 0
  AllWarehouseDocuments = -3
  AllCustomerDocuments = -2
  Invoice = 1
  BillOfLading = 2
  PalletTag = 3
  SaleConfirmation = 4
  PickTicket = 5
  PassingNotice = 6
  CarrierConfirmation = 7

 End Enum

#End Region

#Region "Class Properties"

 ''' <summary>
 ''' Returning False turns off the base class's generic UI for this type.
 ''' </summary>
 Public Overrides ReadOnly Property GenericUIEnabled As Boolean
  Get
   Return False
  End Get
 End Property

 ' Used for for the fill list for combos
 Public Overrides Function ToString() As String
  Return UniqueDescription
 End Function

 ''' <summary>
 ''' Yields the code alone, so ToString and combo text show a value such as INV; the builder starts
 ''' empty, so no separator is ever added in front of it.
 ''' </summary>
 Public Overrides ReadOnly Property UniqueDescription As String
  Get
   Dim result As New StringBuilder
   ' Append first part
   If result.Length > 0 Then
    result.Append(", ")
   End If
   result.Append(DespatchDocumentCode)
   Return result.ToString
  End Get
 End Property

 ''' <summary>
 ''' Code is the column the base class searches on when finding a record, which GetIdByCode relies
 ''' on.
 ''' </summary>
 Public Overrides ReadOnly Property FindMember As String
  Get
   Return FieldNames.DespatchDocumentCode
  End Get
 End Property

 Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
  Get
   Return FieldNames.Id
  End Get
 End Property

 ''' <summary>
 ''' Combos bind their value to DespatchDocumentId and their text to the description column.
 ''' </summary>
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

 Public Overrides ReadOnly Property TableName() As String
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
 ''' A DBNull key reads as 0, so code comparing ID with 0 treats a missing key as a new record.
 ''' Setting Nothing or DBNull stores DBNull; any other value is stored as given.
 ''' </summary>
 Public Overrides Property ID() As Object
  Get
   If IsDBNull(mDataRow(FieldNames.DespatchDocumentId)) Then
    Return 0
   Else
    Return mDataRow(FieldNames.DespatchDocumentId)
   End If
  End Get
  Set(ByVal Value As Object)
   If Value Is Nothing OrElse IsDBNull(Value) Then
    mDataRow(FieldNames.DespatchDocumentId) = DBNull.Value
   Else
    mDataRow(FieldNames.DespatchDocumentId) = Value
   End If
  End Set
 End Property

 ''' <summary>
 ''' The setter trims, so "  INV " is stored as "INV" and the StringLength(30) limit applies to the
 ''' trimmed text. CStr in the getter throws if the column holds DBNull.
 ''' </summary>
 <DisplayName("Code")>
 <RadPropertyKey(TABLE_NAME, FieldNames.DespatchDocumentCode)>
 <StringLength(30)>
 <Required(ErrorMessage:="Code is required")>
 Public Property DespatchDocumentCode() As String
  Get
   Return CStr(mDataRow(FieldNames.DespatchDocumentCode))
  End Get
  Set(ByVal Value As String)
   mDataRow(FieldNames.DespatchDocumentCode) = Trim(Value)
  End Set
 End Property

 ''' <summary>
 ''' Trimmed the same way as the code; both the Required attribute and ValidateRecord reject an
 ''' empty value.
 ''' </summary>
 <DisplayName("Description")>
 <RadPropertyKey(TABLE_NAME, FieldNames.DespatchDocumentDescription)>
 <StringLength(50)>
 <Required(ErrorMessage:="Description is required")>
 Public Property DespatchDocumentDescription() As String
  Get
   Return CStr(mDataRow(DISPLAY_FIELDNAME))
  End Get
  Set(ByVal Value As String)
   mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
  End Set
 End Property

 <DisplayName("Show Despatch Doc For Entity")>
 <RadPropertyKey(TABLE_NAME, FieldNames.ShowDespatchDocForEntity)>
 <UIHint("CheckBox")>
 Public Property ShowDespatchDocForEntity() As Boolean
  Get
   ' CBool fails if the column holds DBNull; the DataTable default of False keeps locally created
   ' rows from holding it.
   Return CBool(mDataRow(FieldNames.ShowDespatchDocForEntity))
  End Get
  Set(ByVal Value As Boolean)
   mDataRow(FieldNames.ShowDespatchDocForEntity) = Value
  End Set
 End Property


 <DisplayName("Deleted Date")>
 <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
 <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
 Public Property DeletedDate() As Date
  Get
   Return CType(mDataRow(FieldNames.DeletedDate), Date)
  End Get
  Set(ByVal Value As Date)
   ' Nothing (DateTime.MinValue) is normalised to EmptyDateValue, and RecordIsDeleted follows from
   ' whether the stored date differs from it, so the flag and the column always change together.
   If Value = Nothing Then Value = EmptyDateValue
   RecordIsDeleted = Value <> EmptyDateValue
   mDataRow(FieldNames.DeletedDate) = Value
  End Set
 End Property

 <DisplayName("Created Date Time")>
 <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
 <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
 Public ReadOnly Property CreatedDateTime() As DateTime
  Get
   If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
    Return Nothing
   Else
    Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
   End If
  End Get
 End Property

 <DisplayName("Concur Time Stamp")>
 <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
 <UIHint("HiddenInput")>
 Public Overrides Property ConcurTimeStamp() As Byte()
  Get
   If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
    Return Nothing
   Else
    Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
   End If
  End Get
  Set(ByVal Value As Byte())
   mDataRow(FieldNames.ConcurTimeStamp) = Value
  End Set
 End Property


#End Region

#Region "Child Lists"

 ''' <summary>
 ''' Each read creates a new EntityDocumentEmailAddress and queries the database, passing this
 ''' record's ID and CreatedDateTime, so callers should keep the result rather than reading the
 ''' property in a loop.
 ''' </summary>
 Public ReadOnly Property EntityDocumentEmailAddresss() As List(Of EntityDocumentEmailAddress)
  Get
   With New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
    Return .ListAsEntityDocumentEmailAddresssByDespatchDocumentId(CInt(ID), CreatedDateTime)
   End With
  End Get
 End Property

#End Region

#Region "Class Methods"

 ''' <summary>
 ''' Starts a fresh unsaved record: a new row from CreateDataRow takes the column defaults (id 0,
 ''' empty strings, False), then CreatedDateTime and DeletedDate are filled in. OldId 0 and mbIsNew
 ''' make the next SaveRecord insert.
 ''' </summary>
 Public Overrides Sub AddNew()
  mbIsNew = True
  OldId = 0
  RecordIsDeleted = False
  mDataRow = CreateDataRow()
  ' Set all defaults
  mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
  mDataRow(FieldNames.DeletedDate) = EmptyDateValue
 End Sub

 Public Overrides Sub Clone()

  ' Set the bIsNew flag to true so that upon the call to SaveRecord a new database record is
  ' created. Set the OldId value to 0 to instuct the Data.Save method to create a new
  ' database record so that this record does not conflict with the record that has been cloned.
  mbIsNew = True
  OldId = 0
  ' Zeroing the key as well as OldId means RecordData and ID also see the copy as new until it is
  ' saved.
  mDataRow(FieldNames.DespatchDocumentId) = 0
 End Sub

 Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
  Return MyBase.RecordExists(filterArgs)
 End Function

 ''' <summary>
 ''' DBNull returns False without touching the database; any other value goes through CInt, so
 ''' Nothing checks for id 0 and a non-numeric string throws.
 ''' </summary>
 Public Overrides Function RecordExists(ByVal value As Object) As Boolean
  If IsDBNull(value) Then
   Return False
  Else
   Dim filterArgs As New FilterArguments
   With filterArgs
    ' ClearFilterParameters drops the default DeletedDate parameter so the check is by id alone.
    .ClearFilterParameters()
    .Id() = CInt(value)
    Return RecordExists(CType(filterArgs, IFilterArguments))
   End With
  End If
 End Function

 ''' <summary>
 ''' A scratch instance on the same arguments and transaction supplies an empty row carrying the
 ''' column defaults from mDataTableInit; the base then fills dataRow for every column in
 ''' FieldNames.ToArray.
 ''' </summary>
 Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
  ' To initialize the dataRow required
  ' the information in the emptyDataRow needs to be used.
  Dim emptyDataRow As DataRow
  With New DespatchDocument(mSysArgs, mDbTransaction)
   emptyDataRow = .mDataTable.NewRow
  End With
  MyBase.InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray())
 End Sub

 ''' <summary>
 ''' Looks the id up by code through the base class using FindMember; the result is typed as
 ''' Integer.
 ''' </summary>
 Public Function GetIdByCode(ByVal value As String) As Integer
  Return MyBase.GetIdByCode(Of Integer)(value)
 End Function

 Public Overrides Function GetFieldNames() As String()
  Return FieldNames.ToArray()
 End Function

 ''' <summary>
 ''' CType(value, Integer) = Nothing compares with 0, so OpenRecord(0) or OpenRecord(Nothing)
 ''' returns UnRecoverableError without querying; a value such as "15" is converted to 15 and
 ''' opened.
 ''' </summary>
 Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
  If CType(value, Integer) = Nothing Then
   Return New MethodResult(IMethodResult.MethodResultStatus.UnRecoverableError,
    "Unable to open record where Id has not been specified.")
  End If

  Dim filterArgs As New FilterArguments
  With filterArgs
   .ClearFilterParameters()
   .Id() = CInt(value)
   Return OpenRecordByFilterArguments(filterArgs:=CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
  Return MyBase.OpenRecordByFilterArguments(filterArgs)
 End Function


 ''' <summary>
 ''' Filters on code only, after clearing the default DeletedDate parameter.
 ''' </summary>
 Public Function OpenRecordByDespatchDocumentCode(ByVal despatchDocumentCode As String) As IMethodResult

  Dim filterArgs As New FilterArguments
  With filterArgs
   .ClearFilterParameters()
   .DespatchDocumentCode() = despatchDocumentCode
   Return OpenRecordByFilterArguments(filterArgs:=CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Function RecordExistsForDespatchDocumentCode(ByVal despatchDocumentCode As String) As Boolean
  Dim filterArgs As New FilterArguments
  With filterArgs
   .ClearFilterParameters()
   .DespatchDocumentCode() = despatchDocumentCode
   Return RecordExists(CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Overrides Function SaveRecord() As IMethodResult
  Return MyBase.SaveRecord()
 End Function

 ''' <summary>
 ''' Returns the zalbeRexAction chosen here to listeners: Inserted when mbIsNew is set, otherwise
 ''' Updated.
 ''' </summary>
 Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

  Dim bSuccess As Boolean
  Dim result As MethodResult = New MethodResult
  Dim sAction As IObjectEvents.zalbeRexAction
  If mbIsNew = True Then
   sAction = IObjectEvents.zalbeRexAction.Inserted
  Else
   sAction = IObjectEvents.zalbeRexAction.Updated
  End If

  ' Caller and Server clients hand the whole save to DalvaVanProvider. No validation, timestamp
  ' check or audit runs in this object on that path.
  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    ' Some form of code will need to be written here that calls the Save method on the server end
    ' Calling the server will be, normally, through a WCF call
    Dim saveResult As New MethodResult
    bSuccess = mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage)
    If bSuccess Then
     ' Broadcast event
     If broadCastEvents Then
      Broadcast(sAction, ID)
     End If
     saveResult.Result = IMethodResult.MethodResultStatus.Succeeded
    Else
     ' Record has not been saved, there are errors
     saveResult.Result = IMethodResult.MethodResultStatus.Failed
    End If
    Return saveResult

   Case Else
    ' Reset first so a failure later in this call is the only thing that can leave it True.
    ReOpenRequired = False ' This flag is set by SaveRecord().  It is used by bizproc where the record needs to be reopened
    ' To prevent this happening at the base classes level is safer than letting the child classes perform the reopen
    Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errorList)
    ' If there any errors, dont attempt to save record
    If errorList.Count > 0 Then
     Return New MethodResult(errorList)
    End If

    ' If no changes have been made, no need to perform a save
    If HasChanges = False Then
     Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded) ' No changes nothing to do
    End If

    ' The record is either new or has been updated, it has been determined that there are no changes so
    ' attempt to save the record
    Try

     ' Save the record
     Dim dbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
     ' The update's WHERE includes the timestamp, so a row changed by someone else since it was
     ' read matches nothing, zero rows are affected and the save returns SaveFailed with
     ' ReOpenRequired set.
     If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
      ReOpenRequired = True ' Save was unsuccessful re-open required
      Return New MethodResult(IMethodResult.MethodResultStatus.SaveFailed)
     End If

     ' Save may have failed because of concurrency
     ' Update the datarow with the identity in case this is a new record
     ' Also update with any optimistic concurrency column information
     If mbIsNew Then mDataRow(FieldNames.DespatchDocumentId) = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
     ' Reads the new rowversion from the output parameter so the next update compares against the
     ' value the database now holds.
     If "ConcurTimeStamp".Length > 0 Then
      mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
     End If

     ' Audited before AcceptChanges, while the row still carries its original and current values.
     Me.SaveRecordAudit(sAction)

     ' Accept changes to the record, required to ensure that the object HasChanges = False
     mDataRow.AcceptChanges()

     ' Broadcast event
     If broadCastEvents Then
      ' Broadcast only after AcceptChanges, so listeners see the record with no pending changes
      ' and, for an insert, with its new identity in ID.
      Broadcast(sAction, ID)
     End If

     ' Now no longer a new object
     OldId = ID
     mbIsNew = False

     ' Has been saved successfully
     result.Result = IMethodResult.MethodResultStatus.Succeeded

    Catch ex As Exception
     ' Any exception, including one from the audit or the broadcast, is wrapped with its message;
     ' mbIsNew and OldId keep their earlier values in that case.
     result = New MethodResult("Error Saving Despatch Document", ex)
    End Try

    Return result

  End Select

 End Function


 ''' <summary>
 ''' Provider clients pass everything to DalvaVanProvider; locally, each checked id that has no row
 ''' gets a record created through AddNew and saved without broadcasting, and each unchecked id that
 ''' has a row is deleted. The first failing save or delete is returned at once, so ids processed
 ''' before it stay changed.
 ''' </summary>
 Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    Dim result As New MethodResult
    Dim saveResult As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)
    If saveResult Then
     result.Result = IMethodResult.MethodResultStatus.Succeeded
    Else
     ' Record has not been saved, there are errors
     result.Result = IMethodResult.MethodResultStatus.Failed
    End If
    Return result

   Case Else
    ' client as Server methods will need to be written
    Dim parentIdInt As Integer = CType(parentId, Integer)
    Dim filterArgs As New FilterArguments
    With filterArgs
     For i As Integer = 0 To checkedValues.Length - 1
      ' CInt throws for a value that cannot be converted, which ends the call with an exception
      ' instead of a failed result.
      Dim id As Integer = CInt(checkedValues.GetValue(i))
      .ClearFilterParameters()
      .Id() = id
      If Not RecordExists(CType(filterArgs, IFilterArguments)) Then
       AddNew()
       Dim result As IMethodResult = SaveRecord(False)
       If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
        Return result
       End If
      End If
     Next

     For i As Integer = 0 To unCheckedValues.Length - 1
      Dim id As Integer = CInt(unCheckedValues.GetValue(i))
      .ClearFilterParameters()
      .Id() = id
      If RecordExists(CType(filterArgs, IFilterArguments)) Then
       ' EnforceDelete stays True on this instance after the loop, which changes how later
       ' DeleteRecord calls treat already deleted rows.
       EnforceDelete = True
       Dim unCheckResult As IMethodResult = DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, True)
       If unCheckResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
        Return unCheckResult
       End If
      End If
     Next
    End With
    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

  End Select
 End Function


 Public Overrides ReadOnly Property HasChanges() As Boolean
  Get
   Return MyBase.HasChanges
  End Get
 End Property

#End Region

#Region " Save Record "

 ''' <summary>
 ''' The command kind follows mbIsNew, while the timestamp parameter direction follows bIsInsert;
 ''' SaveRecord passes mbIsNew, which keeps the two matched.
 ''' </summary>
 Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

  Dim myDbCommand As System.Data.Common.DbCommand
  If mbIsNew Then
   myDbCommand = CreateInsertDbCommand(myDb)
  Else
   myDbCommand = CreateUpdateDbCommand(myDb)
  End If
  SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
  Return myDbCommand
 End Function

 Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
  Dim sSQL As StringBuilder = New StringBuilder
  sSQL.Append("INSERT INTO [dbo].[DespatchDocument](")
  sSQL.Append("DespatchDocumentCode")
  sSQL.Append(", " & FieldNames.DespatchDocumentDescription)
  sSQL.Append(", " & FieldNames.ShowDespatchDocForEntity)
  sSQL.Append(", " & FieldNames.DeletedDate)
  sSQL.Append(") VALUES(")
  sSQL.Append(" @DespatchDocumentCode")
  sSQL.Append(", @DespatchDocumentDescription")
  sSQL.Append(", @ShowDespatchDocForEntity")
  sSQL.Append(", @DeletedDate")
  sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchDocument] WHERE DespatchDocumentId= SCOPE_IDENTITY()")
  Return myDb.GetSqlStringCommand(sSQL.ToString)
 End Function

 Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
  Dim sSQL As StringBuilder = New StringBuilder
  sSQL.Append("UPDATE [dbo].[DespatchDocument] SET ")
  sSQL.Append(SaveRecordUpdateSQLGet())
  sSQL.Append(" WHERE " & FieldNames.DespatchDocumentId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
  sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchDocument] WHERE DespatchDocumentId=@WhereId")
  Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
  myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
  Return myDbCommand
 End Function

 Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
  myDb.AddInParameter(myDbCommand, "DespatchDocumentCode", System.Data.DbType.String, DespatchDocumentCode)
  myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, DespatchDocumentDescription)
  myDb.AddInParameter(myDbCommand, "ShowDespatchDocForEntity", System.Data.DbType.Boolean, ShowDespatchDocForEntity)
  myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)

  ' The timestamp is added straight to the SqlCommand, so this only works when mDb produces
  ' SqlClient commands. It is output-only on insert and input/output on update, where its value
  ' feeds the WHERE comparison.
  Dim parameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
  If bIsInsert Then
   parameter.Direction = ParameterDirection.Output
  Else
   parameter.Direction = ParameterDirection.InputOutput
   parameter.Value = ConcurTimeStamp
  End If
  ' ReturnId is read back after execution to set the key of a newly inserted row.
  myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
 End Sub

#End Region

#Region "Validation"

 ''' <summary>
 ''' Checks only what can be tested without the database; the code and description must be
 ''' non-empty, and each failure is added with its field name so the UI can place it.
 ''' </summary>
 Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

  ' NOTE: All fields that are marked as mandatory in the database design must be validated to
  ' ensure that a SQL exception is not raised when the save is performed.
  ' All string fields should be padded to their maximum lengths to prevent an 'Invalid string liternal'
  ' SQL exception.

  Dim result As New List(Of IValidateRecordResult)

  If String.IsNullOrEmpty(DespatchDocumentCode) Then
   result.Add(New ValidateRecordResult(FieldNames.DespatchDocumentCode, "Code must be specified."))
  End If

  If String.IsNullOrEmpty(DespatchDocumentDescription) Then
   result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
  End If

  Return result
 End Function

 ''' <summary>
 ''' Counts other rows with the same code, excluding this one by id; for a record with id 7 and code
 ''' INV it counts rows with code INV and id other than 7, while a new record has id 0 so any row
 ''' with that code counts. The timestamp check is added to the same error list.
 ''' </summary>
 Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
  Dim filterArgs As New FilterArguments
  With filterArgs
   .ClearFilterParameters()
   .DespatchDocumentCode() = DespatchDocumentCode
   .Id("<>") = CInt(ID)
   If RecordCount(CType(filterArgs, IFilterArguments)) > 0 Then
    errors.Add(New ValidateRecordResult(FieldNames.DespatchDocumentCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
   End If

   If IsTimeStampCurrent() = False Then
    errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
   End If

  End With
 End Sub

#End Region

#Region " DeleteRecord "

 ''' <summary>
 ''' Opens by OldId and the timestamp held in this object; the base overload decides whether a
 ''' matching row still exists.
 ''' </summary>
 Public Overrides Function IsTimeStampCurrent() As Boolean
  If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
  Dim filterArgs As New FilterArguments
  With filterArgs
   .ClearFilterParameters()
   .Id() = CInt(OldId)
   .ConcurTimeStamp() = ConcurTimeStamp
   Return IsTimeStampCurrent(CType(filterArgs, IFilterArguments))
  End With
 End Function


 Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

  ' Only a value equal to Integer 0 is rejected here; any other value goes on to OpenRecord, which
  ' also rejects values converting to 0.
  If value.Equals(0) Then
   Return New MethodResult(IMethodResult.MethodResultStatus.UnRecoverableError, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.DespatchDocumentId & " has not been specified.")
  End If

  Dim bSuccess As Boolean
  Dim Result As IMethodResult

  ' Caller and Server clients delegate the delete to DalvaVanProvider, passing the current
  ' EnforceDelete flag.
  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    ' Some form of code will need to be written here that calls the Delete method on the server end
    ' Calling the server will be, normally, through a WCF call
    Result = New MethodResult
    bSuccess = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, Result.ErrorMessage)
    If bSuccess Then
     ' Broadcast event
     If broadCastEvents Then
      Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
     End If
     Result.Result = IMethodResult.MethodResultStatus.Succeeded
    Else
     Result.Result = IMethodResult.MethodResultStatus.Failed
    End If
    Return Result

   Case Else
    Try
     ' Opening loads the row into this object, so after a local delete the instance holds the
     ' deleted record's data.
     Result = OpenRecord(value)

     If Result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
      Return Result
     End If

     ' Already been deleted
     If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
     End If

     ' If record delete cannot be performed then quit
     Result = DeleteRecordOK(value, True)
     If Result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
      Return Result
     End If

     Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
     If Result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
      Return Result
     End If

     ' Delete the record (for real, soft deletes have been performed upto this point)
     Dim deleteFilterArgs As New FilterArguments
     With deleteFilterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
     End With
     Using dbCommand As Common.DbCommand = CreateDeleteDbCommand(CType(deleteFilterArgs, IFilterArguments))
      Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
     End Using

     RecordIsDeleted = True
     DeleteRecordAudit()

     ' Broadcast event
     If broadCastEvents Then
      Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
     End If

     ' Record has been deleted
     Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

    Catch ex As Exception
     ' A SqlException with this Number is reported through the foreign key constraint message.
     ' Any other exception gets the generic message with ex.Message appended.
     If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
      Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
     Else
      Return New MethodResult("Error Deleting 'Despatch Document' Record: " & ex.Message, ex)
     End If
    End Try

  End Select

 End Function

 ''' <summary>
 ''' The local branch appends one error line per child type that still references this id, for
 ''' example "Despatch Document is currently assigned to 3 ... record(s), cannot delete". Any error
 ''' text makes the result UnRecoverableError; otherwise ignoreWarnings True returns success before
 ''' warnings are examined.
 ''' </summary>
 Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

  Dim result As New MethodResult(IMethodResult.MethodResultStatus.UnRecoverableError)

  Dim bSuccess As Boolean
  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    ' Some form of code will need to be written here that calls the Delete method on the server end
    ' Calling the server will be, normally, through a WCF call
    bSuccess = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)
    If bSuccess Then
     result.Result = IMethodResult.MethodResultStatus.Succeeded
    Else
     result.Result = IMethodResult.MethodResultStatus.UnRecoverableError
    End If
    Return result

   Case Else

    Dim sMsgIntro As String = ClassNameAsWords

    ' Check for EntityDocumentEmailAddress
    With New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
     ' Children are counted as of DateTime.Now, the local clock, while DeleteRecord compares
     ' DeletedDate with the server date.
     Dim count As Integer = .RecordCountByDespatchDocumentId(CType(value, Integer), DateTime.Now)
     If count > 0 Then
      result.ErrorMessage &= sMsgIntro & " is currently assigned to " & count & " " & .ClassNameAsWords & " record(s), cannot delete" & vbCrLf
     End If
    End With

    If Len(result.ErrorMessage) > 0 Then
     Return CType(result, IMethodResult)
    End If

    ' Return data if required
    If ignoreWarnings Then
     Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
    End If

    ' Return data if required
    If Len(result.WarningMessage) > 0 Then
     Return CType(result, IMethodResult)
    End If

    result.Result = IMethodResult.MethodResultStatus.Succeeded
    Return CType(result, IMethodResult)
  End Select

 End Function

 Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
  ' A fresh instance on mSysArgs alone, with no transaction, is handed to the base for the per-id
  ' deletes.
  Return DeleteRecordsByIds(CType(New DespatchDocument(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
 End Function

 Public Overrides Function DeleteAllRecords() As IMethodResult
  ' Use the FilterArgs to restrict the extent of the delete
  Dim filterArgs As New FilterArguments
  ' A new FilterArguments carries only its default DeletedDate parameter, so the extent of the
  ' delete depends on how the base applies that parameter.
  Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, False)
 End Function

 ''' <summary>
 ''' There are no child deletions here, so it always succeeds; linked EntityDocumentEmailAddress
 ''' rows are instead blocked earlier by DeleteRecordOK.
 ''' </summary>
 Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
  Try
   Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
  Catch ex As Exception
   Return New MethodResult("Error deleting child records for Despatch Document", ex)
  End Try
 End Function

 Private Function GetDeleteFilterArguments() As FilterArguments
  Dim filterArgs As New FilterArguments
  If EnforceDelete Then
   filterArgs.ClearFilterParameters()
  End If
  Return filterArgs
 End Function

 Public Overrides Sub ReActivateRecord(ByVal value As Object)
  If FieldNames.DeletedDate.Length = 0 Then Exit Sub
  ' A separate instance is opened and saved so this object's own row and change state are left
  ' alone; failures to open or save throw ApplicationException with the result's message.
  With New DespatchDocument(mSysArgs, mDbTransaction)
   Dim result As IMethodResult = .OpenRecord(value)
   If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then Throw New ApplicationException(result.ErrorMessage)

   ' Set up DeletedDate to deleted now
   ' Nudging back one minute is required as this code may execute shortly/immediately after the
   ' deletion of the record and the childrens records.
   ' Some children use the parent Deleted Datetime as a filter for the records that need to be
   ' reactivated when the bizClass is subsequently reactivated
   ' If the children have an identical DeletedDate to their parents than they will not be reactivated
   Dim childDeletedDate As DateTime = .DeletedDate.AddMinutes(-1)

   ' ReActivate record
   .DeletedDate = EmptyDateValue
   result = .SaveRecord()
   If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then Throw New ApplicationException(result.ErrorMessage)

   ' Now reactivate the child recrds with the same deleted date as their parent
   ReActivateChildRecords(value, childDeletedDate)
  End With

 End Sub

 ''' <summary>
 ''' Children are listed by parent id and the nudged date, for example a parent deleted at 10:30
 ''' passes 10:29, and each child then reactivates itself through its own ReActivateRecord.
 ''' </summary>
 Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

  ' Manually cordoned off from generated code
  With New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
   Dim childBizClasses As List(Of EntityDocumentEmailAddress) = .ListAsEntityDocumentEmailAddresssByDespatchDocumentId(CInt(value), originalDeletedDate)
   For Each bizClass As EntityDocumentEmailAddress In childBizClasses
    bizClass.ReActivateRecord(bizClass.ID)
   Next

  End With

 End Sub

#End Region

#Region " ListAs <child BizClass> Based On Parent Filters "

 ''' <summary>
 ''' Same query as ListAsDespatchDocuments, but wraps the results as IQueryable over an in-memory
 ''' array, so further LINQ operators run in memory rather than in SQL.
 ''' </summary>
 Public Function DespatchDocuments() As IQueryable(Of DespatchDocument)
  Return DespatchDocuments(New FilterArguments)
 End Function

 Private Function DespatchDocuments(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchDocument)

  Dim result As New List(Of DespatchDocument)
  Dim sOrderBy As String = String.Empty
  Dim sSQL As String = "SELECT  DespatchDocumentId, DespatchDocumentCode, DespatchDocumentDescription, ShowDespatchDocForEntity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchDocument]"

  Dim datTable As DataTable
  Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
   datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
  End Using

  Dim bizClass As DespatchDocument
  ' Each row becomes its own instance sharing this object's arguments and transaction, filled
  ' through OpenRecordByDataRow without another query.
  For Each datRow As System.Data.DataRow In datTable.Rows
   bizClass = New DespatchDocument(mSysArgs, mDbTransaction)
   bizClass.OpenRecordByDataRow(datRow)
   result.Add(bizClass)
  Next

  Return result.ToArray.AsQueryable
 End Function

 Public Overrides Function ListAsDataTable() As DataTable
  Return ListAsDataTable(New FilterArguments)
 End Function

 Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
   Case Else

    ' sSQL set up is performed in the OptionalStringArgument case statement
    Dim sSQL As String
    Dim sOrderBy As String
    Dim sGroupBy As String
    ' Only an empty OptionalStringArgument is handled; any other value throws, so callers cannot
    ' pick another grid query.
    Select Case filterArgs.OptionalStringArgument
     Case ""
      sSQL = LIST_SQL
      sOrderBy = LIST_SQL_ORDER_BY
      sGroupBy = ""
     Case Else
      Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
    Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, whereSql, sOrderBy, sGroupBy)
     Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
  End Select

 End Function

 Public Overrides Function FetchListForComboControl() As DataTable
  Return FetchListForComboControl(New FilterArguments)
 End Function

 Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

  ' sSQL set up is performned in the optional String aRgument
  Dim sSQL As String
  Dim sOrderBy As String
  Dim sGroupBy As String
  Select Case filterArgs.OptionalStringArgument
   Case ""
    sGroupBy = ""
    sOrderBy = ""
    sSQL = "SELECT  [dbo].[DespatchDocument].DespatchDocumentId As [ID], [dbo].[DespatchDocument].DespatchDocumentDescription AS [Description] FROM [dbo].[DespatchDocument]"
    sOrderBy = " ORDER BY [dbo].[DespatchDocument].DespatchDocumentDescription ASC"

    ' The cast means a filter object of another IFilterArguments type throws InvalidCastException,
    ' and the flag is written onto the caller's own filter object, so combos list only records
    ' with ShowDespatchDocForEntity set.
    CType(filterArgs, FilterArguments).ShowDespatchDocForEntity() = True

   Case Else
    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
  End Select

  Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
  Return FetchListForComboControl(filterArgs, sSQL, whereSql, sOrderBy, sGroupBy)

 End Function

 ''' <summary>
 ''' Rows count as duplicates when their code matches; GetMappedFieldNames turns the column name
 ''' into the name used in datTable before the comparison.
 ''' </summary>
 Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
  ' Define an array of field names that make this record unique
  Dim fieldList As String() = {FieldNames.DespatchDocumentCode}
  fieldList = MyBase.GetMappedFieldNames(fieldList)
  Return Data.IsRecordUniqueInDataTable(datTable, row, fieldList)
 End Function

 Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
  Dim sOrderBy As String = String.Empty
  Return FetchList(filterArgs, sOrderBy)
 End Function

 Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

  ' A missing filter is replaced so the OptionalStringArgument check below can read it; the select
  ' leaves out CreatedDateTime and aliases the rest as headings.
  If filterArgs Is Nothing Then filterArgs = New FilterArguments

  Dim sSQL As String
  Dim sGroupBy As String
  Select Case filterArgs.OptionalStringArgument
   Case ""
    sSQL = "SELECT [dbo].[DespatchDocument].DespatchDocumentId AS [ID], [dbo].[DespatchDocument].DespatchDocumentCode AS [Code], [dbo].[DespatchDocument].DespatchDocumentDescription AS [Description], [dbo].[DespatchDocument].ShowDespatchDocForEntity AS [Show Despatch Doc For Entity], [dbo].[DespatchDocument].DeletedDate AS [Deleted Date], [dbo].[DespatchDocument].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DespatchDocument] "
    sGroupBy = ""
   Case Else
    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
  End Select

  Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
  Return FetchList(filterArgs, sSQL, whereSql, orderBySql, sGroupBy)
 End Function

 Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
   Case Else
    ' No fetch names are handled locally, so any name throws SystemException naming this type;
    ' only provider clients can serve a data set.
    Select Case fetchName
     Case Else
      Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Select
 End Function

 Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
   Case Else
    Select Case methodName
     Case Else
      ' Locally no methods are supported: the message is written into errmsg and False is returned
      ' rather than throwing.
      errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
      Return False
    End Select
  End Select
 End Function

 Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.Caller, ISystemArguments.ClientTypeIndex.Server
    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
   Case Else
    Select Case fetchName
     Case Else
      errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
      Return False
    End Select
  End Select
 End Function

 Public Function ListAsDespatchDocuments() As List(Of DespatchDocument)
  ' Passes Nothing as the filter, so Data.CreateCommand decides what an absent filter means for
  ' this query.
  Return ListAsDespatchDocuments(Nothing)
 End Function

 Private Function ListAsDespatchDocuments(filterArgs As IFilterArguments) As List(Of DespatchDocument)

  Dim result As New List(Of DespatchDocument)
  Dim sOrderBy As String = String.Empty
  Dim sSQL As String = "SELECT  DespatchDocumentId, DespatchDocumentCode, DespatchDocumentDescription, ShowDespatchDocForEntity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchDocument]"

  Dim datTable As DataTable
  Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
   datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
  End Using

  Dim bizClass As DespatchDocument
  For Each datRow As System.Data.DataRow In datTable.Rows
   bizClass = New DespatchDocument(mSysArgs, mDbTransaction)
   bizClass.OpenRecordByDataRow(datRow)
   result.Add(bizClass)
  Next

  Return result
 End Function

#End Region

#Region " ListAs/Count By DeletedDate "

 ''' <summary>
 ''' Each method in this region adds DeletedDate &gt;= value to a new filter that still holds the
 ''' constructor's default DeletedDate parameter, then hands it to the matching list or count
 ''' method.
 ''' </summary>
 Public Function DespatchDocumentsByDeletedDate(value As Date) As IQueryable(Of DespatchDocument)
  Dim filterArgs As New FilterArguments
  With filterArgs
   .DeletedDate(">=") = value
   Return DespatchDocuments(filterArgs:=CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
   .DeletedDate(">=") = value
   Return ListAsDataTable(filterArgs:=CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Function ListAsDespatchDocumentsByDeletedDate(value As Date) As List(Of DespatchDocument)
  Dim filterArgs As New FilterArguments
  With filterArgs
   .DeletedDate(">=") = value
   Return ListAsDespatchDocuments(filterArgs:=CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
   .DeletedDate(">=") = value
   Return FetchListForComboControl(filterArgs:=CType(filterArgs, IFilterArguments))
  End With
 End Function

 Public Function RecordCountByDeletedDate(value As Date) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
   .DeletedDate(">=") = value
   Return RecordCount(CType(filterArgs, IFilterArguments))
  End With
 End Function

#End Region

#Region "New"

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
 ''' Runs for every constructor through the base; UsesDeletedDate tells the base class this table
 ''' keeps DeletedDate.
 ''' </summary>
 Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
  MyBase.NewCommon(sysArgs, transaction)
  ClassNameAsWords = ClassNameToText
  UsesDeletedDate = True
 End Sub

 ''' <summary>
 ''' Returns the same column list as the DataTable schema so OpenRecord results map onto mDataRow by
 ''' name.
 ''' </summary>
 Public Overrides Function GetOpenRecordSelect() As String
  Return FieldNames.OpenRecordSelect
 End Function

 Public Overrides Property RecordData() As Dictionary(Of Object, Object)
  Get
   ' Copies the row into a dictionary keyed by column; the setter does the reverse and re-derives
   ' the state flags from the copied values.
   Return Data.DataRowToRecordData(mDataRow)
  End Get
  Set(value As Dictionary(Of Object, Object))

   ' Iniitalise the the datarow if it hasn't already been set
   If mDataRow Is Nothing Then
    ' Initialise the data row
    NewData()
   End If
   ' Populate the Data Row with the Record Data passed
   ' Any fields not found in the Record Data will have their default values set for the Data Row
   Data.RecordDataToDataRow(value, mDataRow)

   ' Set the oldId
   OldId = ID
   ' The new-record flag comes from the key: a dictionary with DespatchDocumentId 12 gives OldId
   ' 12 and an update on save, while a missing key takes the default 0 and saves as an insert.
   mbIsNew = CInt(mDataRow(FieldNames.DespatchDocumentId)) = 0
   RecordIsDeleted = DeletedDate <> EmptyDateValue

  End Set
 End Property

#End Region

#Region "DataTable Initialisation"

 ''' <summary>
 ''' Defaults here are what AddNew, InitDataRow and RecordData rely on for absent values;
 ''' CreatedDateTime has no default, so a new row holds DBNull there until AddNew sets it.
 ''' </summary>
 Protected Overrides Sub mDataTableInit()

  mDataTable = New DataTable

  With mDataTable
   With .Columns
    .Add(New DataColumn(FieldNames.DespatchDocumentId, System.Type.GetType("System.Int32")) With {.DefaultValue = 0})
    .Add(New DataColumn(FieldNames.DespatchDocumentCode, System.Type.GetType("System.String")) With {.DefaultValue = ""})
    .Add(New DataColumn(DISPLAY_FIELDNAME, System.Type.GetType("System.String")) With {.DefaultValue = ""})
    .Add(New DataColumn(FieldNames.ShowDespatchDocForEntity, System.Type.GetType("System.Boolean")) With {.DefaultValue = False})
    .Add(New DataColumn(FieldNames.DeletedDate, System.Type.GetType("System.DateTime")) With {.DefaultValue = EmptyDateValue})
    .Add(New DataColumn(FieldNames.CreatedDateTime, System.Type.GetType("System.DateTime")))
    .Add(New DataColumn(FieldNames.ConcurTimeStamp, System.Type.GetType("System.Byte[]")) With {.DefaultValue = Nothing})
   End With
  End With

 End Sub

#End Region


End Class
