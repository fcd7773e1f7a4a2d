' Represents one row of the SubsidyType table as an editable business object held in a single
' DataRow, with open, list, save, soft delete and reactivate operations. When the system arguments
' report an Api or Web client, saves, deletes, checks and fetches go to the provider on mSysArgs.
' For other clients the class builds parameterised SQL itself and runs it through the core Data
' helpers on the current transaction. Optimistic concurrency rests on the ConcurTimeStamp column:
' the value is read back after each insert or update, and it must still match in the update's
' WHERE clause. The nested FilterArguments class builds the filters that open, count, exists and
' list calls pass in, and FieldNames holds the column list shared by the select text, InitDataRow
' and the DataTable layout.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' DataContract marks the class for data contract serialization. The methods below share this
''' state: mDataRow holds the field values, mbIsNew and OldId decide insert versus update and supply
''' the update's where id, and RecordIsDeleted mirrors DeletedDate.
''' </summary>
<DataContract()> _
Public Class SubsidyType
  Inherits BaseBusinessClass

#Region "Constructor Code"

  ''' <summary>
  ''' Added to the validation errors when IsTimeStampCurrent reports a mismatch, so the save stops
  ''' before any SQL runs.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  'Used to specify named fields for display when applying combo controls to a datagrid.
  Public Const DISPLAY_FIELDNAME As String = "SubsidyTypeDescription"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which is how the delete failure messages name the
  ''' record type.
  ''' </summary>
  Public Const ClassNameToText As String = "Subsidy Type"
  ''' <summary>
  ''' Bracketed, schema-qualified name returned by TableName and passed as the table key to
  ''' SetFilter and to every RadPropertyKey attribute.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[SubsidyType]"
  Public SkipDbUniquesness As Boolean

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
  ''' Extends the base initialisation by naming the record type for messages and flagging that this
  ''' table records deletion in a DeletedDate column.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Gives base-class routines a FilterArguments of this table's own kind, so the filters they
  ''' build use the SubsidyType columns and the default deleted-date parameter.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

#End Region

#Region "Needed To Support Entity Framework Queries"

  ''' <summary>
  ''' The column aliases give readable grid headers. Only ListAsDataTable uses this, together with
  ''' the ORDER BY below, which sorts by description.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT SubsidyTypeId, SubsidyTypeCode As [Subsidy Type Code], SubsidyTypeDescription As [Subsidy Type Description] FROM [dbo].[SubsidyType]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubsidyTypeDescription"

#End Region

#Region "Used for UI Generation"

  ''' <summary>
  ''' Translates a property name to its column name. For example, "SubsidyTypeDescription" gives
  ''' DISPLAY_FIELDNAME and "ID" gives "SubsidyTypeId". Any other name, such as "UniqueDescription",
  ''' throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "SubsidyTypeId"
      Case "SubsidyTypeCode"
        Return "SubsidyTypeCode"
      Case "SubsidyTypeDescription"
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

#End Region

#Region "Generic Methods Required To Support UI"

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Lists and combos that display the object show the same text as UniqueDescription, which here
  ''' is just the code.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

#End Region

#Region "Generic Properties - Depending on control data entry form layout property names do not need to be same as field names."

  ''' <summary>
  ''' Yields the stored SubsidyTypeCode alone. Because the setter trims, a code entered as " ABC "
  ''' comes back as "ABC".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim value As New StringBuilder
      If value.Length > 0 Then
        value.Append(", ")
      End If
      value.Append(SubsidyTypeCode)
      Return value.ToString
    End Get
  End Property

  ''' <summary>
  ''' FindMember, ValueMember and DisplayMember tell generic lookups and bound combos which column
  ''' to search, which to store and which to show: search by code, store the id, show the
  ''' description.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return "SubsidyTypeCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "SubsidyTypeId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "SubsidyTypeId"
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
  ''' A DBNull id reads as 0. That is the same value the column default and Clone give an unsaved
  ''' record, so callers can CInt the result and test it against 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow.Item("SubsidyTypeId")) Then Return 0
      Return mDataRow.Item("SubsidyTypeId")
    End Get
    Set(value As Object)
      ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item("SubsidyTypeId") = DBNull.Value
      Else
        mDataRow.Item("SubsidyTypeId") = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The attributes give UI and validation layers a display name, a column key, a maximum length
  ''' and a required check. The setter trims, so "  ABC " is stored as "ABC", and Trim(Nothing)
  ''' stores an empty string, which ValidateRecord then rejects.
  ''' </summary>
  <DisplayName("Code")>
  <RadPropertyKey(TABLE_NAME, "SubsidyTypeCode")>
  <StringLength(50)>
  <Required(ErrorMessage:="Code is required")>
  Public Property SubsidyTypeCode() As String
    Get
      Return CType(mDataRow.Item("SubsidyTypeCode"), String)
    End Get
    Set(ByVal value As String)
      mDataRow.Item("SubsidyTypeCode") = Trim(value)

    End Set
  End Property

  ''' <summary>
  ''' Same pattern as the code: the value is trimmed on set, the attribute limits it to 100
  ''' characters, and an empty value fails ValidateRecord.
  ''' </summary>
  <DisplayName("Description")>
  <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
  <StringLength(100)>
  <Required(ErrorMessage:="Description is required")>
  Public Property SubsidyTypeDescription() As String
    Get
      Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal value As String)
      mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)

    End Set
  End Property

  <DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return CType(mDataRow.Item("DeletedDate"), Date)
    End Get
    Set(ByVal value As Date)
      ' An unset Date holds Date.MinValue. It is normalised to the empty-date marker before
      ' RecordIsDeleted is worked out, so both forms of "not deleted" leave the flag False. Any
      ' other date marks the record deleted.
      If value = Date.MinValue Then
        value = Constants.EmptyDateValue
      End If
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow.Item("DeletedDate") = value

    End Set
  End Property

  <DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      ' The column has no default, so a row not yet filled from the database can hold DBNull here.
      ' That reads as Nothing, which for DateTime is DateTime.MinValue.
      If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
      Return CType(mDataRow.Item("CreatedDateTime"), DateTime)
    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' The column default of Nothing is stored as DBNull, so a record that has never been saved
      ' returns Nothing. After a save, the row holds the value read back from the database.
      If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
      Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
    End Get
    Set(ByVal value As Byte())
      mDataRow.Item("ConcurTimeStamp") = value
    End Set
  End Property

#End Region

#Region "Generic Public Methods"

  ''' <summary>
  ''' Starts a blank unsaved record: a new row with the column defaults and OldId 0 so there is no
  ''' update target. The creation time comes from the local clock, and DeletedDate is set to the
  ''' empty marker so the record counts as active.
  ''' </summary>
  Public Overrides Sub AddNew()

    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow
    mDataRow.Item("CreatedDateTime") = DateTime.Now
    mDataRow.Item("DeletedDate") = Constants.EmptyDateValue

  End Sub

  ''' <summary>
  ''' Turns the loaded record into an unsaved copy by zeroing both the id and OldId while keeping
  ''' the other field values. The next SaveRecord therefore inserts a new row instead of updating
  ''' the source row.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0
    mDataRow.Item("SubsidyTypeId") = 0

  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull means no record. Any other value goes through CInt, so a non-numeric string throws
  ''' InvalidCastException and Nothing becomes id 0.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(args)
  End Function

  ''' <summary>
  ''' Ensures properties in the DataRow are 'in sync' with the DataObjects properties.
  ''' </summary>
  ''' <param name="dataRow"></param>
  ''' <remarks></remarks>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A throwaway instance on the same arguments and transaction supplies a row built from this
    ' class's DataTable. The base overload can then align the given row with the same columns and
    ' defaults listed in FieldNames.
    Dim tempTable As New SubsidyType(mSysArgs, mDbTransaction)
    Dim newDataRow As DataRow = tempTable.mDataTable.NewRow
    InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Only supports one unique code.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  '''<remarks></remarks>
  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

#Region "Open"

  ''' <summary>
  ''' Same column list as FieldNames.ToArray, in the order of the DataTable columns.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' Opens the record where the ID matches the value argument.
  ''' </summary>
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    ' CInt(Nothing) is also 0, so a missing id returns Fail without querying the database. A
    ' DBNull value throws InvalidCastException at this point.
    If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return OpenRecordByFilterArguments(args)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Goes through the same filter path as OpenRecord, with an exact code match in place of the id.
  ''' </summary>
  Public Function OpenRecordBySubsidyTypeCode(subsidyTypeCode As String) As IMethodResult
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .SubsidyTypeCode("=") = subsidyTypeCode
    End With
    Return Me.OpenRecordByFilterArguments(args)
  End Function

#End Region

#Region "RecordExists - by uniques (other than Id)"

  Public Function RecordExistsForSubsidyTypeCode(subsidyTypeCode As String) As Boolean

    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .SubsidyTypeCode("=") = subsidyTypeCode
    End With
    Return RecordExists(args)

  End Function

#End Region

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Saves in a fixed order. First the fields are validated, then uniqueness and the timestamp are
  ''' checked against the database, and an unchanged record stops there. Otherwise the insert or
  ''' update runs, the id and timestamp are read back, then come audit, accepting changes and the
  ''' broadcast, and finally the saved id becomes OldId.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

    Dim result As IMethodResult = New MethodResult
    ' The action is fixed before saving because mbIsNew is cleared afterwards, and the audit and
    ' broadcast must still report Add for a first save.
    Dim action As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Add
    Else
      action = IObjectEvents.zalbeRexAction.Modify
    End If

    ' Api and Web clients save through the provider and return at once, skipping the local
    ' validation, change check and SQL below. Events are broadcast only when the provider reports
    ' success.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        result = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(action, ID)
          End If
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Exception
        End If
        Return result
    End Select

    ' Cleared on each local save attempt and set again only when the update matched no row, so
    ' callers can tell that the record must be reloaded.
    ReOpenRequired = False
    Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
    ' The database checks add to the same list, so field errors, duplicate-code errors and
    ' stale-timestamp errors come back together in one result.
    ValidateRecordUsingDatabase(validationErrors)

    If validationErrors.Count > 0 Then
      Return New MethodResult(validationErrors)
    End If

    'Has this record ever been changed?
    If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Try

      ' mbIsNew picks both the insert or update SQL and whether the timestamp parameter is output
      ' only or input-output.
      Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      Dim rowCnt As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      ' The row count covers only the INSERT or UPDATE, not the trailing SELECT. An update whose
      ' WHERE found no row with both OldId and the old timestamp returns 0, which is reported as
      ' RecordChangedByAnotherUser with ReOpenRequired set.
      If rowCnt = 0 Then
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
      End If

      'Get the inserted Id if a new record.  Or, save the concurrency timestamp if existing record
      If mbIsNew Then
        ' The SQL's trailing SELECT fills ReturnId from SCOPE_IDENTITY(), which is the identity
        ' created by this insert. For updates the parameter only echoes the where id and is not
        ' read.
        mDataRow.Item("SubsidyTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
      End If
      If "ConcurTimeStamp".Length > 0 Then
        ' The server's new timestamp replaces the one just sent, so the next update's WHERE clause
        ' matches this row.
        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
      End If

      'Add entry to record audit (if not a new record) and set mDataRow row state to accepted so that the 'Has Updates' flags reset.
      SaveRecordAudit(action)
      ' AcceptChanges comes after the id and timestamp are written, so the row state is Unchanged
      ' including those two values.
      mDataRow.AcceptChanges()
      If broadCastEvents Then
        Broadcast(action, ID)
      End If

      ' OldId must follow the saved id because CreateUpdateDbCommand uses OldId as the where id.
      ' After an insert, this is what makes the next save an update.
      OldId = ID
      mbIsNew = False

      'Return the result
      result.Result = IMethodResult.MethodResultStatus.Success

    Catch ex As Exception
      ' Any exception becomes a failed result that carries the exception, instead of propagating
      ' to the caller.
      result = New MethodResult("Error Saving Subsidy Type", ex)
    End Try

    Return result

  End Function

  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

    ' Api and Web clients hand the checked and unchecked lists to the provider and return its
    ' outcome.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        Dim methodResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
          Return methodResult
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Exception
          Return methodResult
        End If
    End Select

    Dim idOfParent As Integer = CInt(parentId)

    'Create a data object based on table having a many to many relationship with this object.  Use it to: 
    '  1) see if required records already exist and update if not
    '  2) delete redundant records.
    Dim args As New FilterArguments
    With args
      For i As Integer = 0 To checkedValues.Length - 1
        Dim manyId As Integer = CInt(checkedValues(i))
        .ClearFilterParameters()
        If Not RecordExists(args) Then
          AddNew()

          Dim result1 As IMethodResult = SaveRecord(False)
          If result1.Result <> IMethodResult.MethodResultStatus.Success Then Return result1
        End If
      Next

      ' Each unchecked id that still exists is deleted through the id filter, with EnforceDelete
      ' set. The first failure is returned, and later ids are not processed.
      For i As Integer = 0 To unCheckedValues.Length - 1
        Dim manyId As Integer = CInt(unCheckedValues(i))
        .ClearFilterParameters()
        .Id("=") = manyId
        If RecordExists(args) Then
          EnforceDelete = True
          Dim result1 As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
          If result1.Result <> IMethodResult.MethodResultStatus.Success Then Return result1
        End If
      Next

    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

  End Function

#End Region

#Region "Save Record - Supporting Routines"

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      'Determine if any changes have been made which need to be saved.
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The SQL is chosen by mbIsNew while the parameters follow bIsInsert. SaveRecord passes mbIsNew
  ''' for both, so they agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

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
  ''' Only code, description and deleted date are inserted. The batch's second statement reads the
  ''' new identity and its ConcurTimeStamp into output parameters in the same round trip.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
    Dim strSql As New StringBuilder
    strSql.Append("INSERT INTO [dbo].[SubsidyType](")
    strSql.Append("SubsidyTypeCode")
    strSql.Append(", SubsidyTypeDescription")
    strSql.Append(", DeletedDate")
    strSql.Append(") VALUES(")
    strSql.Append(" @SubsidyTypeCode")
    strSql.Append(", @SubsidyTypeDescription")
    strSql.Append(", @DeletedDate")
    strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SubsidyType] WHERE SubsidyTypeId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(strSql.ToString())
  End Function

  ''' <summary>
  ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE matches both the old id and
  ''' the timestamp the object was loaded with, so the UPDATE touches no row if another save has
  ''' already changed the timestamp.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
    Dim strUpdate As New StringBuilder
    strUpdate.Append("UPDATE [dbo].[SubsidyType] SET ")
    strUpdate.Append(SaveRecordUpdateSQLGet())
    strUpdate.Append(" WHERE SubsidyTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    strUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SubsidyType] WHERE SubsidyTypeId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strUpdate.ToString())
    ' WhereId takes OldId, not ID, so the row is found by the id it was loaded or last saved
    ' under.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function

  ''' <summary>
  ''' Parameter names must match the @ names in both SQL texts. DISPLAY_FIELDNAME doubles as the
  ''' description's parameter name.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, "SubsidyTypeCode", DbType.[String], SubsidyTypeCode)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.[String], SubsidyTypeDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The timestamp parameter is added directly to the SqlCommand, so this path needs a SQL Server
    ' command. CType throws InvalidCastException for any other provider's command.
    Dim tsParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' An insert has no old timestamp to compare, so the parameter only returns the new value. An
    ' update sends the loaded value for the WHERE and receives the new one.
    If bIsInsert Then
      tsParam.Direction = ParameterDirection.Output
    Else
      tsParam.Direction = ParameterDirection.InputOutput
      tsParam.Value = ConcurTimeStamp
    End If
    ' Both SQL texts assign @ReturnId, so the parameter is declared as output for inserts and
    ' updates alike.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

  ''' <summary>
  ''' Only checks that code and description are non-empty. Since the setters trim, a value made only
  ''' of spaces also fails here. Length limits stay with the attributes.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(SubsidyTypeCode) Then
      errors.Add(New ValidateRecordResult("SubsidyTypeCode", "Code must be specified."))
    End If

    If String.IsNullOrEmpty(SubsidyTypeDescription) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If

    Return errors

  End Function

  ''' <summary>
  ''' Counts other rows with the same code, excluding this record by its id. An unsaved record has
  ''' ID 0, so any existing row with that code counts.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of IValidateRecordResult))
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .SubsidyTypeCode("=") = SubsidyTypeCode
      .Id("<>") = CInt(ID)
    End With
    If Me.RecordCount(args) > 0 Then
      errors.Add(New ValidateRecordResult("SubsidyTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' Checked here as well, so a stale edit is reported as a validation error before the UPDATE
    ' runs, not only through a zero row count.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub

#End Region

#Region "Time Stamp Methods"

#Region "IsTimeStampCurrent"

  ''' <summary>
  ''' Compares OldId and the timestamp held in the row against the database through the base
  ''' IsTimeStampCurrent overload.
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

#End Region

#Region "Delete Record"

  ''' <summary>
  ''' For local clients the steps are: open the record and return early when its DeletedDate is
  ''' before the server date, check DeleteRecordOK, delete children, delete the row, then audit and
  ''' broadcast.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    ' Equals(0) compares against a boxed Integer, so only an Integer 0 is caught here. A Long 0 or
    ' the string "0" passes on to the later steps.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " record where SubsidyTypeId has not been specified.")
    End If

    Dim result As IMethodResult
    Select Case mSysArgs.ClientType
      ' Api and Web clients delete through the provider, which receives both EnforceDelete and
      ' ignoreWarnings. The local steps below are skipped.
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        result = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Exception
        End If
        Return result
    End Select

    Try
      result = OpenRecord(value)
      ' GetServerDate is queried only when the open succeeded. A record whose DeletedDate is
      ' earlier than the server date is reported as Success with nothing deleted, unless
      ' EnforceDelete is set.
      If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
      ' DeleteRecordOK is called with ignoreWarnings True, so only errors, not warnings, can stop
      ' the delete at this point.
      result = DeleteRecordOK(value, True)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Return result
      End If
      ' Children are handled before the row itself is removed.
      result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

      '... Delete Record.
      Dim args As New FilterArguments
      With args
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      End Using

      'Record has been deleted - mark as such.
      RecordIsDeleted = True
      ' The audit and the broadcast come after the delete SQL has run.
      DeleteRecordAudit()

      If broadCastEvents Then
        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      'SqlException Number 547 is attempting to delete a record with related rows in another table which will not allow the 
      'foreign key constraint to be violated - the database will prevent it.  By detecting it here the user is given a sensible
      'message rather than the raw sql exception error.
      If TypeOf ex Is SqlException Then
        If CType(ex, SqlException).Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        End If
      End If
      ' Any other failure comes back with the record type in the message, and the exception is
      ' kept on the result.
      Return New MethodResult("Error Deleting 'Subsidy Type' Record: " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Determine if the record can safely be deleted - that is, that there are no sub records which reference this record.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

    ' The result starts as Fail. For Api and Web clients, the provider's verdict replaces the
    ' status and fills the error and warning messages.
    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return methodResult
    End Select

    Dim displayName = ClassNameAsWords
    'Only the error message is returned from derived versions of this method - and then only when FastDeleteEnabled = True.  The warnings are generated after all child classes have
    'been checked for existence of child records.
    If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
    'Only return full details of each derived DeleteRecordOK if we actually want to delete the record.
    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    ' Warnings stop the delete only when the caller has not asked to ignore them.
    If Len(methodResult.WarningMessage) > 0 Then Return methodResult
    methodResult.Result = IMethodResult.MethodResultStatus.Success
    Return methodResult

  End Function

  Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    ' Hands the ids to the base routine along with a new SubsidyType built from mSysArgs alone,
    ' without this object's transaction.
    Return DeleteRecordsByIds(New SubsidyType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Delete all records for this table.  All other tables holding Foreign Key references to this table must be blank,
  ''' otherwise a foreign key constraint error will occur and no records will be deleted.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' A fresh FilterArguments carries only the default deleted-date parameter that its constructor
    ' adds. False is passed for both flags.
    Dim args As New FilterArguments
    Return DeleteRecordsByFilterArguments(args, False, False)
  End Function

  ''' <summary>
  ''' Deletes all Child records which will be rendered meaningless by the deletion of this record.
  ''' </summary>
  ''' <param name="value">Id of the parent record</param>
  ''' <param name="broadCastEvents"></param>
  ''' <returns></returns>
  ''' <remarks>This routine is overridable - if it is known that there are no child records then the routine need not be Overridden.</remarks>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    ' No child tables are handled for this record type, so Success is returned. DeleteRecord still
    ' calls this step before removing the row.
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Subsidy Type", ex)
    End Try

  End Function

#End Region

#Region "ReActivate Deleted Record"

  ''' <summary>
  ''' Works on a separate instance, so this object's loaded row is left untouched. A failure to open
  ''' or to save is thrown as InvalidOperationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)

    If "DeletedDate".Length = 0 Then Exit Sub

    Dim objToReactivate = New SubsidyType(mSysArgs, mDbTransaction)

    Dim result As IMethodResult = objToReactivate.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(result.ErrorMessage)
    End If

    ' Captured before the date is cleared and moved back one minute. For example, a record deleted
    ' at 10:30 passes 10:29 to ReActivateChildRecords.
    Dim previousDeletedDate = objToReactivate.DeletedDate.AddMinutes(-1)
    objToReactivate.DeletedDate = Constants.EmptyDateValue
    ' Saving the cleared date goes through full validation, so a duplicate code or a stale
    ' timestamp stops the reactivation.
    result = objToReactivate.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(result.ErrorMessage)
    End If

    ReActivateChildRecords(value, previousDeletedDate)

  End Sub

  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    'This record may have child records with the same deleted date - they may need reactivating.
    'This object's Delete Deletion routine would delete the same children - so cheat and open any child objects and
    'call them directly.

  End Sub

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments
    If EnforceDelete Then args.ClearFilterParameters()
    Return args
  End Function

#End Region

#Region "List Records - ListByFilterArguments"

  ''' <summary>
  ''' Loads every matching row with the full OpenRecordSelect and no ORDER BY, so row order is
  ''' whatever the database returns. Each row becomes its own SubsidyType on the same system
  ''' arguments and transaction.
  ''' </summary>
  Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of SubsidyType)
    Dim selectSQL As String = FieldNames.OpenRecordSelect
    Dim orderBy As String = String.Empty
    Dim myDataTable As DataTable
    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBy)
      myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim results As New List(Of SubsidyType)
    Dim newRecord As SubsidyType
    For Each dr As DataRow In myDataTable.Rows
      newRecord = New SubsidyType(mSysArgs, mDbTransaction)
      newRecord.OpenRecordByDataRow(dr)
      results.Add(newRecord)
    Next
    Return results
  End Function

#End Region

#Region "List As IQueryable"

  ''' <summary>
  ''' Returns a table consisting of all records in our base table.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function SubsidyTypes() As IQueryable(Of SubsidyType)
    Return SubsidyTypes(New FilterArguments())
  End Function

  ''' <summary>
  ''' Loads rows the same way as ListByFilterArguments. The result is an in-memory array wrapped as
  ''' IQueryable, so LINQ applied afterwards filters already loaded objects and adds nothing to the
  ''' SQL.
  ''' </summary>
  Private Function SubsidyTypes(filterArgs As IFilterArguments) As IQueryable(Of SubsidyType)
    Dim selectSQL As String = FieldNames.OpenRecordSelect
    Dim orderBy As String = String.Empty
    Dim myDataTable As DataTable
    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBy)
      myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim results As New List(Of SubsidyType)
    Dim newRecord As SubsidyType
    For Each dr As DataRow In myDataTable.Rows
      newRecord = New SubsidyType(mSysArgs, mDbTransaction)
      newRecord.OpenRecordByDataRow(dr)
      results.Add(newRecord)
    Next
    Return results.ToArray.AsQueryable
  End Function

#End Region

#Region "List as DataTable"

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Api and Web clients get the table from the provider. Locally, only an empty
  ''' OptionalStringArgument is accepted, and any other value throws NotImplementedException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider().ListAsDataTable(Me, filterArgs)
    End Select

    Dim selectSQL, orderBySql, groupBySql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSQL = LIST_SQL
        orderBySql = LIST_SQL_ORDER_BY
        groupBySql = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' CreateCommand receives both the filter arguments and the WHERE text derived from them.
    Dim whereCriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Dim myDataTable As DataTable
    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereCriteria, orderBySql, groupBySql)
      myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Return myDataTable

  End Function

#End Region

#Region "DropDowns"

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Only an empty OptionalStringArgument is handled, and other values throw
  ''' NotImplementedException. The base overload receives the select, the WHERE text and the
  ''' ordering.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim selectFields, whereSql, orderBySql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        'Limited data, typically used by dropdowns....
        whereSql = ""
        orderBySql = ""

        selectFields = "SELECT  [dbo].[SubsidyType].SubsidyTypeId As [ID], [dbo].[SubsidyType].SubsidyTypeCode AS " &
                       "[Code] FROM [dbo].[SubsidyType]"
        orderBySql = " ORDER BY [dbo].[SubsidyType].SubsidyTypeCode ASC"

        ' The combo list that is passed on holds an ID column plus a Description column, ordered
        ' by description.
        selectFields = "SELECT  [dbo].[SubsidyType].SubsidyTypeId As [ID], [dbo].[SubsidyType].SubsidyTypeDescription AS " &
                       "[Description] FROM [dbo].[SubsidyType]"
        orderBySql = " ORDER BY [dbo].[SubsidyType].SubsidyTypeDescription ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereCriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectFields, whereCriteria, orderBySql, whereSql)

  End Function

  ''' <summary>
  ''' Only the code column is compared, so two rows with the same description but different codes
  ''' both pass.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    'Return the primary code field value.
    Dim uniqueFieldsOnly As String() = {"SubsidyTypeCode"}
    'Remove any fields like 'ID' which have been added as they cannot be checked.
    uniqueFieldsOnly = GetMappedFieldNames(uniqueFieldsOnly)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldsOnly)
  End Function

#End Region

#Region "FetchList"

  ''' <summary>
  ''' Uses an array list of related (ANDED) filter parameters to obtain required list.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    ' An empty ORDER BY leaves the row order to the database.
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' Uses an array list of related (ANDED) filter parameters to obtain required list.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

    Dim selectSql As String
    Dim groupBySql As String

    ' Nothing is replaced by a fresh FilterArguments, which still carries the default deleted-date
    ' parameter from its constructor.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Unlike LIST_SQL, this select also returns the deleted date and the timestamp, with
        ' spaced aliases for display.
        selectSql = "SELECT [dbo].[SubsidyType].SubsidyTypeId AS [ID], [dbo].[SubsidyType].SubsidyTypeCode " &
                    "AS [Code], [dbo].[SubsidyType].SubsidyTypeDescription AS [Description], [dbo].[SubsidyType].DeletedDate " &
                    "AS [Deleted Date], [dbo].[SubsidyType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SubsidyType] "
        groupBySql = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereCriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSql, whereCriteria, orderBySql, groupBySql)

  End Function

#End Region

#Region "FetchDataSet"

  ''' <summary>
  ''' No fetch names are defined for local use, so every call from a client other than Api or Web
  ''' throws NotImplementedException naming the fetch and the type.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Application specific List Retrieval list.
  ''' </summary>
  ''' <param name="methodName">Name of List Request</param>
  ''' <param name="szData">Comma delimited list of values which may be required to derive list.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    ' Local clients support no method names: errmsg is set and False is returned. Only Api and Web
    ' clients reach the provider.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Same rule as the string overload, for DataSet payloads.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Api, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

#End Region

#Region "List as List (of)"

  ''' <summary>
  ''' Passes Nothing as the filter, so CreateCommand receives no filter arguments for this full
  ''' list.
  ''' </summary>
  Public Function ListAsSubsidyTypes() As List(Of SubsidyType)
    Return ListAsSubsidyTypes(Nothing)
  End Function

  Private Function ListAsSubsidyTypes(filterArgs As IFilterArguments) As List(Of SubsidyType)
    Dim selectSQL As String = FieldNames.OpenRecordSelect
    Dim orderBy As String = String.Empty
    Dim myDataTable As DataTable
    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBy)
      myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim results As New List(Of SubsidyType)
    Dim newRecord As SubsidyType
    For Each dr As DataRow In myDataTable.Rows
      newRecord = New SubsidyType(mSysArgs, mDbTransaction)
      newRecord.OpenRecordByDataRow(dr)
      results.Add(newRecord)
    Next
    Return results
  End Function

  ''' <summary>
  ''' Each row of the table returned by the base FetchListWithProperties is opened into its own
  ''' instance. The CType throws if the base returns anything other than a DataTable.
  ''' </summary>
  Public Function ListAsSubsidyTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SubsidyType)
    Dim results As New List(Of SubsidyType)
    Dim myDataTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim newRecord As SubsidyType
    For Each dr As DataRow In myDataTable.Rows
      newRecord = New SubsidyType(mSysArgs, mDbTransaction)
      newRecord.OpenRecordByDataRow(dr)
      results.Add(newRecord)
    Next
    Return results
  End Function

#End Region

#Region "ListBy... Routines"

  ''' <summary>
  ''' The FilterArguments default property is Id, so args("&gt;") = 0 adds SubsidyTypeId &gt; 0
  ''' alongside DeletedDate &gt;= value. For example, passing today's date keeps rows whose deleted
  ''' date is today or later.
  ''' </summary>
  Public Function SubsidyTypesByDeletedDate(value As Date) As IQueryable(Of SubsidyType)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    args(">") = 0
    Return Me.SubsidyTypes(args)
  End Function

  ''' <summary>
  ''' Returns current SubsidyTypes matching criteria.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    args(">") = 0
    Return Me.ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Returns current SubsidyTypes matching criteria.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsSubsidyTypesByDeletedDate(value As Date) As List(Of SubsidyType)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    args(">") = 0
    Return Me.ListAsSubsidyTypes(args)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    args(">") = 0
    Return FetchListForComboControl(args)
  End Function

  ''' <summary>
  ''' Returns count of current SubsidyTypes matching criteria.  Does not include deleted records.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function RecordCountByDeletedDate(value As Date) As Integer
    ' Unlike the other ByDeletedDate routines, this count adds no Id > 0 filter, only DeletedDate
    ' >= value.
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return RecordCount(args)
  End Function

#End Region

#Region "Filter Arguments Class"

  ''' <summary>
  ''' Wraps the base filter store with typed properties, one per column. Each setter records the
  ''' table, column, DbType, value and operator through SetFilter.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

#Region "Declarations"

#Region "Property Filters"

    ''' <summary>
    ''' As the default property, args(op) = n is shorthand for Id(op) = n. The getter ignores the
    ''' operator and returns the stored id filter, with 0 as the fallback passed to GetFilterValue.
    ''' </summary>
    Public Overloads Default Property Id(arithOperator As String) As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "SubsidyTypeId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "SubsidyTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Code and description filters are sent as DbType.AnsiString, and the operator defaults to
    ''' "=".
    ''' </summary>
    Public Property SubsidyTypeCode(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SubsidyTypeCode", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "SubsidyTypeCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SubsidyTypeDescription(Optional arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' A date filter with any operator. DeletedDateRangeSet instead sets a from-to pair on the same
    ''' column through the base.
    ''' </summary>
    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Filters on the binary timestamp. IsTimeStampCurrent pairs it with an Id filter.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Every instance starts with the base default deleted-date parameter on this table's
    ''' DeletedDate column, before the caller sets any filter.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

#End Region

  End Class

#End Region

#Region "Database Field Names"

  ''' <summary>
  ''' Column names held as constants. Id and SubsidyTypeId name the same column, and ToArray leaves
  ''' Id out so each column appears once.
  ''' </summary>
  Public Class FieldNames

    Public Const Id As String = "SubsidyTypeId"

    Public Const SubsidyTypeId As String = "SubsidyTypeId"
    Public Const SubsidyTypeCode As String = "SubsidyTypeCode"
    Public Const SubsidyTypeDescription As String = "SubsidyTypeDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    ''' <summary>
    ''' Must list the same columns as ToArray and GetOpenRecordSelect, so that rows from either
    ''' select open into the DataTable built by mDataTableInit.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  SubsidyTypeId, SubsidyTypeCode, SubsidyTypeDescription, DeletedDate, CreatedDateTime, " +
                                              "ConcurTimeStamp FROM [dbo].[SubsidyType]"

    ''' <summary>
    ''' Returns array of database field names.  This property is particularly useful for 
    ''' generically specifying a list of fields without knowing which ones we require when
    ''' manually designing the APIs.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ToArray() As String()
      ' The order matches the columns added in mDataTableInit.
      Return New String() {FieldNames.SubsidyTypeId, FieldNames.SubsidyTypeCode, FieldNames.SubsidyTypeDescription, _
                           FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
    End Function

  End Class

#End Region

#Region "OpenRecord SELECT Statement"

  ''' <summary>
  ''' Defines the standard select statement used for 'FetchRecordData' and OpenRecord.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function GetOpenRecordSelect() As String
    ' Same text as FieldNames.OpenRecordSelect, so a column added to the table has to be added to
    ' both.
    Return "SELECT  SubsidyTypeId, SubsidyTypeCode, SubsidyTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " +
           "FROM [dbo].[SubsidyType]"
  End Function

#End Region

#Region "Populate Dictionary (DataRow) with column valued from Subsidy object."

  ''' <summary>
  ''' Extracts record values from the mDataRow and returns as a Dictionary of objects (one entry per table field name).
  ''' or:
  ''' Populates the object based on the values in the passed dictionary (one entry per field name)
  ''' depending on whether the dictionary is being Set or Read.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Reads the current row into a dictionary keyed by field name.
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' A missing row is created first so the values have somewhere to land. OldId and mbIsNew
      ' then follow the incoming id: SubsidyTypeId 0 leaves the object new, so SaveRecord inserts,
      ' while 7 makes the next save update row 7.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = CInt(mDataRow.Item("SubsidyTypeId")) = 0
      ' RecordIsDeleted follows the incoming DeletedDate, matching the rule in the DeletedDate
      ' setter.
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

#End Region

#Region "Base Table Definition"

  ''' <summary>
  ''' Defines the data table together with field properties such as default values.
  ''' This public read only field is accessible to derived classes and thereby ensures
  ''' base and derived temporary tables remain insync.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub mDataTableInit()
    ' These defaults are where AddNew and InitDataRow rows start: id 0, empty strings and the
    ' empty-date marker for DeletedDate. CreatedDateTime has no default, and ConcurTimeStamp's
    ' Nothing is stored as DBNull, which is why both getters test for DBNull.
    Dim col As DataColumn
    '... Try to keep columns in same order as actual table for improved readability.
    mDataTable = New DataTable
    With mDataTable.Columns
      col = New DataColumn("SubsidyTypeId", GetType(Integer))
      col.DefaultValue = 0
      .Add(col)

      col = New DataColumn("SubsidyTypeCode", GetType(String))
      col.DefaultValue = ""
      .Add(col)

      col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Add(col)

      col = New DataColumn("DeletedDate", GetType(Date))
      col.DefaultValue = Constants.EmptyDateValue
      .Add(col)

      col = New DataColumn("CreatedDateTime", GetType(Date))
      .Add(col)

      col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      col.DefaultValue = Nothing
      .Add(col)

    End With
  End Sub

#End Region

  ''' <summary>
  ''' Undefined = 0 is the value an unassigned variable of this enum holds.
  ''' </summary>
  Public Enum SubsidyTypeIndex
    Undefined = 0
    NotApplicable = -1
    Planting = 1
    InwardsReceipt = 2
    Packrun = 3
  End Enum

End Class
