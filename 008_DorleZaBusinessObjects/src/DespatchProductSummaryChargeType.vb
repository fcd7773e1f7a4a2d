' Business object for one row of the [dbo].[DespatchProductSummaryChargeType] table. The row holds
' a code, a description, a soft-delete date, a creation time and a concurrency timestamp, all in a
' single DataRow (mDataRow) whose columns mDataTableInit defines. Server and console clients pass
' saves, deletes, lists and generic operations to mSysArgs.DalvaVanProvider; other clients
' validate and run SQL themselves through mDb inside mDbTransaction. A save checks fields, code
' uniqueness and the stored timestamp, then inserts or updates and reads back the id and new
' timestamp, so OldId and mbIsNew must be right before it runs. The nested FilterArguments class
' builds the filters that the lookups, counts and lists here use.
Imports System.Text
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.CoolstoreMap
Imports Z.BulkOperations
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel


''' <summary>
''' Inherits BaseBusinessClass, which supplies the row, database, system-argument and transaction
''' fields used below; this class fixes the table, columns, SQL and rules for this one entity.
''' </summary>
<DataContract()>
Public Class DespatchProductSummaryChargeType : Inherits BaseBusinessClass

#Region " Shared Enums "


''' <summary>
''' Members are numbered implicitly from 0 (Undefined) to 8 in declared order, so inserting or
''' reordering a member changes the number of every member after it.
''' </summary>
Public Enum DespatchProductSummaryChargeTypeIndex
  Undefined
  PurchasePrice
  HandlingUnitCharge
  PalletCharge
  PurchaseOrderOperationalCost
  DespatchOperationalCost
  CreditOperationalCost
  PackrunOperationalCost
  DebitOperationalCost
End Enum

#End Region

#Region "  Misc Fields  "
''' <summary>
''' Copied into ClassNameAsWords by NewCommon, so this text appears in the delete messages built
''' from ClassNameAsWords.
''' </summary>
Public Const ClassNameToText As String = "Despatch Product Summary Charge Type"
Public Const TABLE_NAME As String = "[dbo].[DespatchProductSummaryChargeType]"
Public Const DISPLAY_FIELDNAME As String = "DespatchProductSummaryChargeTypeDescription"
Public SkipDbUniquesness As Boolean
''' <summary>
''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
''' reports a mismatch.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
''' <summary>
''' Grid query used by ListAsDataTable; code and description are aliased to readable headings while
''' the id keeps its column name, and the WHERE text and LIST_SQL_ORDER_BY are added when the
''' command is built.
''' </summary>
Private Const LIST_SQL As String = "SELECT DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode As [Despatch Product Summary Charge Type Code], DespatchProductSummaryChargeTypeDescription As [Despatch Product Summary Charge Type Description] FROM [dbo].[DespatchProductSummaryChargeType]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchProductSummaryChargeTypeDescription"


''' <summary>
''' Lets base-class code create a filter of this entity's own FilterArguments type, whose
''' constructor adds the default DeletedDate parameter.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
  Return New FilterArguments
End Function


''' <summary>
''' Maps a property named in a filter expression to its column. ID maps to
''' DespatchProductSummaryChargeTypeId and each other supported name equals its column; any other
''' property, such as DespatchProductSummaryChargeLines, throws NotSupportedException, so a new
''' filterable property needs its own case here.
''' </summary>
Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

  Select Case m.Name

    Case "ID"

      Return "DespatchProductSummaryChargeTypeId"

    Case "DespatchProductSummaryChargeTypeCode"

      Return "DespatchProductSummaryChargeTypeCode"

    Case DISPLAY_FIELDNAME

      Return DISPLAY_FIELDNAME

    Case "DeletedDate"

      Return "DeletedDate"

    Case "CreatedDateTime"

      Return "CreatedDateTime"

    Case "ConcurTimeStamp"

      Return "ConcurTimeStamp"

    Case Else
      Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
  End Select

End Function


Public Overrides ReadOnly Property GenericUIEnabled As Boolean
  Get
    Return False
  End Get
End Property


''' <summary>
''' Shows the code, through UniqueDescription, wherever the object is turned into text, for example
''' in bound lists.
''' </summary>
Public Overrides Function ToString() As String
  Return UniqueDescription
End Function


''' <summary>
''' Built from the code alone, so two objects with the same code give the same text, and a blank
''' record gives an empty string.
''' </summary>
Public Overrides ReadOnly Property UniqueDescription() As String
  Get
    Dim sb As New StringBuilder
    If sb.Length > 0 Then sb.Append(", ")
    sb.Append(DespatchProductSummaryChargeTypeCode)
    Return sb.ToString
  End Get
End Property


''' <summary>
''' Lookups by member use the code column, the same column that ValidateRecordUsingDatabase keeps
''' unique.
''' </summary>
Public Overrides ReadOnly Property FindMember() As String
  Get
    Return "DespatchProductSummaryChargeTypeCode"
  End Get
End Property


''' <summary>
''' Property to return this objects Primary Key Field Name
''' </summary>
Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
  Get
    Return "DespatchProductSummaryChargeTypeId"
  End Get
End Property


''' <summary>
''' For combo binding the id is the stored value and, through DisplayMember, the description is the
''' shown text.
''' </summary>
Public Overrides ReadOnly Property ValueMember() As String
  Get
    Return "DespatchProductSummaryChargeTypeId"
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

#End Region

#Region " Object Properties "


''' <summary>
''' Reads and writes the identity column in mDataRow. A DBNull id reads as 0, the value OpenRecord
''' refuses and RecordData treats as new; assigning Nothing or DBNull stores DBNull.
''' </summary>
Public Overrides Property ID As Object
  Get
    If IsDBNull(mDataRow("DespatchProductSummaryChargeTypeId")) Then
      Return 0
    Else
      Return mDataRow("DespatchProductSummaryChargeTypeId")
    End If
  End Get

  Set(value As Object)
    If value Is Nothing OrElse IsDBNull(value) Then
      mDataRow("DespatchProductSummaryChargeTypeId") = DBNull.Value
    Else
      mDataRow("DespatchProductSummaryChargeTypeId") = value
    End If
  End Set
End Property


''' <summary>
''' Unique business key, at most 10 characters by its StringLength attribute. The setter trims
''' spaces, so ' AB ' is stored, saved and compared for uniqueness as 'AB'.
''' </summary>
<RadPropertyKey(TABLE_NAME, "DespatchProductSummaryChargeTypeCode")>
<StringLength(10)>
<Required(ErrorMessage:="Code is required")>
<DisplayName("Code")>
Public Property DespatchProductSummaryChargeTypeCode As String
  Get
    Return mDataRow("DespatchProductSummaryChargeTypeCode")
  End Get
  Set(value As String)
    mDataRow("DespatchProductSummaryChargeTypeCode") = Trim(value)
  End Set
End Property


''' <summary>
''' Shown text for combos and lists; trimmed on set like the code and limited to 50 characters by
''' its attribute.
''' </summary>
<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
<StringLength(50)>
<Required(ErrorMessage:="Description is required")>
<DisplayName("Description")>
Public Property DespatchProductSummaryChargeTypeDescription As String
  Get
    Return mDataRow(DISPLAY_FIELDNAME)
  End Get
  Set(value As String)
    mDataRow(DISPLAY_FIELDNAME) = Trim(value)
  End Set
End Property


''' <summary>
''' Soft-delete marker. Date.MinValue is stored as EmptyDateValue, and RecordIsDeleted is set true
''' exactly when the stored date differs from EmptyDateValue, so assigning EmptyDateValue marks the
''' record active again in memory.
''' </summary>
<RadPropertyKey(TABLE_NAME, "DeletedDate")>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
<DisplayName("Deleted Date")>
Public Property DeletedDate() As Date
  Get
    Return mDataRow("DeletedDate")
  End Get
  Set(ByVal value As Date)
    If value = Date.MinValue Then value = EmptyDateValue
    RecordIsDeleted = (value <> EmptyDateValue)
    mDataRow("DeletedDate") = value
  End Set
End Property


''' <summary>
''' Read-only here: set in memory by AddNew or loaded from the database, and not among the columns
''' the INSERT writes. A DBNull value reads as Date.MinValue.
''' </summary>
<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
<DisplayName("Created Date Time")>
Public ReadOnly Property CreatedDateTime() As Date
  Get
    If IsDBNull(mDataRow("CreatedDateTime")) Then
      Return Date.MinValue
    Else
      Return mDataRow("CreatedDateTime")
    End If
  End Get
End Property


''' <summary>
''' Row version for optimistic concurrency: the UPDATE matches only when this value equals the
''' stored one, and SaveRecord replaces it with the value read back after every successful write.
''' DBNull reads as Nothing.
''' </summary>
<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
<UIHint("HiddenInput")>
<DisplayName("Concur Time Stamp")>
Public Overrides Property ConcurTimeStamp As Byte()
  Get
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


''' <summary>
''' Queries the lines for this type on every read, through a new DespatchProductSummaryChargeLine on
''' the same system arguments and transaction, passing CreatedDateTime as the date argument; an
''' unsaved object passes id 0.
''' </summary>
Public ReadOnly Property DespatchProductSummaryChargeLines As List(Of DespatchProductSummaryChargeLine)
  Get
    Dim childObj As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
    Return childObj.ListAsDespatchProductSummaryChargeLinesByDespatchProductSummaryChargeTypeId(CInt(ID), CreatedDateTime)
  End Get
End Property
#End Region

#Region " AddNew "


''' <summary>
''' Starts a blank record from CreateDataRow with the column defaults (id 0, empty code and
''' description), marked new so SaveRecord inserts, with CreatedDateTime set to local time and
''' DeletedDate set to EmptyDateValue so the record starts active.
''' </summary>
Public Overrides Sub AddNew()
  mbIsNew = True
  OldId = 0
  RecordIsDeleted = False
  mDataRow = CreateDataRow()

  mDataRow("CreatedDateTime") = Date.Now
  mDataRow("DeletedDate") = EmptyDateValue

End Sub

#End Region

#Region " Clone "


''' <summary>
''' Keeps every field of the current row but sets the id and OldId to 0 and marks the object new, so
''' the next SaveRecord inserts a copy rather than updating the source row.
''' </summary>
Public Overrides Overloads Sub Clone()
  mbIsNew = True
  OldId = 0
  mDataRow("DespatchProductSummaryChargeTypeId") = 0
End Sub

#End Region

#Region " Record Exists "


Public Overrides Overloads Function RecordExists(filterArgs As IFilterArguments) As Boolean
  Return MyBase.RecordExists(filterArgs)
End Function


''' <summary>
''' Looks up by primary key. DBNull gives False without a query; any other value goes through CInt,
''' so a value that cannot convert throws.
''' </summary>
Public Overrides Overloads Function RecordExists(ByVal value As Object) As Boolean
  If IsDBNull(value) Then Return False
  Dim args As New FilterArguments
  With args
    .ClearFilterParameters()
    .Id("=") = CInt(value)
  End With
  Return RecordExists(args)
End Function

#End Region

#Region " InitDataRow "


''' <summary>
''' Fills the given row from a blank row of a new instance's table, so the column set and defaults
''' come from mDataTableInit; FieldNames.ToArray supplies the six column names to carry over.
''' </summary>
Public Overrides Overloads Sub InitDataRow(ByRef dataRow As DataRow)
  Dim refObject As New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
  Dim row As DataRow = refObject.mDataTable.NewRow()
  InitDataRow(dataRow, row, DespatchProductSummaryChargeType.FieldNames.ToArray())
End Sub


''' <summary>
''' Shadows the base call only to fix the returned id type to Integer.
''' </summary>
Public Shadows Function GetIdByCode(value As String) As Integer
  Return MyBase.GetIdByCode(Of Integer)(value)
End Function


Public Overrides Function GetFieldNames() As String()
  Return FieldNames.ToArray()
End Function

#End Region

#Region " Open Record "


''' <summary>
''' Id 0 is refused without a database call; this also covers a DBNull id read through the ID
''' property. Any other value becomes an equality filter on the key.
''' </summary>
Public Overrides Overloads Function OpenRecord(value As Object) As IMethodResult
  If CInt(value) = 0 Then
    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
  End If

  Dim args As New FilterArguments
  With args
    .ClearFilterParameters()
    .Id("=") = CInt(value)
  End With
  Return OpenRecordByFilterArguments(args)
End Function


Public Overrides Overloads Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
  Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function


''' <summary>
''' Opens by code with an equality filter; since saves keep codes unique, at most one record is
''' expected to match.
''' </summary>
Public Function OpenRecordByDespatchProductSummaryChargeTypeCode(despatchProductSummaryChargeTypeCode As String) As IMethodResult

  Dim args As New FilterArguments
  With args
    .ClearFilterParameters()
    .DespatchProductSummaryChargeTypeCode("=") = despatchProductSummaryChargeTypeCode
  End With
  Return OpenRecordByFilterArguments(args)

End Function

#Region " RecordExists uniqueness "


''' <summary>
''' Same equality filter on the code as OpenRecordByDespatchProductSummaryChargeTypeCode, but it
''' only asks whether a match exists, which suits a check before saving.
''' </summary>
Public Function RecordExistsForDespatchProductSummaryChargeTypeCode(despatchProductSummaryChargeTypeCode As String) As Boolean

  Dim args As New FilterArguments
  With args
    .ClearFilterParameters()
    .DespatchProductSummaryChargeTypeCode("=") = despatchProductSummaryChargeTypeCode
  End With
  Return RecordExists(args)

End Function

#End Region

#End Region

#Region " SaveRecord "


Public Overrides Overloads Function SaveRecord() As IMethodResult
  Return MyBase.SaveRecord()
End Function


''' <summary>
''' Action is fixed from mbIsNew before anything else runs, so the audit and broadcast describe an
''' Add on the first save and an Update afterwards.
''' </summary>
Public Overrides Overloads Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

  Dim MethRes As IMethodResult = New MethodResult
  Dim Action As IObjectEvents.zalbeRexAction

  If mbIsNew Then
    Action = IObjectEvents.zalbeRexAction.Add
  Else
    Action = IObjectEvents.zalbeRexAction.Update
  End If

  ' Server and console clients hand the whole save to DalvaVanProvider and return here. The
  ' validation and SQL below run only for other client types. Events are broadcast only when
  ' the provider reports success.
  Select Case mSysArgs.ClientType

    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console

      Dim MR As New MethodResult
      If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MR.ErrorMessage) Then
        If broadCastEvents Then Broadcast(Action, ID)
        MR.Result = IMethodResult.MethodResultStatus.Successful
      Else
        MR.Result = IMethodResult.MethodResultStatus.Failed
      End If

      Return MR

  End Select

  ' Cleared first so that after this call it is True only when this save hit a concurrency
  ' conflict.
  ReOpenRequired = False

  '------------------------------------------------------
  'Validate the object BEFORE we save (abort on fail)
  '------------------------------------------------------
  Dim errs As List(Of IValidateRecordResult) = ValidateRecord()

  '------------------------------------
  'validate record using the database
  '------------------------------------
  ValidateRecordUsingDatabase(errs)

  ' Field errors and database errors are both gathered before returning, so the caller sees every
  ' failure at once and nothing is written while any error remains.
  If errs.Count > 0 Then
    Return New MethodResult(errs)
  End If

  ' An unchanged record returns success with no SQL, audit or broadcast.
  If HasChanges = False Then
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End If

  Try
    '--------------------------
    'Create the Database Command
    '--------------------------

    Dim DBCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

    '--------------------------
    'Execute the Command
    '--------------------------
    If ExecuteNonQuery(mSysArgs, mDbTransaction, DBCmd) = 0 Then
      ' For an update, zero affected rows means the id is gone or ConcurTimeStamp changed since
      ' this copy was read; the caller is told to reopen, and mDataRow keeps its edits.
      ReOpenRequired = True
      Return New MethodResult(IMethodResult.MethodResultStatus.Concur)
    End If

    ' On insert the new identity comes back in the ReturnId output parameter (SCOPE_IDENTITY), so
    ' ID holds the real key before the audit and broadcast use it.
    If mbIsNew Then mDataRow("DespatchProductSummaryChargeTypeId") = CInt(mDb.GetParameterValue(DBCmd, "ReturnId"))
    If "ConcurTimeStamp".Length > 0 Then
      mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(DBCmd, "ConcurTimeStamp")  'mDataRow is required later so DO NOT put in save audit section
    End If

    '----------------------------
    'Save the audit information
    '----------------------------
    SaveRecordAudit(Action)

    '----------------------------
    'accept changes
    '----------------------------
    mDataRow.AcceptChanges()
    ' The broadcast comes after the row is accepted and the new id is stored, so the event carries
    ' the saved key.
    If broadCastEvents Then Broadcast(Action, ID)

    ' OldId is the key that CreateUpdateDbCommand and IsTimeStampCurrent use, so it must equal the
    ' saved id for the next save to update this same row.
    OldId = ID

    '----------------------------
    'Record is now saved
    '----------------------------
    mbIsNew = False

    MethRes.Result = IMethodResult.MethodResultStatus.Successful
  Catch ex As Exception
    ' Any exception, including one from the audit or the broadcast, gives a failed result; by then
    ' the write may already have run, and mbIsNew is left as it was.
    MethRes = New MethodResult("Error Saving Despatch Product Summary Charge Type", ex)
  End Try

  Return MethRes

End Function


''' <summary>
''' Syncs a checked list by id: each checked id with no record gets a new blank record saved without
''' events, and each unchecked id that has a record is deleted with EnforceDelete. Ids are converted
''' to Integer, and the first failing step returns its result, leaving later ids unprocessed.
''' </summary>
Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

  Select Case mSysArgs.ClientType

    ' Server and console clients pass the whole list to DalvaVanProvider, and none of the loops
    ' below run for them.
    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console

      Dim MR As New MethodResult
      If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                                                      unCheckedValues, optionalArgument, MR.ErrorMessage) Then
        MR.Result = IMethodResult.MethodResultStatus.Successful
      Else
        MR.Result = IMethodResult.MethodResultStatus.Failed
      End If

      Return MR

  End Select

  Dim MethRes As IMethodResult
  Dim SalesOrderHedId As Integer = parentId
  Dim args As New FilterArguments

  With args

    For i As Integer = 0 To checkedValues.Length - 1
      Dim id As Integer = checkedValues(i)

      .ClearFilterParameters()
      .Id("=") = id
      If RecordExists(args) = False Then
        AddNew()
        MethRes = SaveRecord(False)
        If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return MethRes
        End If
      End If

    Next

    For i As Integer = 0 To unCheckedValues.Length - 1
      Dim id As Integer = unCheckedValues(i)

      .ClearFilterParameters()
      .Id("=") = id
      If RecordExists(args) Then
        ' EnforceDelete is set on this object and left set after the loop, so it also governs
        ' later DeleteRecord calls on the same instance.
        EnforceDelete = True
        MethRes = DeleteRecordsByFilterArguments(args, False, True)
        If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return MethRes
        End If
      End If

    Next

  End With

  Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

End Function


Public Overrides ReadOnly Property HasChanges As Boolean
  Get
    Return MyBase.HasChanges
  End Get
End Property


''' <summary>
''' The statement is chosen from mbIsNew while the parameters follow bIsInsert; SaveRecord passes
''' mbIsNew for both, so the two agree on that path.
''' </summary>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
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
''' Inserts only code, description and DeletedDate, since the id is an identity column; the same
''' batch reads SCOPE_IDENTITY() and the new row's ConcurTimeStamp into output parameters.
''' </summary>
Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

  Dim MySQL As New StringBuilder
  MySQL.Append("INSERT INTO [dbo].[DespatchProductSummaryChargeType](")
  MySQL.Append("DespatchProductSummaryChargeTypeCode")
  MySQL.Append(", DespatchProductSummaryChargeTypeDescription")
  MySQL.Append(", DeletedDate")
  MySQL.Append(") VALUES(")
  MySQL.Append(" @DespatchProductSummaryChargeTypeCode")
  MySQL.Append(", @DespatchProductSummaryChargeTypeDescription")
  MySQL.Append(", @DeletedDate")
  MySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType] WHERE DespatchProductSummaryChargeTypeId= SCOPE_IDENTITY()")
  Return myDb.GetSqlStringCommand(MySQL.ToString)

End Function


''' <summary>
''' Updates only the row with the original id and the timestamp held in memory, so a row changed
''' elsewhere matches nothing; the SELECT that follows reads the new ConcurTimeStamp back into the
''' same parameter. The SET list comes from SaveRecordUpdateSQLGet.
''' </summary>
Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

  Dim MySQL As New StringBuilder
  MySQL.Append("UPDATE [dbo].[DespatchProductSummaryChargeType] SET ")
  MySQL.Append(SaveRecordUpdateSQLGet())

  MySQL.Append(" WHERE DespatchProductSummaryChargeTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

  MySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType] WHERE DespatchProductSummaryChargeTypeId=@WhereId")

  Dim UpdateCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(MySQL.ToString)

  'Add the ID for the WHERE part of the Update statement
  myDb.AddInParameter(UpdateCommand, "WhereId", DbType.Int32, OldId)

  Return UpdateCommand


End Function


''' <summary>
''' Parameter names match the @ names in both statements. ConcurTimeStamp is added directly as a
''' SqlParameter, which needs the command to be a SqlClient.SqlCommand.
''' </summary>
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

  myDb.AddInParameter(myDbCommand, "DespatchProductSummaryChargeTypeCode", DbType.String, DespatchProductSummaryChargeTypeCode)
  myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DespatchProductSummaryChargeTypeDescription)
  myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)


  ' Output only on insert, where no earlier version exists; on update it carries the current value
  ' into the WHERE clause and receives the new value afterwards.
  Dim ConcurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
  If bIsInsert = True Then
    ConcurParam.Direction = ParameterDirection.Output
  Else
    ConcurParam.Direction = ParameterDirection.InputOutput
    ConcurParam.Value = ConcurTimeStamp
  End If

  ' Filled with SCOPE_IDENTITY() on insert and with @WhereId on update.
  myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

End Sub

#End Region

#Region " ValidateRecord "


''' <summary>
''' Checks only that code and description are non-empty; length limits sit in the property
''' attributes, and code uniqueness is checked by ValidateRecordUsingDatabase.
''' </summary>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

  Dim results As New List(Of IValidateRecordResult)


  If String.IsNullOrEmpty(DespatchProductSummaryChargeTypeCode) Then
    results.Add(New ValidateRecordResult(NameOf(DespatchProductSummaryChargeTypeCode), "Code must be specified."))
  End If


  If String.IsNullOrEmpty(DespatchProductSummaryChargeTypeDescription) Then
    results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
  End If

  Return results

End Function

#Region " Validate Record With Database "


''' <summary>
''' Adds database-backed errors to the caller's list instead of returning a new one.
''' </summary>
Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

  'check that the code is unique and that the record has not been modified by another user
  Dim args As New FilterArguments
  With args
    .ClearFilterParameters()

    .DespatchProductSummaryChargeTypeCode("=") = DespatchProductSummaryChargeTypeCode
    ' Excludes this record's own id, so re-saving an unchanged code is no duplicate; a new record
    ' has ID 0, so any stored row with the code counts. Example: editing id 7 with code 'X'
    ' conflicts only when some other id holds 'X'.
    .Id("<>") = CInt(ID)
    If RecordCount(args) > 0 Then
      errors.Add(New ValidateRecordResult(NameOf(DespatchProductSummaryChargeTypeCode), "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
  End With

  ' Checked before writing so a conflict comes back as a validation error on ConcurTimeStamp; the
  ' UPDATE's own timestamp match remains a second check.
  If Not IsTimeStampCurrent() Then
    errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), ConcurrencyErrorMessage))
  End If

End Sub

#End Region

#End Region

#Region " Is Timestamp Current "


''' <summary>
''' Compares the stored timestamp of the row keyed by OldId with the ConcurTimeStamp held in memory;
''' OldId is used because it is the key the UPDATE will target.
''' </summary>
Public Overrides Function IsTimeStampCurrent() As Boolean

  If "ConcurTimeStamp".Length = 0 Then Return True

  Dim args As New FilterArguments
  With args
    .ClearFilterParameters()
    .Id("=") = CInt(OldId)
    .ConcurTimeStamp("=") = ConcurTimeStamp
  End With
  Return IsTimeStampCurrent(args)

End Function

#End Region

#Region " Delete Record "

''' <summary>
''' Deletes one record by id: id 0 is refused, then the record is opened, checked for referencing
''' lines, its children handled, the row deleted, audited and broadcast.
''' </summary>
Public Overrides Overloads Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

  If value.Equals(0) Then
    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where DespatchProductSummaryChargeTypeId has not been specified.")
  End If

  Select Case mSysArgs.ClientType

    ' Server and console clients hand the delete, with the current EnforceDelete setting, to
    ' DalvaVanProvider and return its outcome.
    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console

      Dim MR As New MethodResult
      If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MR.ErrorMessage) Then
        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
        MR.Result = IMethodResult.MethodResultStatus.Successful
      Else
        MR.Result = IMethodResult.MethodResultStatus.Failed
      End If

      Return MR

  End Select

  Try

    Dim MethRes = OpenRecord(value)

    ' A record that opened and whose DeletedDate is earlier than the server's current date counts
    ' as already deleted and returns success with no SQL, unless EnforceDelete is set.
    If MethRes.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If

    ' A failed open, such as an id with no row, is returned unchanged.
    If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Return MethRes
    End If

    ' DeleteRecordOK is called with ignoreWarnings True, so only errors, such as lines still using
    ' this type, stop the delete here.
    MethRes = DeleteRecordOK(value, True)
    If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Return MethRes
    End If

    MethRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
    If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Return MethRes
    End If


    'Real delete from the Underlying Database
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    ' Runs the delete for the id filter; the number of affected rows is not checked.
    Using DBCmd As DbCommand = CreateDeleteDbCommand(args)
      ExecuteNonQuery(mSysArgs, mDbTransaction, DBCmd)
    End Using
    RecordIsDeleted = True


    '----------------------------
    'Save the audit information
    '----------------------------
    DeleteRecordAudit()
    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

  Catch ex As Exception
    ' SQL Server error 547 is a constraint violation, such as a row elsewhere still referencing
    ' this one; it gets the message built by CoreApplication instead of the generic one.
    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
      Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
    End If
    Return New MethodResult("Error Deleting 'Despatch Product Summary Charge Type' Record: " & ex.Message, ex)
  End Try

End Function


''' <summary>
''' Fails with an error when DespatchProductSummaryChargeLine rows for this id are counted at the
''' current time. Errors return before warnings are looked at, and ignoreWarnings gives success once
''' there are no errors. Example: 3 lines give '... is currently assigned to 3 ... record(s), cannot
''' delete'.
''' </summary>
Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

  Dim Mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)

  Select Case mSysArgs.ClientType

    ' Server and console clients get the check from DalvaVanProvider, which fills the error and
    ' warning messages itself.
    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console

      Dim bRes As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Mr.ErrorMessage, Mr.WarningMessage, ignoreWarnings)

      If bRes Then
        Mr.Result = IMethodResult.MethodResultStatus.Successful
      Else
        Mr.Result = IMethodResult.MethodResultStatus.Failed
      End If

      Return Mr

  End Select

  Dim ObjName As String = ClassNameAsWords

  Dim Cnt As Integer

  Dim DespatchProductSummaryChargeLineObj As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
  Cnt = DespatchProductSummaryChargeLineObj.RecordCountByDespatchProductSummaryChargeTypeId(CInt(value), Date.Now)
  If Cnt > 0 Then
    Mr.ErrorMessage &= ObjName & " is currently assigned to " & Cnt & " " & DespatchProductSummaryChargeLineObj.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
  End If

  If Len(Mr.ErrorMessage) > 0 Then
    Return Mr
  End If

  If ignoreWarnings Then
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End If

  If Len(Mr.WarningMessage) > 0 Then
    Return Mr
  End If

  Mr.Result = IMethodResult.MethodResultStatus.Successful
  Return Mr

End Function


Public Overrides Overloads Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
  ' The helper instance is created from mSysArgs only, without mDbTransaction.
  Return DeleteRecordsByIds(New DespatchProductSummaryChargeType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function


Public Overrides Overloads Function DeleteAllRecords() As IMethodResult
  ' Uses a fresh FilterArguments, which still carries the default DeletedDate parameter its
  ' constructor adds, and broadcasts no events.
  Dim filterArgs As New FilterArguments()
  Return DeleteRecordsByFilterArguments(filterArgs, False, False)
End Function

#Region " Delete Children "


''' <summary>
''' Holds no child deletes and returns success, so DeleteRecord relies on DeleteRecordOK having
''' found no referencing lines.
''' </summary>
Protected Overrides Overloads Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

  Try

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

  Catch ex As Exception
    Return New MethodResult("Error deleting child records for Despatch Product Summary Charge Type", ex)
  End Try

End Function

#End Region

#Region " GetDeleteFilterArguments "
Private Function GetDeleteFilterArguments() As FilterArguments
  Dim args As New FilterArguments
  If EnforceDelete Then
    args.ClearFilterParameters()
  End If
  Return args
End Function
#End Region

#End Region

#Region " ReActivateRecord "


''' <summary>
''' Opens the record on a separate instance, clears its DeletedDate and saves it, then reactivates
''' its lines; a failed open or save throws InvalidOperationException with the result's message
''' before any line is touched.
''' </summary>
Public Overrides Sub ReActivateRecord(value As Object)
  If "DeletedDate".Length = 0 Then Exit Sub
  Dim obj As New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
  Dim MethRes As IMethodResult = obj.OpenRecord(value)
  If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
    Throw New InvalidOperationException(MethRes.ErrorMessage)
  End If

  ' Taken before DeletedDate is cleared and moved back one minute; example: a record deleted at
  ' 10:30 passes 10:29 to the line listing.
  Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
  obj.DeletedDate = EmptyDateValue
  MethRes = obj.SaveRecord()
  If MethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
    Throw New InvalidOperationException(MethRes.ErrorMessage)
  End If

  ReActivateChildRecords(value, originalDeletedDate)

End Sub

#Region " Reactivate Children "


''' <summary>
''' Lists the lines for this type with the given date and calls ReActivateRecord on each line in
''' list order.
''' </summary>
Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

  Dim childObj As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
  Dim objList As List(Of DespatchProductSummaryChargeLine) = childObj.ListAsDespatchProductSummaryChargeLinesByDespatchProductSummaryChargeTypeId(CInt(value), originalDeletedDate)

  For Each child As DespatchProductSummaryChargeLine In objList
    child.ReActivateRecord(child.ID)
  Next

End Sub

#End Region

#End Region

#Region " ListByFilterArguments "


''' <summary>
''' Runs the full-column select with the filter's WHERE and turns each row into its own object
''' sharing this object's system arguments and transaction.
''' </summary>
Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of DespatchProductSummaryChargeType)

  Dim returnValues As New List(Of DespatchProductSummaryChargeType)
  Dim RefObject As DespatchProductSummaryChargeType
  Dim dtb As DataTable
  Dim strSQL As String = "SELECT  DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode, DespatchProductSummaryChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType]"

  Dim strArgs As String = String.Empty

  Using DBCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strArgs)
    dtb = ExecuteDataTable(mSysArgs, mDbTransaction, DBCmd)
  End Using

  For Each dr As DataRow In dtb.Rows
    RefObject = New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
    RefObject.OpenRecordByDataRow(dr)
    returnValues.Add(RefObject)
  Next dr

  Return returnValues

End Function

#Region " ListAsQueryable  "
Public Function DespatchProductSummaryChargeTypes() As IQueryable(Of DespatchProductSummaryChargeType)
  Return DespatchProductSummaryChargeTypes(New FilterArguments())
End Function

''' <summary>
''' Loads rows the same way as ListByFilterArguments; AsQueryable over the array means any further
''' LINQ runs in memory, not as SQL.
''' </summary>
Private Function DespatchProductSummaryChargeTypes(filterArgs As IFilterArguments) As IQueryable(Of DespatchProductSummaryChargeType)
  Dim returnValues As New List(Of DespatchProductSummaryChargeType)
  Dim RefObject As DespatchProductSummaryChargeType
  Dim dtb As DataTable
  Dim strSQL As String = "SELECT  DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode, DespatchProductSummaryChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType]"

  Dim strArgs As String = String.Empty
  Using DBCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strArgs)
    dtb = ExecuteDataTable(mSysArgs, mDbTransaction, DBCmd)
  End Using
  For Each dr As DataRow In dtb.Rows
    RefObject = New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
    RefObject.OpenRecordByDataRow(dr)
    returnValues.Add(RefObject)
  Next dr

  Return returnValues.ToArray.AsQueryable()
End Function
#End Region
#End Region

#Region " ListAsDataTable "


Public Overrides Overloads Function ListAsDataTable() As DataTable
  Return ListAsDataTable(New FilterArguments())
End Function


''' <summary>
''' Non-server clients run LIST_SQL here; only an empty OptionalStringArgument is supported, and any
''' other value throws NotImplementedException.
''' </summary>
Public Overrides Overloads Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

  Select Case mSysArgs.ClientType

    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console
      Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

  End Select

  Dim sqlSelect, sqlOrderBy, sqlGroupBy As String

  Select Case filterArgs.OptionalStringArgument
    Case ""
      sqlSelect = LIST_SQL
      sqlOrderBy = LIST_SQL_ORDER_BY
      sqlGroupBy = ""
    Case Else
      Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
  End Select

  ' The WHERE text comes from the filter's parameters and is passed with the select, order and
  ' group parts to CreateCommand.
  Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

  Using DBCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, strWhere, sqlOrderBy, sqlGroupBy)
    Return ExecuteDataTable(mSysArgs, mDbTransaction, DBCmd)
  End Using

End Function

#End Region

#Region " FetchListForComboControl "


Public Overrides Function FetchListForComboControl() As DataTable
  Return FetchListForComboControl(New FilterArguments)
End Function


''' <summary>
''' Returns rows for combo controls; the query that runs is the later assignment, with ID, Code and
''' Description columns sorted by code. Only an empty OptionalStringArgument is accepted.
''' </summary>
Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
  Dim strSQL As String
  Dim strOrderBy As String = ""
  Dim strGroupBy As String = ""

  Select Case filterArgs.OptionalStringArgument
    Case ""
      'Just the keys to be shown
      strGroupBy = ""
      strOrderBy = ""
      strSQL = "SELECT  [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeId As [ID], [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeCode AS [Code] FROM [dbo].[DespatchProductSummaryChargeType]"
      strOrderBy = " ORDER BY [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeCode ASC"
      '-----------------------------------
      'Keys and Description to be shown
      strSQL = "SELECT  [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeId As [ID], [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeCode AS [Code], [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeDescription AS [Description] FROM [dbo].[DespatchProductSummaryChargeType]"
    Case Else
      Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
  End Select

  Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

  Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)

End Function

#Region " FetchListTestUnique "
''' <summary>
''' Treats the code as the key when testing a row's uniqueness inside an in-memory table, passing
''' the column name through GetMappedFieldNames first.
''' </summary>
Public Overridable Overloads Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
  Dim keys As String() = {"DespatchProductSummaryChargeTypeCode"}
  keys = GetMappedFieldNames(keys)
  Return IsRecordUniqueInDataTable(datTable, row, keys)
End Function
#End Region

#End Region

#Region " FetchList "


Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
  Dim orderBySQL As String = String.Empty
  Return FetchList(filterArgs, orderBySQL)
End Function


''' <summary>
''' A missing filter becomes a new FilterArguments, so the default DeletedDate parameter applies;
''' columns are aliased to display names and orderBySql is passed through as given.
''' </summary>
Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

  If filterArgs Is Nothing Then filterArgs = New FilterArguments
  Dim strSQL As String
  Dim strGroupBy As String

  Select Case filterArgs.OptionalStringArgument
    Case ""
      strSQL = "SELECT [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeId AS [ID], [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeCode AS [Code], [dbo].[DespatchProductSummaryChargeType].DespatchProductSummaryChargeTypeDescription AS [Description], [dbo].[DespatchProductSummaryChargeType].DeletedDate AS [Deleted Date], [dbo].[DespatchProductSummaryChargeType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DespatchProductSummaryChargeType] "
      strGroupBy = ""
    Case Else
      Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
  End Select

  Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

  Return FetchList(filterArgs, strSQL, strWhere, orderBySql, strGroupBy)

End Function

#End Region

#Region " FetchDataSet "


''' <summary>
''' Has no local data sets, so non-server clients get NotImplementedException for every fetchName.
''' </summary>
Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

  Select Case mSysArgs.ClientType

    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console
      Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

  End Select

  Select Case fetchName

    Case Else
      Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
  End Select

End Function

#End Region

#Region " PerformGenericOperation "


''' <summary>
''' No method names are handled locally; for non-server clients errmsg names the method and False is
''' returned.
''' </summary>
Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

  Select Case mSysArgs.ClientType

    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console
      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

  End Select

  Select Case methodName
    Case Else
      errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
      Return False
  End Select

End Function


''' <summary>
''' Same pattern as the string overload: only server and console clients can succeed, through
''' DalvaVanProvider.
''' </summary>
Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

  Select Case mSysArgs.ClientType

    Case ISystemArguments.ClientTypeIndex.Server,
         ISystemArguments.ClientTypeIndex.Console
      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

  End Select


  Select Case fetchName

    Case Else
      errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
      Return False

  End Select

End Function

#End Region

#Region " ListAsList "


''' <summary>
''' Passes Nothing as the filter to the private overload, which hands it straight to CreateCommand.
''' </summary>
Public Function ListAsDespatchProductSummaryChargeTypes() As List(Of DespatchProductSummaryChargeType)
  Return ListAsDespatchProductSummaryChargeTypes(Nothing)
End Function


Private Function ListAsDespatchProductSummaryChargeTypes(filterArgs As IFilterArguments) As List(Of DespatchProductSummaryChargeType)

  Dim returnValues As New List(Of DespatchProductSummaryChargeType)
  Dim RefObject As DespatchProductSummaryChargeType
  Dim dtb As DataTable
  Dim strSQL As String = "SELECT  DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode, DespatchProductSummaryChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType]"

  Dim strArgs As String = String.Empty

  Using DBCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strArgs)
    dtb = ExecuteDataTable(mSysArgs, mDbTransaction, DBCmd)
  End Using

  For Each dr As DataRow In dtb.Rows
    RefObject = New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
    RefObject.OpenRecordByDataRow(dr)
    returnValues.Add(RefObject)
  Next dr

  Return returnValues

End Function

#Region " ListAsListWithProperites  "


''' <summary>
''' Loads only the columns FetchListWithProperties returns for propertyList and wraps each row in
''' its own object.
''' </summary>
Public Function ListAsDespatchProductSummaryChargeTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DespatchProductSummaryChargeType)

  Dim returnValues As New List(Of DespatchProductSummaryChargeType)
  Dim RefObject As DespatchProductSummaryChargeType
  Dim dtb As DataTable

  dtb = FetchListWithProperties(filterArgs, propertyList)

  For Each dr As DataRow In dtb.Rows
    RefObject = New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
    RefObject.OpenRecordByDataRow(dr)
    returnValues.Add(RefObject)
  Next dr

  Return returnValues

End Function

#End Region

#End Region

#Region " DespatchProductSummaryChargeTypesByDeletedDate "


''' <summary>
''' Filters on DeletedDate &gt;= value: with value set to today this returns rows whose deleted date
''' is today or later, not rows deleted before today.
''' </summary>
Public Function DespatchProductSummaryChargeTypesByDeletedDate(value As Date) As IQueryable(Of DespatchProductSummaryChargeType)
  Dim filterArgs As New FilterArguments
  filterArgs.DeletedDate(">=") = value
  Return DespatchProductSummaryChargeTypes(filterArgs)
End Function

#Region " ListAsDataTableByDeletedDate "


''' <summary>
''' Same DeletedDate &gt;= filter, returned as the grid DataTable from ListAsDataTable.
''' </summary>
Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
  Dim filterArgs As New FilterArguments
  filterArgs.DeletedDate(">=") = value
  Return ListAsDataTable(filterArgs)
End Function

#End Region

#Region " ListAsDespatchProductSummaryChargeTypesByDeletedDate "


''' <summary>
''' Same DeletedDate &gt;= filter, returned as a List of loaded objects.
''' </summary>
Public Function ListAsDespatchProductSummaryChargeTypesByDeletedDate(value As Date) As List(Of DespatchProductSummaryChargeType)
  Dim filterArgs As New FilterArguments
  filterArgs.DeletedDate(">=") = value
  Return ListAsDespatchProductSummaryChargeTypes(filterArgs)
End Function

#End Region

#Region " FetchListForComboControlByDeletedDate "


''' <summary>
''' Same DeletedDate &gt;= filter, returned as the ID, Code and Description combo table.
''' </summary>
Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
  Dim filterArgs As New FilterArguments
  filterArgs.DeletedDate(">=") = value
  Return FetchListForComboControl(filterArgs)
End Function

#End Region

#Region " RecordCountByDeletedDate "


''' <summary>
''' Same DeletedDate &gt;= filter, returning only the count of matching rows.
''' </summary>
Public Function RecordCountByDeletedDate(value As Date) As Integer
  Dim filterArgs As New FilterArguments
  filterArgs.DeletedDate(">=") = value
  Return RecordCount(filterArgs)
End Function

#End Region

#End Region

#Region " New "

Public Sub New()
  'do not add code here
  MyBase.New()
End Sub


Public Sub New(sysArgs As ISystemArguments)
  'do not add code here
  MyBase.New(sysArgs)
End Sub


Public Sub New(transaction As DbTransaction)
  'do not add code here
  MyBase.New(transaction)
End Sub


Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
  'DO NOT add code here
  MyBase.New(sysArgs, transaction)
End Sub


''' <summary>
''' After the base setup, sets ClassNameAsWords for messages and UsesDeletedDate, which marks this
''' entity as soft-deleted through its DeletedDate column.
''' </summary>
Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

  'do not add code here
  MyBase.NewCommon(sysArgs, transaction)
  ClassNameAsWords = ClassNameToText
  UsesDeletedDate = True
End Sub

#End Region

#Region " GetOpenRecordSelect "


''' <summary>
''' Same column list as FieldNames.OpenRecordSelect; both must stay in step with the columns defined
''' in mDataTableInit.
''' </summary>
Public Overrides Function GetOpenRecordSelect() As String
  Return "SELECT  DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode, DespatchProductSummaryChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType]"
End Function

#End Region


#Region " Property RecordData "


''' <summary>
''' The getter converts mDataRow to a dictionary. The setter creates the row if it is missing,
''' copies the dictionary in, then derives state: OldId from ID, new when the id is 0, deleted when
''' DeletedDate differs from EmptyDateValue. Example: id 12 makes the next save an UPDATE of row 12.
''' </summary>
Public Overrides Property RecordData As Dictionary(Of Object, Object)
  Get
    Return DataRowToRecordData(mDataRow)
  End Get
  Set(value As Dictionary(Of Object, Object))
    If mDataRow Is Nothing Then NewData()
    RecordDataToDataRow(value, mDataRow)
    OldId = ID
    mbIsNew = (CInt(mDataRow("DespatchProductSummaryChargeTypeId")) = 0)
    RecordIsDeleted = (DeletedDate <> EmptyDateValue)
  End Set
End Property

#End Region

#Region " Data Filtering Class "


''' <summary>
''' Each property takes an optional operator as its index; for example args.Id("&lt;&gt;") = 7 sets
''' a filter on the key column with operator '&lt;&gt;' and value 7. Getters return a default (0,
''' empty string, Date.MinValue or Nothing) when no value is set.
''' </summary>
Public Class FilterArguments : Inherits BaseFilterArguments

  ''' <summary>
  '''DespatchProductSummaryChargeTypeId
  ''' </summary>
  <System.Runtime.CompilerServices.IndexerName("Id")>
  Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
    Get
      Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchProductSummaryChargeTypeId", 0)
    End Get
    Set(value As Integer)
      SetFilter(TABLE_NAME, "DespatchProductSummaryChargeTypeId", DbType.Int32, value, arithOperator)
    End Set
  End Property


  ''' <summary>
  '''DespatchProductSummaryChargeTypeCode
  ''' </summary>
  Public Overloads Property DespatchProductSummaryChargeTypeCode(Optional arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "DespatchProductSummaryChargeTypeCode", "")
    End Get
    Set(value As String)
      ' The code and description filters use AnsiString, while the save parameters use String.
      SetFilter(TABLE_NAME, "DespatchProductSummaryChargeTypeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property


  ''' <summary>
  '''DespatchProductSummaryChargeTypeDescription
  ''' </summary>
  Public Overloads Property DespatchProductSummaryChargeTypeDescription(Optional arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
    End Set
  End Property


  ''' <summary>
  '''DeletedDate
  ''' </summary>
  Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
    Get
      Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
    End Get
    Set(value As Date)
      SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' Sets a from-to filter on DeletedDate through SetDateRange instead of a single operator.
  ''' </summary>
  Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
    SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
  End Sub


  ''' <summary>
  '''CreatedDateTime
  ''' </summary>
  Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
    Get
      Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
    End Get
    Set(value As Date)
      SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
    End Set
  End Property

  Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
    SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
  End Sub


  ''' <summary>
  '''ConcurTimeStamp
  ''' </summary>
  Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
    Get
      Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
    End Get
    Set(value As Byte())
      SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' Every new filter starts with the default DeletedDate parameter; the methods above call
  ''' ClearFilterParameters before setting their own conditions.
  ''' </summary>
  Sub New()

    'do not add any code here
    AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

  End Sub

End Class

#End Region

#Region " Field Names Class "


''' <summary>
''' Column name constants; Id is an alias for the key column and is not repeated by ToArray.
''' </summary>
Public Class FieldNames
  Public Const Id As String = "DespatchProductSummaryChargeTypeId"
  Public Const DespatchProductSummaryChargeTypeId As String = "DespatchProductSummaryChargeTypeId"
  Public Const DespatchProductSummaryChargeTypeCode As String = "DespatchProductSummaryChargeTypeCode"
  Public Const DespatchProductSummaryChargeTypeDescription As String = "DespatchProductSummaryChargeTypeDescription"
  Public Const DeletedDate As String = "DeletedDate"
  Public Const CreatedDateTime As String = "CreatedDateTime"
  Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

  Public Const OpenRecordSelect As String = "SELECT  DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode, DespatchProductSummaryChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeType]"


  Public Shared Function ToArray() As String()
    ' Six names in the same order as the select columns; used by InitDataRow and GetFieldNames.
    Return New String() {DespatchProductSummaryChargeTypeId, DespatchProductSummaryChargeTypeCode, DespatchProductSummaryChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
  End Function
End Class

#End Region

#Region " mDataTableInit "


''' <summary>
''' Defines the in-memory row layout, whose defaults fill each new row: id 0, empty code and
''' description, DeletedDate EmptyDateValue and no stored timestamp. CreatedDateTime has no default,
''' which is why its getter checks for DBNull.
''' </summary>
Protected Overrides Sub mDataTableInit()

  mDataTable = New DataTable()
  With mDataTable
    Dim cId As New DataColumn("DespatchProductSummaryChargeTypeId", GetType(Integer)) : cId.DefaultValue = 0
    .Columns.Add(cId)

    Dim cDespatchProductSummaryChargeTypeCode As New DataColumn("DespatchProductSummaryChargeTypeCode", GetType(String))
    cDespatchProductSummaryChargeTypeCode.DefaultValue = ""
    .Columns.Add(cDespatchProductSummaryChargeTypeCode)

    Dim cDespatchProductSummaryChargeTypeDescription As New DataColumn(DISPLAY_FIELDNAME, GetType(String))
    cDespatchProductSummaryChargeTypeDescription.DefaultValue = ""
    .Columns.Add(cDespatchProductSummaryChargeTypeDescription)

    Dim cDeletedDate As New DataColumn("DeletedDate", GetType(Date)) : cDeletedDate.DefaultValue = EmptyDateValue
    .Columns.Add(cDeletedDate)

    Dim cCreatedDateTime As New DataColumn("CreatedDateTime", GetType(Date))
    .Columns.Add(cCreatedDateTime)

    Dim cConcurTimeStamp As New DataColumn("ConcurTimeStamp", GetType(Byte())) : cConcurTimeStamp.DefaultValue = Nothing
    .Columns.Add(cConcurTimeStamp)

  End With

End Sub

#End Region

End Class
