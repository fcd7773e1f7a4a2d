' Business object for one row of the PickRate table: every property reads and writes a single
' inherited DataRow, mDataRow, by column name, so the schema in mDataTableInit, the SELECT texts
' and FieldNames must all agree. Most operations branch on mSysArgs.ClientType: local and remote
' clients hand the whole object to DalvaVanProvider, while the server side builds SQL, validates
' and executes it itself. Saves use optimistic concurrency. The row's ConcurTimeStamp is sent in
' the UPDATE's WHERE and read back after every write, and OldId keeps the key that the next update
' targets. Records are soft-deleted through DeletedDate, and the nested FilterArguments class
' builds the filter conditions that every open, exists, count, list and delete call uses.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' State lives in the inherited mDataRow and flags such as mbIsNew, OldId and RecordIsDeleted; the
''' open, save, clone and RecordData paths each reset those flags together so they stay consistent
''' with the row.
''' </summary>
<DataContract()>
Public Class PickRate
  Inherits BaseBusinessClass
  '
  Public Const DISPLAY_FIELDNAME As String = "PickRateDescription"
  Public Const ClassNameToText As String = "Pick Rate"
  ''' <summary>
  ''' Used by every FilterArguments entry; the TableName property returns the same literal
  ''' separately, so both must change together.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PickRate]"
  '
  Public SkipDbUniquesness As Boolean
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Used only by ListAsDataTable when OptionalStringArgument is empty; the returned DataTable has
  ''' the columns PickRateId, "Payroll Code" and "Pick Rate Description", without the code.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PickRateId, PayrollCode As [Payroll Code], PickRateDescription As [Pick Rate Description] FROM [dbo].[PickRate]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PickRateDescription"
  '
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    ' Gives base-class code a PickRate-specific filter whose constructor already carries the
    ' default deleted-date parameter.
    Return New PickRate.FilterArguments
  End Function

  ''' <summary>
  ''' Maps a property name to its column for filter expressions; most names map to themselves, ID
  ''' maps to PickRateId, and any other member, for example UniqueDescription, throws
  ''' NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

    Dim propertyName As String
    propertyName = m.Name
    '
    Select Case propertyName
      Case "ID" : Return "PickRateId"
      Case "PickRateCode" : Return "PickRateCode"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "PayrollCode" : Return "PayrollCode"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException(("Using the property '" + (propertyName + "' in filter expressions is not supported.")))
    End Select

  End Function

#Region "Custom Methods"
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    ' Returns only the code, because UniqueDescription is built from PickRateCode alone.
    Return UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      'Row may be replaced with descriptive values which identify the record
      Dim bs = New StringBuilder
      ' On a fresh builder the length is 0, so no separator precedes the first value; a code "A1"
      ' yields "A1", and any field appended after it would get a ", " prefix.
      If bs.Length > 0 Then bs.Append(", ")
      bs.Append(PickRateCode)
      Return bs.ToString()
    End Get
  End Property

  ''' <summary>
  ''' The Find column is PayrollCode, not the code or the description that UniqueDescription and
  ''' DisplayMember use.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
    'Return the name of the database field to be used in the Find function in the user interface
    Return "PayrollCode"
    End Get
  End Property
#End Region
#Region "Pre Defined Methods"
  ''' <summary>
  ''' PrimaryKeyFieldName and ValueMember both name the identity column, so bound lists carry
  ''' PickRateId as their value.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PickRateId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PickRateId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return PickRate.DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName As String
    Get
      Return "[dbo].[PickRate]"
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
#End Region
#Region "Properties"
  ''' <summary>
  ''' Inside a VB property Get, assigning to the property name sets the return value; a DBNull id is
  ''' reported as 0, which OpenRecord, RecordData and Clone treat as "no record".
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow("PickRateId")) Then
        ID = 0
      Else
        ID = mDataRow("PickRateId")
      End If
    End Get
    Set(ByVal value As Object)
      ' Both Nothing and DBNull are stored as DBNull, so reading ID straight afterwards gives 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("PickRateId") = DBNull.Value
      Else
        mDataRow("PickRateId") = value
      End If
    End Set
  End Property
  '
  <DisplayName("Code")>
  <RadPropertyKey("[dbo].[PickRate]", "PickRateCode")>
  <StringLength(50)>
  <Required(ErrorMessage:="Code is required")>
  Public Property PickRateCode As String
    Get
      ' Requires a string in the column; mDataTableInit defaults it to "", but a DBNull read from
      ' the database would make CStr throw.
      Return CStr(mDataRow("PickRateCode"))
    End Get
    Set(ByVal value As String)
      ' VB Trim strips leading and trailing spaces and turns Nothing into "", so " P1 " is stored
      ' as "P1" and a Nothing value still fails ValidateRecord as empty.
      mDataRow("PickRateCode") = Trim(value)
    End Set
  End Property
  '
  <DisplayName("Description")>
  <RadPropertyKey("[dbo].[PickRate]", "PickRateDescription")>
  <StringLength(50)>
  <Required(ErrorMessage:="Description is required")>
  Public Property PickRateDescription As String
    Get
      Return CStr(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(ByVal value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property
  '
  <DisplayName("Payroll Code")>
  <RadPropertyKey("[dbo].[PickRate]", "PayrollCode")>
  <StringLength(50)>
  Public Property PayrollCode As String
    Get
      Return CStr(mDataRow("PayrollCode"))
    End Get
    Set(ByVal value As String)
      mDataRow("PayrollCode") = Trim(value)
    End Set
  End Property
  '
  <DisplayName("Deleted Date")>
  <RadPropertyKey("[dbo].[PickRate]", "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As DateTime
    Get
      ' The getter has no DBNull guard, so it relies on the column default of
      ' Constants.EmptyDateValue; that value means "not deleted".
      Return CDate(mDataRow("DeletedDate"))
    End Get
    Set(ByVal value As DateTime)
      ' DateTime.MinValue is normalised to EmptyDateValue so that both forms of "unset" mean
      ' active, and RecordIsDeleted is recomputed on every assignment to stay in step with the
      ' column.
      If value = DateTime.MinValue Then value = Constants.EmptyDateValue
      Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property
  '
  <DisplayName("Created Date Time")>
  <RadPropertyKey("[dbo].[PickRate]", "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As DateTime
    Get
      ' This column has no default in mDataTableInit, so it stays DBNull until AddNew or a load
      ' fills it; DBNull is reported as DateTime.MinValue.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return DateTime.MinValue
      Else
        Return CDate(mDataRow("CreatedDateTime"))
      End If
    End Get
  End Property
  '
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[dbo].[PickRate]", "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' Nothing means no timestamp is known yet; that is the case for a new row until SaveRecord
      ' reads the value back from the INSERT batch.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property
#End Region

#Region " zalbeRex Generated Code "

#Region "Contructors"
  ''' <summary>
  ''' Every constructor overload passes its arguments straight to the base; class-specific setup is
  ''' kept in the NewCommon override.
  ''' </summary>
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
  ''' Base setup runs first, then the readable class name used in delete messages is stored and
  ''' UsesDeletedDate is switched on.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

#End Region
#Region "Data Methods"
  Public Overrides Function GetOpenRecordSelect() As String
    ' Same column list and order as FieldNames.OpenRecordSelect and the SELECT in the two list
    ' builders; a new column must be added to all of them and to mDataTableInit.
    Return "SELECT  PickRateId, PickRateCode, PickRateDescription, PayrollCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickRate]"
  End Function
  '
  Protected Overrides Sub mDataTableInit()
    '
    mDataTable = New DataTable()
    ' Defaults make a new row hold id 0, empty strings and EmptyDateValue, which is what the CStr
    ' and CDate getters and the "id 0 means new" rule depend on; CreatedDateTime has no default,
    ' hence its DBNull check.
    With mDataTable
      .Columns.Add(New DataColumn("PickRateId", GetType(Integer)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn("PickRateCode", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("PickRateDescription", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("PayrollCode", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
      .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
      .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
    End With
  End Sub
  '
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Converts the current row into a dictionary through the core Data helper; the setter below
      ' performs the reverse mapping.
      RecordData = Global.Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal Value As Dictionary(Of Object, Object))
      ' After the copy, state is re-derived from the data: OldId takes the loaded id, the record
      ' counts as new when PickRateId is 0, and as deleted when DeletedDate is not EmptyDateValue;
      ' a dictionary with id 12 and an empty deleted date gives OldId 12, not new, not deleted.
      If mDataRow Is Nothing Then Me.NewData()
      Global.Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
      Me.OldId = Me.ID
      mbIsNew = (CType(mDataRow("PickRateId"), Integer) = 0)
      Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property
  '
  Public Overrides Sub AddNew()
    ' Resets all three state flags before replacing the row, then stamps a local creation time and
    ' an active deleted date; CreatedDateTime is not among the inserted columns, so that value
    ' stays in the row only.
    mbIsNew = True
    Me.OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow.Item("CreatedDateTime") = DateTime.Now()
    mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
  End Sub
  '
  Public Overrides Sub Clone()
    ' Keeps every field value but zeroes the id and OldId, so the next SaveRecord inserts a copy;
    ' the kept ConcurTimeStamp is ignored because insert parameters are output-only.
    mbIsNew = True
    Me.OldId = 0
    mDataRow.Item("PickRateId") = 0
  End Sub
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull answers False without a query; any other value must convert to Integer or the cast
    ' throws.
    If IsDBNull(value) Then Return False
    Dim filterArgs = New FilterArguments
    With filterArgs
      ' The constructor's default deleted-date parameter is cleared here, so the exists test is by
      ' id alone.
      .ClearFilterParameters()
      .Id() = CType(value, Integer)
      Return Me.RecordExists(filterArgs)
    End With
  End Function
  '
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A throwaway PickRate supplies a row with this class's schema and defaults; that row, the
    ' caller's row and the full field list go to the base overload.
    Dim dr = New PickRate(mSysArgs, mDbTransaction).mDataTable.NewRow()
    Me.InitDataRow(dataRow, dr, {PickRate.FieldNames.Id, PickRate.FieldNames.PickRateCode, PickRate.FieldNames.PickRateDescription, PickRate.FieldNames.PayrollCode, PickRate.FieldNames.DeletedDate, PickRate.FieldNames.CreatedDateTime, PickRate.FieldNames.ConcurTimeStamp})
  End Sub
  '
  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    ' Fixes the base generic lookup to Integer, the type of PickRateId.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  '
  Public Overrides Function GetFieldNames() As String()
    ' Id and PickRateId hold the same string, so this list equals FieldNames.ToArray.
    Return {PickRate.FieldNames.Id, PickRate.FieldNames.PickRateCode, PickRate.FieldNames.PickRateDescription, PickRate.FieldNames.PayrollCode, PickRate.FieldNames.DeletedDate, PickRate.FieldNames.CreatedDateTime, PickRate.FieldNames.ConcurTimeStamp}
  End Function
#End Region
#Region "Open Method"
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CType turns Nothing into 0, so both 0 and Nothing fail here without a query; a value that
    ' cannot convert to Integer throws instead.
    If CType(value, Integer) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs = New PickRate.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id() = CType(value, Integer)
      Return OpenRecordByFilterArguments(filterArgs)
    End With
  End Function
  '
  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region
#Region "Specific Unique Field Open/Exists Methods"
  ''' <summary>
  ''' Opens by code through the same filter path as OpenRecord; codes are kept unique by
  ''' ValidateRecordUsingDatabase, which also counts deleted rows.
  ''' </summary>
  Public Function OpenRecordByPickRateCode(ByVal pickRateCode As String) As IMethodResult
    Dim filterArgs = New PickRate.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PickRateCode() = pickRateCode
      Return OpenRecordByFilterArguments(filterArgs)
    End With
  End Function
  '
  Public Function RecordExistsForPickRateCode(ByVal pickRateCode As String) As Boolean
    Dim filterArgs = New PickRate.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PickRateCode() = pickRateCode
      Return Me.RecordExists(filterArgs)
    End With
  End Function
#End Region
#Region "Save Methods"
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' The action is fixed from mbIsNew before any branch, so both the client and server paths
  ''' broadcast Insert or Update. The server path runs in a set order: validate, check the database,
  ''' skip if unchanged, execute, read back the id and timestamp, audit, accept changes, broadcast,
  ''' then reset OldId and mbIsNew.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim method As New MethodResult
    Dim objectEvent As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      objectEvent = IObjectEvents.zalbeRexAction.Insert
    Else
      objectEvent = IObjectEvents.zalbeRexAction.Update
    End If
    '
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote
        Dim result As New MethodResult
        ' Client path: the provider performs the whole save, and the event is broadcast only after
        ' it reports success.
        If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(objectEvent, Me.ID)
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.ServerError
        End If
        Return result
    End Select
    '
    'Server side will get here 
    Me.ReOpenRequired = False
    'Validate item
    Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
    'Validate item with database if required:
    Me.ValidateRecordUsingDatabase(errors)
    'process collected errors
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    End If
    'Test for no changes
    If Not Me.HasChanges Then
      ' Returns success without a query, audit or broadcast, and the timestamp is not refreshed.
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If
    '
    Try
      Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
      ' Zero affected rows means no row matched both OldId and the sent timestamp; if another save
      ' changed row 12 first, its timestamp differs and the result is PKChanged, with
      ' ReOpenRequired set.
      If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, myDbCommand) = 0 Then
        Me.ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.PKChanged)
      End If
      ' For inserts the new identity comes from the @ReturnId output that SCOPE_IDENTITY fills in
      ' the INSERT batch.
      If mbIsNew Then mDataRow.Item("PickRateId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
      ' The literal is non-empty, so this always runs; storing the new timestamp lets the next
      ' update's WHERE match.
      If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
      ' The audit runs while the row still holds its pending changes; AcceptChanges then marks
      ' them as saved, so HasChanges can report no changes on the next save.
      Me.SaveRecordAudit(objectEvent)
      mDataRow.AcceptChanges()
      If broadCastEvents Then Me.Broadcast(objectEvent, Me.ID)
      ' OldId follows the saved id so that the next UPDATE's WHERE targets it, and clearing
      ' mbIsNew makes the next save an update.
      Me.OldId = Me.ID
      mbIsNew = False
      method.Result = IMethodResult.MethodResultStatus.Successful
    Catch ex As Exception
      ' Any exception becomes a failed result carrying the exception; mbIsNew and OldId are left
      ' as they were, so a retry repeats the same action.
      method = New MethodResult("Error Saving Pick Rate", ex)
    End Try
    'Return method result
    Return method
  End Function
  '
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      ' Client path: the provider performs the whole checked-list update and returns only success
      ' or ServerError.
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote
        Dim result As New MethodResult
        If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.ServerError
        End If
        Return result
    End Select
    ' parentId must convert to Integer or the cast throws before any record is touched.
    Dim myParentId As Integer = CType(parentId, Integer)
    'Update all data selected
    Dim filterArgs As New PickRate.FilterArguments
    With filterArgs
      For i As Integer = 0 To checkedValues.Length - 1
        Dim checkedId As Integer = CType(checkedValues(i), Integer)
        .ClearFilterParameters()
        '
        'Test if the record already exists
        If Me.RecordExists(filterArgs) Then Continue For
        ' A failed save returns its result at once and ends the loop; records saved earlier in the
        ' loop stay saved, since no rollback happens here.
        Me.AddNew()
        Dim RtnMethod As IMethodResult = Me.SaveRecord(False)
        If RtnMethod.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return RtnMethod
        End If
      Next
      'Remove all where the data has been removed in the source table
      For j As Integer = 0 To unCheckedValues.Length - 1
        ' Each unchecked value must convert to Integer and is looked up by id only after the
        ' filter is cleared.
        Dim unCheckedId As Integer = CType(unCheckedValues(j), Integer)
        .ClearFilterParameters()
        .Id = unCheckedId
        '
        'Test if the record already exists
        If Not Me.RecordExists(filterArgs) Then Continue For
        '
        Me.EnforceDelete = True
        ' EnforceDelete is set just before this delete and stays True on this object after the
        ' method returns.
        Dim RtnMethod As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
        If RtnMethod.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return RtnMethod
        End If
      Next
    End With
    ' Reached only when both loops finish without an unsuccessful result.
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function
#End Region
#Region "Save - Specific Methods"
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  '
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDB As Database, ByVal bIsInsert As Boolean) As DbCommand
    ' The command type is chosen from mbIsNew while parameter directions use bIsInsert; SaveRecord
    ' passes mbIsNew for both, so they agree.
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDB)
    Else
      myDbCommand = CreateUpdateDbCommand(myDB)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDB, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function
  '
  ''' <summary>
  ''' Function to create Insert Db Command
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    ' Inserts only the code, description, payroll code and deleted date; the batch then reads
    ' SCOPE_IDENTITY and the new row's timestamp into @ReturnId and @ConcurTimeStamp, which
    ' SaveRecord copies into the row.
    Dim strSql As New StringBuilder
    strSql.Append("INSERT INTO [dbo].[PickRate](")
    strSql.Append(PickRate.FieldNames.PickRateCode)
    strSql.Append(", " & PickRate.FieldNames.PickRateDescription)
    strSql.Append(", " & PickRate.FieldNames.PayrollCode)
    strSql.Append(", " & PickRate.FieldNames.DeletedDate)

    strSql.Append(") VALUES(")
    strSql.Append(" @" & PickRate.FieldNames.PickRateCode)
    strSql.Append(", @" & PickRate.FieldNames.PickRateDescription)
    strSql.Append(", @" & PickRate.FieldNames.PayrollCode)
    strSql.Append(", @" & PickRate.FieldNames.DeletedDate)
    strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PickRate] WHERE PickRateId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(strSql.ToString)
  End Function
  '
  ''' <summary>
  ''' Function to create Update Db Command
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    ' The SET list comes from the base SaveRecordUpdateSQLGet; WHERE uses both the old key and the
    ' timestamp so that a concurrent change matches no row, and the trailing SELECT returns the
    ' new timestamp.
    Dim strSql As New StringBuilder
    strSql.Append("UPDATE [dbo].[PickRate] SET ")
    strSql.Append(Me.SaveRecordUpdateSQLGet)
    strSql.Append(" WHERE PickRateId = @WhereId")
    strSql.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
    strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PickRate] WHERE PickRateId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
    ' Bound to OldId, not ID, so a record whose key changed in memory is still found by the key it
    ' was loaded with.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function
  '
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    ' These names match the @ placeholders in the INSERT text; DeletedDate is sent as held in the
    ' row, so EmptyDateValue is written for active records.
    myDb.AddInParameter(myDbCommand, "PickRateCode", DbType.String, Me.PickRateCode)
    myDb.AddInParameter(myDbCommand, "PickRateDescription", DbType.String, Me.PickRateDescription)
    myDb.AddInParameter(myDbCommand, "PayrollCode", DbType.String, Me.PayrollCode)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    'ConcurTimeStamp
    Dim mySParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      mySParameter.Direction = ParameterDirection.Output
    Else
      mySParameter.Direction = ParameterDirection.InputOutput
      mySParameter.Value = Me.ConcurTimeStamp
    End If
    ' Added for both commands; the UPDATE batch fills it with @WhereId, and only inserts read it
    ' back.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
#End Region
#Region "Validation Methods"
  ''' <summary>
  ''' Presence checks only: a code or description that is empty after Trim produces one error each,
  ''' so both can be reported together; the StringLength limits are not checked here.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    'Test that PickRateCode has been specified
    If String.IsNullOrEmpty(Me.PickRateCode) Then
      errors.Add(New ValidateRecordResult("PickRateCode", "Code must be specified."))
    End If
    'Test that PickRateDescription has been specified
    If String.IsNullOrEmpty(Me.PickRateDescription) Then
      errors.Add(New ValidateRecordResult(PickRate.DISPLAY_FIELDNAME, "Description must be specified."))
    End If
    Return errors
  End Function
  '
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    'Test that PickRateCode is not being duplicated    
    Dim filterArgs = New PickRate.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PickRateCode() = Me.PickRateCode
      .ID("<>") = CType(Me.ID, Integer)
      If Me.RecordCount(filterArgs) > 0 Then
        errors.Add(New ValidateRecordResult("PickRateCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With
    'Test that record is still current
    If Not Me.IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", PickRate.ConcurrencyErrorMessage))
    End If
  End Sub
  '
  Public Overrides Function IsTimeStampCurrent() As Boolean
    'Has a build in record lock strategy. Must return true if the Concur TimeStamp is not included 
    If "ConcurTimeStamp".Length = 0 Then Return True
    'Test that record is still current
    Dim filterArgs = New PickRate.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id() = CType(Me.OldId, Integer)
      .ConcurTimeStamp() = Me.ConcurTimeStamp
      Return Me.IsTimeStampCurrent(filterArgs)
    End With
  End Function
#End Region
#Region "Delete Methods"
  ''' <summary>
  ''' Equals(0) matches only a boxed Integer zero, so a Long 0 or a string "0" passes this guard.
  ''' Server side, the order is: open, skip if already deleted, DeleteRecordOK, DeleteChildren,
  ''' execute the delete, then audit and broadcast.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim result As IMethodResult
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords() & " & record where PickRateId has not been specified.")
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote
        Dim method As New MethodResult
        ' Client path: EnforceDelete is passed along so that the provider can apply the same
        ' forced-delete choice.
        If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, method.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          method.Result = IMethodResult.MethodResultStatus.Successful
        Else
          method.Result = IMethodResult.MethodResultStatus.ServerError
        End If
        Return method
    End Select
    Try
      result = Me.OpenRecord(value)
      ' When the opened record has a DeletedDate before the server date and the delete is not
      ' enforced, it is treated as already deleted and success is returned with no further work.
      If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      End If
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
      ' Warnings are always ignored at this step, whatever the caller passed; the caller's
      ' ignoreWarnings reaches only DeleteChildren and the client provider.
      result = Me.DeleteRecordOK(value, True)    'Ignore Warnings enabled!
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
      result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
      'Prepare arguments to delete record
      Dim filterArgs = New PickRate.FilterArguments
      '
      With filterArgs
        .ClearFilterParameters()
        .Id() = CType(value, Integer)
        ' The statement itself comes from the base CreateDeleteDbCommand, given only the id filter
        ' built here.
        Using MyDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)    'Use delete filter arguments to delete
          Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, MyDbCommand)
        End Using
      End With
      ' Flags the object, writes the delete audit, then broadcasts, so the broadcast comes after
      ' the audit entry.
      Me.RecordIsDeleted = True
      Me.DeleteRecordAudit()
      'Broadcast Delete event
      If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      ' A SqlException with this Number is reported through the foreign-key constraint message;
      ' every other exception gets the generic delete message.
      If TypeOf ex Is SqlException AndAlso (CType(ex, SqlException)).Number = 547 Then
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      Else
        Return New MethodResult("Error Deleting '" & "Pick Rate" & "' Record: " & ex.Message, ex)
      End If
    End Try
  End Function
  '
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Starts as Failed so that each path must set success explicitly.
    Dim method As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, method.ErrorMessage, method.WarningMessage, ignoreWarnings) Then
          method.Result = IMethodResult.MethodResultStatus.Successful
        Else
          method.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return method
    End Select
    'Server side processing will get here
    Dim objectName As String
    objectName = Me.ClassNameAsWords
    ' Server path: an error message returns the Failed result; otherwise ignoreWarnings gives
    ' success at once, a warning message returns Failed, and with neither the result becomes
    ' Successful.
    If Len(method.ErrorMessage) > 0 Then
      Return method
    End If
    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    If Len(method.WarningMessage) > 0 Then Return method
    method.Result = IMethodResult.MethodResultStatus.Successful
    Return method
  End Function
  '
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The fresh worker instance is built from mSysArgs alone, so it does not receive this object's
    ' mDbTransaction.
    Return DeleteRecordsByIds(New PickRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  '
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' The new filter is not cleared, so it still carries the constructor's default deleted-date
    ' parameter.
    Dim filterArgs As New PickRate.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function
  '
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' There are no child tables to remove, so this returns success; it is the hook DeleteRecord
    ' calls before deleting the row itself.
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Pick Rate", ex)
    End Try
  End Function
  '
  Private Function GetDeleteFilterArguments() As PickRate.FilterArguments
    '
    Dim filterArgs = New PickRate.FilterArguments
    'ignore deleted date if enforced delete is true
    If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
    ' Without EnforceDelete the constructor's default deleted-date parameter remains in the
    ' returned filter.
    Return filterArgs
  End Function
#End Region
#Region "Re-Activate Methods"
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is non-empty, so this never exits early.
    If "DeletedDate".Length = 0 Then Exit Sub
    '
    Dim clsObj = New PickRate(mSysArgs, mDbTransaction)
    Dim MethodResult As IMethodResult = clsObj.OpenRecord(value)
    If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New ApplicationException(MethodResult.ErrorMessage)
    End If
    ' Children are later reactivated from one minute before the parent's deletion; a parent
    ' deleted at 10:30 passes 10:29.
    Dim previousDeletedDate As DateTime = clsObj.DeletedDate.AddMinutes(-1)
    clsObj.DeletedDate = Constants.EmptyDateValue
    MethodResult = clsObj.SaveRecord()
    If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New ApplicationException(MethodResult.ErrorMessage)
    End If
    Me.ReActivateChildRecords(value, previousDeletedDate)
  End Sub
  '
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
  End Sub
#End Region
#Region "List Methods"
  ''' <summary>
  ''' Uses a fresh filter, so the constructor's default deleted-date parameter applies; each row
  ''' becomes its own PickRate on the shared transaction, and the result is an in-memory array
  ''' exposed as IQueryable, so later LINQ runs over loaded objects rather than SQL.
  ''' </summary>
  Public Function PickRates() As IQueryable(Of PickRate)
    Return PickRates(New PickRate.FilterArguments)
  End Function
  Private Function PickRates(ByVal filterArgs As IFilterArguments) As IQueryable(Of PickRate)
    Dim clsObjCol As New List(Of PickRate)
    Dim sql As String = "SELECT  PickRateId, PickRateCode, PickRateDescription, PayrollCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickRate]"
    Dim strOrderBy As String = String.Empty
    Dim datTable As DataTable
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strOrderBy)
      datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each datRow As DataRow In datTable.Rows
      Dim clsObj = New PickRate(Me.mSysArgs, mDbTransaction)
      clsObj.OpenRecordByDataRow(datRow)
      clsObjCol.Add(clsObj)
    Next
    Return clsObjCol.ToArray.AsQueryable
  End Function
  '
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New PickRate.FilterArguments)
  End Function
  '
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      ' Client path: the provider returns the table directly.
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote

        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select
    '
    'Server side processing here....
    Dim sql, strOrderBy, strGroupBy As String     'All must be assigned or trouble!
    '
    'Any optionalStringArguments to process ?
    Select Case filterArgs.OptionalStringArgument
      ' VB string comparison treats Nothing as "", so a Nothing argument takes this case; every
      ' other value throws SystemException, and a Nothing filterArgs would throw earlier.
      Case "" : sql = PickRate.LIST_SQL : strOrderBy = PickRate.LIST_SQL_ORDER_BY : strGroupBy = ""
      Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE text comes from the filter's parameter list, so the default deleted-date parameter
    ' shapes the result unless it was cleared.
    Dim strWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
    Dim datTable As DataTable
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strWhereSQL, strOrderBy, strGroupBy)
      datTable = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCommand)
    End Using
    Return datTable
  End Function
  '
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New PickRate.FilterArguments)
  End Function
  '
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, strWhereSQL, strOrderBy, strGroupBy As String     'All must be assigned or trouble!
    'Any optionalStringArguments to process ?
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strGroupBy = "" : strOrderBy = ""
        ' The combo list returns ID, Code and Description aliases ordered by code; the first empty
        ' ORDER BY assignment is replaced on the next line.
        sql = "SELECT  [dbo].[PickRate].PickRateId As [ID], [dbo].[PickRate].PickRateCode AS [Code], [dbo].[PickRate].PickRateDescription AS [Description] FROM [dbo].[PickRate]"
        strOrderBy = " ORDER BY [dbo].[PickRate].PickRateCode ASC"
        '
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        '
        'Some filtering required.
        CType(filterArgs, PickRate.FilterArguments).Id(">") = -1
        '
      Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The case above has just added an Id greater than -1 condition to the caller's own filter
    ' object, so that object keeps the extra condition after the call.
    strWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, strWhereSQL, strOrderBy, strGroupBy)
  End Function

  ''' <summary>
  ''' Test if Combo Control Item to be added to a combo control is unique and therefore appropriate
  ''' to be added to the combo control datTable
  '''     - Used in 'Fetch methods' where new record(s) are added.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' Uniqueness for combo rows is by code alone, translated to the table's column names by
    ' GetMappedFieldNames before comparison.
    Dim uniqueFields() As String = {"PickRateCode"}
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return Me.FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced with a fresh one, which brings the default deleted-date
    ' parameter.
    If filterArgs Is Nothing Then filterArgs = New PickRate.FilterArguments()
    Dim sql, strWhereSQL, strGroupBySql As String     'All must be assigned or trouble!

    'Any optionalStringArguments to process ?
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Selects display-aliased columns without CreatedDateTime; the ORDER BY comes only from
        ' the caller, and the one-argument overload passes an empty one.
        sql = "SELECT [dbo].[PickRate].PickRateId AS [ID], [dbo].[PickRate].PickRateCode AS [Code], [dbo].[PickRate].PickRateDescription AS [Description], [dbo].[PickRate].PayrollCode AS [Payroll Code], [dbo].[PickRate].DeletedDate AS [Deleted Date], [dbo].[PickRate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PickRate] "
        strGroupBySql = ""

      Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    strWhereSQL = (Data.CreateWhereFromArrayList(filterArgs))
    Return Me.FetchList(filterArgs, sql, strWhereSQL, orderBySql, strGroupBySql)
  End Function

  ''' <summary>
  ''' Client path forwards; on the server no fetch names are defined, so every name throws
  ''' SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote

        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    'Server side processing will get here.....
    Select Case fetchName
      Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
  End Function

  ''' <summary>
  ''' Client path forwards; on the server every method name is unsupported, so errmsg is set and
  ''' False is returned.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    'Server side processing will get here...
    Select Case methodName
      Case Else
        errmsg = ("MethodName = " + (methodName + (" is not supported for " + Me.GetType().Name)))
        Return False
    End Select
  End Function
  '
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    'Client Server Processing ?
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ClientLocal, ISystemArguments.ClientTypeIndex.ClientRemote

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    'Server side processing will get here...
    Select Case fetchName
      Case Else
        errMsg = ("FetchName = " + (fetchName + (" is not supported for " + Me.GetType().Name)))
        Return False
    End Select
  End Function
#End Region
#Region "List Methods - For Compatibility"
  Public Function ListAsPickRates() As List(Of PickRate)
    ' Passes Nothing as the filter, unlike PickRates, which passes a fresh filter carrying the
    ' default deleted-date parameter.
    Return ListAsPickRates(Nothing)
  End Function
  '
  Private Function ListAsPickRates(ByVal filterArgs As IFilterArguments) As List(Of PickRate)
    Dim clsObjCol As New List(Of PickRate)
    Dim sql As String = "SELECT  PickRateId, PickRateCode, PickRateDescription, PayrollCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickRate]"
    Dim strOrderBy As String = String.Empty
    Dim datTable As DataTable
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strOrderBy)
      datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each datRow As DataRow In datTable.Rows
      Dim _PickRate = New PickRate(Me.mSysArgs, mDbTransaction)
      _PickRate.OpenRecordByDataRow(datRow)
      clsObjCol.Add(_PickRate)
    Next
    Return clsObjCol
  End Function
  ''' <summary>
  ''' Each ByDeletedDate method puts a DeletedDate greater-or-equal condition on a fresh filter,
  ''' next to its default deleted-date parameter, and calls the matching list or count method; a
  ''' value of 1 January selects rows deleted on or after that date.
  ''' </summary>
  Public Function PickRatesByDeletedDate(value As Date) As IQueryable(Of PickRate)
    Dim filterArgs = New PickRate.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.PickRates(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim filterArgs = New PickRate.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPickRatesByDeletedDate(value As Date) As List(Of PickRate)
    Dim filterArgs = New PickRate.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsPickRates(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs = New PickRate.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(value As Date) As Integer
    Dim filterArgs = New PickRate.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(filterArgs)
  End Function

#End Region
#Region "FilterArguments Class"
  ''' <summary>
  ''' Each property writes a condition keyed by table and column through SetFilter, with an optional
  ''' comparison such as Id("&gt;") = -1; the getters ignore the operator and return 0, "",
  ''' Date.MinValue or Nothing when no value is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments
    '
    Public Sub New()
      ' Every new filter starts with the default deleted-date parameter; ClearFilterParameters
      ' removes it, which is why the single-record lookups call it first.
      MyBase.AddDefaultDeletedDateParameter(PickRate.TABLE_NAME, "DeletedDate")
    End Sub
    '
    Public Shadows Property [Id](Optional arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(PickRate.TABLE_NAME, "PickRateId", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(PickRate.TABLE_NAME, "PickRateId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    '
    Public Property PickRateCode(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(PickRate.TABLE_NAME, "PickRateCode", "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(PickRate.TABLE_NAME, "PickRateCode", DbType.String, value, arithOperator)
      End Set
    End Property
    '
    Public Property PickRateDescription(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(PickRate.TABLE_NAME, PickRate.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(PickRate.TABLE_NAME, PickRate.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property
    '
    Public Property PayrollCode(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(PickRate.TABLE_NAME, "PayrollCode", "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(PickRate.TABLE_NAME, "PayrollCode", DbType.String, value, arithOperator)
      End Set
    End Property
    '
    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(PickRate.TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        Me.SetFilter(PickRate.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Both date range helpers delegate to SetDateRange on their own column, giving a from-to
    ''' condition instead of a single comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      Me.SetDateRange(PickRate.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(PickRate.TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        Me.SetFilter(PickRate.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      Me.SetDateRange(PickRate.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(PickRate.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        Me.SetFilter(PickRate.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
  End Class
#End Region
#Region "FieldNames Class"
  ''' <summary>
  ''' Column-name constants; Id and PickRateId hold the same string, so either may be used in field
  ''' lists.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "PickRateId"
    Public Const PickRateId As String = "PickRateId"
    Public Const PickRateCode As String = "PickRateCode"
    Public Const PickRateDescription As String = "PickRateDescription"
    Public Const PayrollCode As String = "PayrollCode"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    '
    Public Const OpenRecordSelect As String = "SELECT  PickRateId, PickRateCode, PickRateDescription, PayrollCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickRate]"
    '
    Public Shared Function ToArray() As String()
      Return {FieldNames.PickRateId, FieldNames.PickRateCode, FieldNames.PickRateDescription, FieldNames.PayrollCode, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
    End Function

  End Class

#End Region
#End Region
  '
  Public Function CreatePickRateUpdateTransaction(packIds As List(Of Integer), newPickRateId As Integer, Optional trans As DbTransaction = Nothing) As Boolean
    Try
      Dim mgr = New TransactionManager(Me.mSysArgs, trans)
      'Create a new transaction header
      Dim mgrTransHeader = mgr.CreateTransHeader(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PickRate, "")
      Dim mgrTransPack = New TransPack()
      For Each i As Integer In packIds
        Dim p As New Pack(Me.mSysArgs, trans)
        If p.OpenRecord(i).Result <> IMethodResult.MethodResultStatus.Successful Then Return False
        mgrTransPack = New TransPack()
        mgrTransPack.PackId = i
        mgrTransPack.LookupField = p.LookupField
        mgrTransPack.OldPickRateId = p.PickRateId
        mgrTransPack.PickRateId = newPickRateId
        mgrTransHeader.TransPack.Add(mgrTransPack)
      Next
      Dim mgrProcess = New TransactionManagerProcessObjects(Me.mSysArgs, trans, mgrTransHeader)
      ' Processing runs only when at least one pack was collected.
      If mgrTransHeader.TransPack.Count > 0 Then
        mgr.Process(mgrProcess)
      End If
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  End Class
