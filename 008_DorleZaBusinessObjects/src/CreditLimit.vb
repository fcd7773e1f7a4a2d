' Maps one row of the CreditLimit table to an object whose properties read and write a single
' DataRow (mDataRow), which the base class fills through OpenRecord, OpenRecordByDataRow or
' RecordData. Saves and deletes branch on mSysArgs.ClientType: WCF clients hand the whole
' operation to DalvaVanProvider, while other clients validate, build parameterised SQL and run it
' locally under mDbTransaction. Optimistic concurrency depends on OldId and the ConcurTimeStamp
' column travelling together, so OldId must hold the loaded key before any update. The nested
' FilterArguments class is how every query, existence test and delete selects rows. The extension
' methods sum invoice lines to compute or adjust the customer's outstanding credit.
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' CreditLimit Class
''' </summary>
<DataContract()>
Partial Public Class CreditLimit
  Inherits BaseBusinessClass

#Region "Constants and variables"

  ''' <summary>
  ''' This is also the physical CustomerID column name, so the property, the insert SQL, the
  ''' parameters and the filters all reach the customer column through it rather than through
  ''' FieldNames.CustomerId.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "CustomerID"
  Public Const ClassNameToText As String = "Credit Limit"


  Public Const TABLE_NAME As String = "[dbo].[CreditLimit]"
  ''' <summary>
  ''' _customer and _currency cache related records between property reads; each getter reloads its
  ''' cache only when the cached ID no longer matches the foreign key in mDataRow.
  ''' </summary>
  Private _customer As Customer
  Private _currency As Currency

  Public SkipDbUniquesness As Boolean

#Region "Constants"

  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Feeds ListAsDataTable for non-WCF clients, aliasing CustomerID as [Customer], so the list
  ''' shows the raw customer key rather than a description.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT CreditLimitId, CustomerID As [Customer] FROM [dbo].[CreditLimit]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerID"

#End Region

#End Region

#Region "CreateInstanceOfFilterArguments method, GetPropertysFieldName(m) method, ..."

  ''' <summary>
  ''' CreateInstanceOfFilterArguments creates an instance of the CreditLimit.FilterArguments class
  ''' </summary>
  ''' <returns>IFilterArguments of the newly created instance</returns>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' GetPropertysFieldName returns the name of the field relating to the property
  ''' </summary>
  ''' <param name="m">MemberInfo of the property being asked about</param>
  ''' <returns>string containing the database field name relating to the property passed</returns>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    ' Translates a property, found by its name, into the column that filter expressions use.
    ' Properties with no column, such as the Customer and Currency navigation properties, fall to
    ' Case Else and raise NotSupportedException. For example, "CustomerId" maps to "CustomerID"
    ' and "Customer" throws.
    Dim fieldName As String
    Select Case m.Name
      Case "ID" : fieldName = FieldNames.CreditLimitId
      Case "CustomerId" : fieldName = DISPLAY_FIELDNAME
      Case "CurrencyId" : fieldName = FieldNames.CurrencyId
      Case "CreditLimitAmount" : fieldName = FieldNames.CreditLimitAmount
      Case "CurrentCreditAmount" : fieldName = FieldNames.CurrentCreditAmount
      Case "WarningLevelPercentage" : fieldName = FieldNames.WarningLevelPercentage
      Case "FromDate" : fieldName = FieldNames.FromDate
      Case "ToDate" : fieldName = FieldNames.ToDate
      Case "DeletedDate" : fieldName = FieldNames.DeletedDate
      Case "CreatedDateTime" : fieldName = FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : fieldName = FieldNames.ConcurTimeStamp

      'Unsupported for filtering on SQL Server
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return fieldName
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

#End Region

#Region "Properties"

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Takes its text only from the related Currency, so reading it can open a Currency record or
  ''' throw if that record cannot be loaded. The length test before the append is false on a new
  ''' StringBuilder, so no separator is written.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New StringBuilder()

      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Currency.UniqueDescription)

      Return sb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return ""
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.CreditLimitId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.CreditLimitId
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

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property


  ''' <summary>
  ''' A DBNull key reads back as 0, which RecordData and Clone treat as the marker of a record that
  ''' has not been inserted yet. Assigning Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow(FieldNames.CreditLimitId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.CreditLimitId)
      End If
    End Get
    Set(value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.CreditLimitId) = DBNull.Value
      Else
        mDataRow(FieldNames.CreditLimitId) = value
      End If
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
  DisplayName("Customer"),
  Required(ErrorMessage:="Customer is required"), UIHint("DDLCustomers"), RadListFilterAttribute(True, 0)>
  Public Property CustomerId As Integer
    Get
      ' Relies on late-bound conversion from the row value; a row created by mDataTableInit holds
      ' -1 here until a customer is set.
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property

  Public ReadOnly Property Customer As Customer
    Get
      ' On first use a blank Customer is created under the same system arguments and transaction,
      ' so later OpenRecord calls on it join this object's transaction.
      If _customer Is Nothing Then
        _customer = New Customer(mSysArgs, mDbTransaction)
        _customer.AddNew()
      End If
      With _customer
        ' The database is only hit when the keys differ. A CustomerId of -1, the column default,
        ' resets the cached object to a blank record instead of trying to open ID -1.
        If CInt(.ID) <> CustomerId Then
          If CustomerId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(CustomerId)
            If mr.Result = IMethodResult.MethodResultStatus.Successful Then
            Else
              ' The cache is cleared before throwing so the next read starts fresh. The With block
              ' evaluated _customer once at its start, so .ClassNameAsWords still reads the old
              ' instance after the field is set to Nothing.
              _customer = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _customer
    End Get
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.CurrencyId),
  DisplayName("Currency"),
  Required(ErrorMessage:="Currency is required"), UIHint("DDLCurrencys"), RadListFilterAttribute(True, 0)>
  Public Property CurrencyId As Integer
    Get
      Return mDataRow(FieldNames.CurrencyId)
    End Get
    Set(value As Integer)
      mDataRow(FieldNames.CurrencyId) = value
    End Set
  End Property

  Public ReadOnly Property Currency As Currency
    Get
      ' Follows the same lazy-load pattern as Customer: create a blank Currency once, then reopen
      ' only when CurrencyId differs from the cached ID, with -1 meaning none and failure clearing
      ' the cache before throwing.
      If _currency Is Nothing Then
        _currency = New Currency(mSysArgs, mDbTransaction)
        _currency.AddNew()
      End If
      With _currency
        If CInt(.ID) <> CurrencyId Then
          If CurrencyId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(CurrencyId)
            If mr.Result = IMethodResult.MethodResultStatus.Successful Then
            Else
              _currency = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _currency
    End Get
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.CreditLimitAmount),
  DisplayName("Amount"), StringLength(12)>
  Public Property CreditLimitAmount As Decimal
    Get
      Return mDataRow(FieldNames.CreditLimitAmount)
    End Get
    Set(value As Decimal)
      mDataRow(FieldNames.CreditLimitAmount) = value
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.CurrentCreditAmount),
  DisplayName("Current Credit Amount"), StringLength(12)>
  Public Property CurrentCreditAmount As Decimal
    Get
      Return mDataRow(FieldNames.CurrentCreditAmount)
    End Get
    Set(value As Decimal)
      mDataRow(FieldNames.CurrentCreditAmount) = value
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.WarningLevelPercentage),
  DisplayName("Warning Level Percentage"), StringLength(12)>
  Public Property WarningLevelPercentage As Decimal
    Get
      Return mDataRow(FieldNames.WarningLevelPercentage)
    End Get
    Set(value As Decimal)
      mDataRow(FieldNames.WarningLevelPercentage) = value
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.FromDate),
  DisplayName("From Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
  Required(ErrorMessage:="From Date is required")>
  Public Property FromDate As Date
    Get
      Return mDataRow(FieldNames.FromDate)
    End Get
    Set(value As Date)
      mDataRow(FieldNames.FromDate) = value
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.ToDate),
  DisplayName("To Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
  Required(ErrorMessage:="To Date is required")>
  Public Property ToDate As Date
    Get
      Return mDataRow(FieldNames.ToDate)
    End Get
    Set(value As Date)
      mDataRow(FieldNames.ToDate) = value
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
  DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(value As Date)
      ' A Date parameter set to Nothing arrives as the Date default value, which is normalised to
      ' Constants.EmptyDateValue. Any other date stored here sets RecordIsDeleted to True, so
      ' assigning a date is how the record is marked deleted.
      If value = Nothing Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
  DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' A DBNull creation time comes back as Nothing, which for a Date is the type's default value
      ' rather than a null reference.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.CreatedDateTime)
      End If
    End Get
  End Property

  <RadPropertyKey(CreditLimit.TABLE_NAME, CreditLimit.FieldNames.ConcurTimeStamp),
  DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' Returns Nothing while the record has no timestamp, for example after AddNew, because the
      ' column default is Nothing.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.ConcurTimeStamp)
      End If
    End Get
    Set(value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

#End Region

#Region "New, AddNew"

  ''' <summary>
  ''' Starts a new record in a fresh row carrying the column defaults from mDataTableInit. OldId is
  ''' set to 0 so no earlier key leaks into a later update, CreatedDateTime is stamped with the
  ''' local clock, and DeletedDate is set to the empty-date value so the record counts as not
  ''' deleted.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = Date.Now
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field value of the current row but zeroes the key and OldId and sets mbIsNew, so
  ''' the next save inserts a copy. The old ConcurTimeStamp stays in the row, but an insert binds
  ''' that parameter as output only, so it is not sent.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.Id) = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without querying. Nothing is not DBNull, so it goes on to build an Id
  ''' filter.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    Else
      Dim filter As New FilterArguments
      With filter
        .ClearFilterParameters()

        .Id("=") = value

        Return RecordExists(filter)
      End With
    End If
  End Function
  ''' <summary>
  ''' InitDataRow calls the base BusinessClass function
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A throwaway CreditLimit is built only to get a new row with this table's schema and
    ' defaults, which the base overload uses together with the FieldNames list to initialise the
    ' caller's row.
    Dim dummy As CreditLimit = New CreditLimit(mSysArgs, mDbTransaction)
    Dim newDataRow As DataRow = dummy.mDataTable.NewRow
    InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
  End Sub

  Public Overloads Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#End Region

#Region "Open methods"

  Public Overrides Function OpenRecord(value As Object) As IMethodResult

    ' CInt turns Nothing into 0, so a missing key is rejected here as well as an explicit 0 and
    ' never reaches the database.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.ObjectModelError, "Unable to open record where Id has not been specified.")
    Else
      Dim filter As New FilterArguments
      With filter
        .ClearFilterParameters()
        .Id("=") = value

        Return OpenRecordByFilterArguments(filter)
      End With
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Filters on currency alone, so any customer's limit in that currency can match. Which matching
  ''' row is loaded is left to the base OpenRecordByFilterArguments.
  ''' </summary>
  Public Function OpenRecordByCurrencyId(currencyId As Integer) As IMethodResult
    Dim filter As New FilterArguments
    With filter
      .ClearFilterParameters()
      .CurrencyId("=") = currencyId

      Return OpenRecordByFilterArguments(filter)
    End With
  End Function

  Public Function RecordExistsForCurrencyId(currencyId As Integer) As Boolean
    Dim filter As New FilterArguments
    With filter
      .ClearFilterParameters()

      .CurrencyId("=") = currencyId

      Return RecordExists(filter)
    End With
  End Function

#End Region

#Region "Save"

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The action is fixed as Add or Edit from mbIsNew before anything runs, because on success
  ''' mbIsNew is cleared and the broadcast and audit must still report the right action.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim mr As IMethodResult = New MethodResult()
    Dim iAction As IObjectEvents.zalbeRexAction

    If mbIsNew Then
      iAction = IObjectEvents.zalbeRexAction.Add
    Else
      iAction = IObjectEvents.zalbeRexAction.Edit
    End If

    Select Case mSysArgs.ClientType
      ' WCF clients hand the whole save to DalvaVanProvider, and they broadcast only when the
      ' provider reports success.
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient

        Dim methodResultSave As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultSave.ErrorMessage) = True Then
          If broadCastEvents Then
            Broadcast(iAction, ID)
          End If
          methodResultSave.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methodResultSave.Result = IMethodResult.MethodResultStatus.FunctionError
        End If
        Return methodResultSave

      Case Else
        ' ReOpenRequired is reset so that only a concurrency failure during this save leaves it
        ' set.
        ReOpenRequired = False

        Dim errors As List(Of IValidateRecordResult)
        ' Field rules run first, then the database checks add their errors to the same list, so
        ' all problems are returned together and nothing is written if any were found.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If


        ' With no pending changes the call succeeds without touching the database, so no audit
        ' entry or broadcast is produced.
        If HasChanges = False Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
          Dim myDbCommand As DbCommand
          myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Zero affected rows means the update's WHERE clause matched nothing, because the row
          ' was changed or removed since it was read. The caller is told to reopen the record and
          ' nothing else is updated.
          If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
          Else
            ' Update the id and the concurrency timestamp
            If mbIsNew Then mDataRow(FieldNames.CreditLimitId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            ' The insert and update batches both select the row's current timestamp into the
            ' @ConcurTimeStamp parameter, and it is copied back so the next update can match it. A
            ' new record also takes its identity from ReturnId.
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
          End If
          SaveRecordAudit(iAction)
          ' AcceptChanges comes after the key and timestamp are written back, so the committed row
          ' includes them and HasChanges is false until the next edit.
          mDataRow.AcceptChanges()
          If broadCastEvents Then
            Broadcast(iAction, ID)
          End If
          ' OldId must track the saved key because CreateUpdateDbCommand and IsTimeStampCurrent
          ' locate the row by OldId, not by ID.
          OldId = ID
          mbIsNew = False
          mr.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
          ' Any exception, including one from the audit or broadcast after the row was written, is
          ' returned as a failed result rather than thrown.
          mr = New MethodResult("Error Saving " & ClassNameToText, ex)
        End Try

        Return mr

    End Select
  End Function

  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                 checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

    ' Only the WCF client types return inside this Select. Every other client type matches no case
    ' and falls through to the local processing below.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient

        Dim methodResultSave As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                        checkedValues, unCheckedValues, optionalArgument, methodResultSave.ErrorMessage) = True Then
          methodResultSave.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methodResultSave.Result = IMethodResult.MethodResultStatus.FunctionError
        End If
        Return methodResultSave


    End Select

    ' parentId is read as a customer key and every checked or unchecked value as a currency key,
    ' so each pair names one credit limit row.
    Dim myParentId As Integer = parentId

    Dim filter As New FilterArguments
    With filter

      ' For each checked currency with no row for this customer, the current object is reused:
      ' AddNew discards whatever row it held, and SaveRecord(False) inserts without broadcasting.
      ' The first failed save stops the loop and its result is returned, so rows saved before it
      ' stay saved.
      For i As Integer = 0 To checkedValues.Length - 1
        Dim myId As Integer = checkedValues(i)
        ' Clearing the parameters before each pass stops the previous currency's criterion from
        ' carrying over into this test.
        .ClearFilterParameters()
        .CustomerId("=") = myParentId
        .CurrencyId("=") = myId

        If RecordExists(filter) = False Then
          Me.AddNew()
          Me.CustomerId = myParentId
          Me.CurrencyId = myId

          Dim mr As IMethodResult = Me.SaveRecord(False)
          If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return mr
          End If
        End If

      Next

    End With

    For i As Integer = 0 To unCheckedValues.Length - 1
      Dim myId As Integer = unCheckedValues(i)
      filter.ClearFilterParameters()
      filter.CustomerId("=") = myParentId
      filter.CurrencyId("=") = myId

      If RecordExists(filter) Then
        ' EnforceDelete is switched on for the unchecked pairs and left set on this object after
        ' the method returns.
        Me.EnforceDelete = True
        Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filter, False, True)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return mr
        End If
      End If
    Next

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

#Region "SaveRecord helpers: SaveRecordDbCommandCreate, CreateInsertDbCommand, CreateUpdateDbCommand, ..."

  ''' <summary>
  ''' mbIsNew chooses between the insert and update SQL, while bIsInsert only sets the timestamp
  ''' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    ' Insert or Update command object
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand

  End Function

  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
    Dim sql As New StringBuilder
    sql.Append("INSERT INTO [dbo].[CreditLimit](")
    sql.Append(DISPLAY_FIELDNAME)
    sql.Append(", " & FieldNames.CurrencyId)
    sql.Append(", " & FieldNames.CreditLimitAmount)
    sql.Append(", " & FieldNames.CurrentCreditAmount)
    sql.Append(", " & FieldNames.WarningLevelPercentage)
    sql.Append(", " & FieldNames.FromDate)
    sql.Append(", " & FieldNames.ToDate)
    sql.Append(", " & FieldNames.DeletedDate)
    sql.Append(") VALUES(")
    sql.Append(" @" & DISPLAY_FIELDNAME)
    sql.Append(", @" & FieldNames.CurrencyId)
    sql.Append(", @" & FieldNames.CreditLimitAmount)
    sql.Append(", @" & FieldNames.CurrentCreditAmount)
    sql.Append(", @" & FieldNames.WarningLevelPercentage)
    sql.Append(", @" & FieldNames.FromDate)
    sql.Append(", @" & FieldNames.ToDate)
    sql.Append(", @" & FieldNames.DeletedDate)
    ' The batch inserts the row and then reads back its identity and server-generated timestamp in
    ' the same command, using SCOPE_IDENTITY so only the row inserted here is matched.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.CreditLimitId & "= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sql.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
    Dim sql As New StringBuilder
    sql.Append("UPDATE " & TABLE_NAME & " SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    sql.Append(" WHERE " & FieldNames.CreditLimitId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.CreditLimitId & "=@WhereId")

    Dim myCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
    ' WhereId is bound to OldId, the key the record was opened with, so the row that was loaded is
    ' the one updated.
    myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)

    Return myCommand
  End Function

  ''' <summary>
  ''' SaveRecordDbCommandCreateAddParameters adds the data fields to the command for inserting/updating a record
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
    ' Parameters are added by column name to match the @-placeholders in the insert SQL. The
    ' update SET text comes from SaveRecordUpdateSQLGet and must use the same names.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CustomerId)
    myDb.AddInParameter(myDbCommand, FieldNames.CurrencyId, DbType.Int32, CurrencyId)
    myDb.AddInParameter(myDbCommand, FieldNames.CreditLimitAmount, DbType.Decimal, CreditLimitAmount)
    myDb.AddInParameter(myDbCommand, FieldNames.CurrentCreditAmount, DbType.Decimal, CurrentCreditAmount)
    myDb.AddInParameter(myDbCommand, FieldNames.WarningLevelPercentage, DbType.Decimal, WarningLevelPercentage)
    myDb.AddInParameter(myDbCommand, FieldNames.FromDate, DbType.DateTime, FromDate)
    myDb.AddInParameter(myDbCommand, FieldNames.ToDate, DbType.DateTime, ToDate)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

    ' The timestamp parameter is added straight onto SqlCommand, so the command must be a
    ' SqlClient command or the cast throws InvalidCastException.
    Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      p.Direction = ParameterDirection.Output
    Else
      p.Direction = ParameterDirection.InputOutput
      p.Value = ConcurTimeStamp
    End If

    ' Both batches assign @ReturnId, so the output parameter is always added. SaveRecord reads it
    ' only for inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

#End Region

#Region "Validation"

  ''' <summary>
  ''' ValidateRecord returns the errors with the values entered for this object
  ''' </summary>
  ''' <returns>List(of IValidateRecordResult) containing errors if any</returns>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)

    ' Zero or -1, the column default, is treated as no customer chosen.
    If CustomerId = 0 OrElse CustomerId = -1 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Customer must be specified."))

    End If

    If CurrencyId = 0 OrElse CurrencyId = -1 Then
      errors.Add(New ValidateRecordResult(FieldNames.CurrencyId, "Currency must be specified."))
    End If

    ' A date still at the empty-date column default counts as not entered.
    If FromDate = Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult(FieldNames.FromDate, "From Date must be specified."))
    End If

    If ToDate = Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult(FieldNames.ToDate, "To Date must be specified."))
    End If

    ' Equal dates pass, so a one-day range is allowed. For example, From 10 Mar with To 1 Mar
    ' fails, and the error is reported against ToDate.
    If FromDate > ToDate Then
      errors.Add(New ValidateRecordResult(FieldNames.ToDate, "To Date must after From Date."))
    End If

    Return errors
  End Function

  ''' <summary>
  ''' ValidateRecordUsingDatabase enforces special rules on valid data using the database
  ''' </summary>
  ''' <param name="errors">A List(of IValidateRecordResult) containing the errors found with the record</param>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    ' Candidates are limits for the same customer and currency whose key differs from this one.
    ' The constructor's default deleted-date parameter also stays on this filter.
    Dim filter As New FilterArguments()

    ' overlapping date rules
    With filter
      .ClearFilterParameters()

      .CurrencyId("=") = CurrencyId
      .CustomerId("=") = CustomerId
      .Id("<>") = ID
    End With
    Dim existingLimits As List(Of CreditLimit) = ListAsCreditLimits(filter)
    For Each otherCreditLimit As CreditLimit In existingLimits
      ' Rows whose key is -1 are skipped as well as this record's own key, in case the query
      ' returns any.
      If CInt(otherCreditLimit.ID) <> CInt(ID) AndAlso CInt(otherCreditLimit.ID) <> -1 Then
        ' Two inclusive ranges overlap when each starts no later than the other ends. For example,
        ' 1 Jan to 31 Mar against 31 Mar to 30 Jun overlaps because the shared day counts, while 1
        ' Apr to 30 Jun does not overlap. Only the first clash is reported.
        If FromDate <= otherCreditLimit.ToDate And otherCreditLimit.FromDate <= ToDate Then
          If otherCreditLimit.RecordIsDeleted = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ToDate, "Date range overlaps another records date range."))
            Exit For
          End If
        End If
      End If
    Next

    ' Time stamp must be valid
    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If

  End Sub
#End Region

  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The row is compared by OldId and the in-memory timestamp, so the test reflects the version
    ' read from the database, not any key edited since.
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

    Dim filter As New FilterArguments
    With filter
      .ClearFilterParameters()
      .Id("=") = OldId
      .ConcurTimeStamp("=") = ConcurTimeStamp

      Return IsTimeStampCurrent(filter)
    End With
  End Function

#End Region

#Region "Delete ..."

  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim mr As IMethodResult

    ' Only a boxed Integer zero matches Equals here. A zero of another numeric type passes on,
    ' fails in OpenRecord, and is returned at the failed-open check below.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.ObjectModelError, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.CreditLimitId & " has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient

        Dim methodResultDelete As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResultDelete.ErrorMessage) = True Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          methodResultDelete.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methodResultDelete.Result = IMethodResult.MethodResultStatus.FunctionError
        End If
        Return methodResultDelete


      Case Else

        Try
          ' The record is loaded first so DeletedDate is available. If DeletedDate is earlier than
          ' the server's current date and EnforceDelete is off, the call reports success without
          ' deleting anything.
          mr = OpenRecord(value)
          If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If
          If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return mr
          End If
          ' Deletion then proceeds in order: permission check, child records, the row itself, then
          ' the in-memory flag, audit entry and broadcast. Any failed step returns before the row
          ' is touched.
          mr = DeleteRecordOK(value, True)
          If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return mr
          End If
          mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return mr
          End If

          Dim filter As New FilterArguments
          With filter
            .ClearFilterParameters()
            .Id("=") = value
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filter)
              ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

          End With

          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
          ' SQL Server error 547 is a constraint conflict. It is turned into a friendlier
          ' foreign-key message, while every other exception is wrapped with the record type name.
          If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
          End If
        End Try

    End Select
  End Function

  ''' <summary>
  ''' DeleteRecordOK checks if it is ok to delete a record
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    ' Starts as a failure. The WCF path sets the result from the provider, filling the error and
    ' warning messages from it.
    Dim mr = New MethodResult(IMethodResult.MethodResultStatus.ObjectModelError)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) = True Then
          mr.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mr.Result = IMethodResult.MethodResultStatus.ObjectModelError
        End If
        Return mr

    End Select

    Dim recordName As String = ClassNameAsWords

    ' The local path checks in a fixed order: an error message always blocks, ignoreWarnings then
    ' forces success, a warning message blocks next, and otherwise the result is success. No rule
    ' in the local path sets either message.
    If Len(mr.ErrorMessage) > 0 Then
      Return mr
    ElseIf ignoreWarnings = True Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    ElseIf Len(mr.WarningMessage) > 0 Then
      Return mr
    Else
      mr.Result = IMethodResult.MethodResultStatus.Successful
      Return mr
    End If
  End Function

  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    ' A fresh CreditLimit without a transaction is handed to the base helper.
    Return DeleteRecordsByIds(New CreditLimit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Passes a new, empty filter apart from the constructor's default deleted-date parameter, with
    ' broadcasts off and warnings not ignored.
    Dim filter As New FilterArguments
    Return DeleteRecordsByFilterArguments(filter, False, False)
  End Function

  ''' <summary>
  ''' DeleteChildren method deletes child records owned by this class
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try


      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
    End Try
  End Function

  ''' <summary>
  ''' Under EnforceDelete the fresh filter is cleared, discarding the default deleted-date parameter
  ''' the FilterArguments constructor adds, so the caller's criterion stands alone. Otherwise that
  ''' default stays in the filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim myFilterArgs As New FilterArguments
    If EnforceDelete Then myFilterArgs.ClearFilterParameters()
    Return myFilterArgs
  End Function

  Public Function DeleteRecordsByCustomerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filter As FilterArguments = GetDeleteFilterArguments()
    filter.CustomerId("=") = value
    Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByCurrencyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filter As FilterArguments = GetDeleteFilterArguments()
    filter.CurrencyId("=") = value
    Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region "Re-activate ..."

  Public Overrides Sub ReActivateRecord(value As Object)
    ' The guard exits early only when the class has no deleted-date column. The work is done on a
    ' separate instance so the current object's row is left alone.
    If FieldNames.DeletedDate.Length = 0 Then
      Exit Sub
    End If
    Dim mr As IMethodResult
    Dim creditLimitRecord As New CreditLimit(mSysArgs, mDbTransaction)
    mr = creditLimitRecord.OpenRecord(value)
    If mr.Result = IMethodResult.MethodResultStatus.Successful Then
      ' The deleted moment is captured before it is cleared and moved back one minute. For
      ' example, a deletion at 10:30 passes 10:29 on to ReActivateChildRecords, which has no body
      ' in this class.
      Dim originalDeletedDate = creditLimitRecord.DeletedDate.AddMinutes(-1)
      creditLimitRecord.DeletedDate = Constants.EmptyDateValue
      mr = creditLimitRecord.SaveRecord()
      If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
        ' A failed save or open is raised as an exception instead of being returned, because this
        ' method returns no result.
        Throw New ApplicationException(mr.ErrorMessage)
      End If
      ReActivateChildRecords(value, originalDeletedDate)
    Else
      Throw New ApplicationException(mr.ErrorMessage)
    End If
  End Sub

  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub

#End Region

#Region "List methods - CreditLimits"

  Public Function CreditLimits() As IQueryable(Of CreditLimit)
    Return CreditLimits(New FilterArguments)
  End Function

  ''' <summary>
  ''' Runs the full-column SELECT with the given filter and opens one CreditLimit per row under the
  ''' same system arguments and transaction. The list is returned as an in-memory IQueryable, so any
  ''' further query runs against the loaded objects, not the database.
  ''' </summary>
  Private Function CreditLimits(filterArgs As IFilterArguments) As IQueryable(Of CreditLimit)
    Dim myList As New List(Of CreditLimit)
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim myDataTable As DataTable
    Dim obj As CreditLimit
    Dim sOrderBySql As String = String.Empty


    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sOrderBySql)
      myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    ' add new objects to our list for each selected row
    For Each dr As DataRow In myDataTable.Rows
      obj = New CreditLimit(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      myList.Add(obj)
    Next

    Return myList.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' ListAsDataTable generates a comboBox datatable using database SQL and the arrayList parameters
  ''' </summary>
  ''' <returns>Datatable containing the list of objects</returns>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    ' WCF clients fetch the list through DalvaVanProvider. Only other clients build the SQL here.
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.MobileWCFClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Win32WCFClient Then
      Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    Else

      Dim selectSql As String, fromSql As String, orderBySql As String

      ' Only the empty OptionalStringArgument is handled. Any other value throws before SQL is
      ' built.
      Select Case filterArgs.OptionalStringArgument
        Case ""
          selectSql = LIST_SQL
          ' The ORDER BY text travels in the fromSql argument position while orderBySql stays
          ' empty, and CreateCommand receives them in that order.
          fromSql = LIST_SQL_ORDER_BY
          orderBySql = ""
        Case Else
          Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select
      ' Get the where clause and append filter parameter to SQL Command
      Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, sWhere, fromSql, orderBySql)
        Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using
    End If
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
  End Function

  ''' <summary>
  ''' FetchListForComboControl creates the minimum list for combo lookups
  ''' </summary>
  ''' <returns>Datatable containing the list of objects</returns>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

    Dim selectSql As String
    Dim whereSql As String
    Dim orderBySql As String
    Dim fromSql As String
    Dim orderByKeyFieldName As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        orderByKeyFieldName = ""
        fromSql = ""
        ' The LEFT OUTER JOIN keeps a credit limit even when its customer row is missing; the
        ' [Customer] column is then null. Rows are sorted by customer description.
        selectSql = "SELECT  [dbo].[CreditLimit].CreditLimitId As [ID], [dbo].[Customer].CustomerDescription AS [Customer] FROM [dbo].[CreditLimit]  LEFT OUTER JOIN [dbo].[Customer] ON [dbo].[CreditLimit].CustomerID = [dbo].[Customer].CustomerID"
        orderBySql = " ORDER BY dbo.Customer.CustomerDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, orderByKeyFieldName)
  End Function

  ''' <summary>
  ''' FetchListTestUnique returns whether is is a unique entry for a row
  ''' </summary>
  ''' <param name="datTable">DataTable of records being inserted</param>
  ''' <returns>Boolean of true if unique</returns>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    ' Tests uniqueness inside the supplied DataTable only, on currency alone after mapping to that
    ' table's column names. No database query is made.
    Dim fields As String() = {FieldNames.CurrencyId}
    fields = GetMappedFieldNames(fields)

    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
  End Function

#Region "FetchList method"

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    Dim selectSql As String, fromSql As String, whereSql As String
    Dim orderByKeyFieldName As String

    ' A Nothing filter is replaced with a new one, so the default deleted-date parameter still
    ' applies.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The INNER JOINs drop any credit limit whose customer or currency row is missing, so this
        ' grid can show fewer rows than the combo list, which keeps them.
        selectSql = "SELECT [dbo].[CreditLimit].CreditLimitId AS [ID], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[Currency].CurrencyId, [dbo].[Currency].CurrencyDescription AS [Currency], [dbo].[CreditLimit].CreditLimitAmount AS [Amount], [dbo].[CreditLimit].CurrentCreditAmount AS [Current Credit Amount], [dbo].[CreditLimit].WarningLevelPercentage AS [Warning Level Percentage], [dbo].[CreditLimit].FromDate AS [From Date], [dbo].[CreditLimit].ToDate AS [To Date], [dbo].[CreditLimit].DeletedDate AS [Deleted Date], [dbo].[CreditLimit].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CreditLimit]  INNER JOIN dbo.[Customer] ON [dbo].[CreditLimit].[CustomerID] = dbo.[Customer].[CustomerID] INNER JOIN dbo.[Currency] ON [dbo].[CreditLimit].[CurrencyId] = dbo.[Currency].[CurrencyId]"
        orderByKeyFieldName = ""
        fromSql = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Get the where clause for the filterArgs
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


    ' Execute Overload
    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql)
  End Function
#End Region


#Region "FetchDataSet and PerformGenericOperations"

  ''' <summary>
  ''' FetchDataSet populates the dataset
  ''' </summary>
  ''' <param name="fetchName">String being the name of the fetch</param>
  ''' <returns>Datatset containing the list of records</returns>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    ' Outside the WCF clients no fetch names are supported, so every call that reaches here
    ' throws.
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  ''' <summary>
  ''' PerformGenericOperation does some generic processing on the data
  ''' </summary>
  ''' <param name="methodName">String being the name of the fetch</param>
  ''' <param name="szData">String Data containing data for the operation</param>
  ''' <returns>Datatset containing the list of records</returns>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    ' Locally every method name is rejected. errmsg is filled and False is returned rather than
    ' throwing, unlike FetchDataSet.
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False

    End Select
  End Function

  ''' <summary>
  ''' PerformGenericOperation does some generic processing on the data
  ''' </summary>
  ''' <param name="fetchName">String being the name of the fetch</param>
  ''' <returns>Datatset containing the list of records</returns>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MobileWCFClient, ISystemArguments.ClientTypeIndex.Win32WCFClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    ' As with the string overload, the DataSet overload handled locally always fails with an error
    ' message and False.
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False

    End Select
  End Function

#End Region

#End Region

#Region "ListAs... methods"

  Public Function ListAsCreditLimits() As List(Of CreditLimit)
    Return ListAsCreditLimits(Nothing)
  End Function

  ''' <summary>
  ''' Works like the private CreditLimits method but returns a List. ValidateRecordUsingDatabase
  ''' uses it to load candidate records for the overlap check.
  ''' </summary>
  Private Function ListAsCreditLimits(filterArgs As IFilterArguments) As List(Of CreditLimit)
    Dim myList As New List(Of CreditLimit)
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim myDataTable As DataTable
    Dim obj As CreditLimit
    Dim sOrderBySql As String = String.Empty


    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sOrderBySql)
      myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    ' add new objects to our list for each selected row
    For Each dr As DataRow In myDataTable.Rows
      obj = New CreditLimit(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      myList.Add(obj)
    Next

    Return myList
  End Function

#End Region

#Region "GetListBy/ExistsBy methods ..."


  Public Function CreditLimitsByCustomerId(value As Integer, deletedDate As Date) As IQueryable(Of CreditLimit)
    Dim filter As New FilterArguments
    ' The deletedDate argument keeps only records whose DeletedDate is on or after it, combined
    ' with the customer match. The other By-methods below use the same pair of criteria.
    filter.DeletedDate(">=") = deletedDate
    filter.CustomerId("=") = value
    Return CreditLimits(filter)
  End Function

  Public Function ListAsDataTableByCustomerId(value As Integer, deletedDate As Date) As DataTable
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CustomerId("=") = value
    Return ListAsDataTable(filter)
  End Function

  Public Function ListAsCreditLimitsByCustomerId(value As Integer, deletedDate As Date) As List(Of CreditLimit)
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CustomerId("=") = value
    Return ListAsCreditLimits(filter)
  End Function

  Public Function FetchListForComboControlByCustomerId(value As Integer, deletedDate As Date) As DataTable
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CustomerId("=") = value
    Return FetchListForComboControl(filter)

  End Function

  Public Function CreditLimitsByCurrencyId(value As Integer, deletedDate As Date) As IQueryable(Of CreditLimit)
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CurrencyId("=") = value
    Return CreditLimits(filter)
  End Function

  Public Function ListAsDataTableByCurrencyId(value As Integer, deletedDate As Date) As DataTable
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CurrencyId("=") = value
    Return ListAsDataTable(filter)
  End Function

  Public Function ListAsCreditLimitsByCurrencyId(value As Integer, deletedDate As Date) As List(Of CreditLimit)
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CurrencyId("=") = value
    Return ListAsCreditLimits(filter)
  End Function

  Public Function FetchListForComboControlByCurrencyId(value As Integer, deletedDate As Date) As DataTable
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CurrencyId("=") = value
    Return FetchListForComboControl(filter)

  End Function

  Public Function CreditLimitsByDeletedDate(value As Date) As IQueryable(Of CreditLimit)
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = value
    Return CreditLimits(filter)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = value
    Return ListAsDataTable(filter)
  End Function

  Public Function ListAsCreditLimitsByDeletedDate(value As Date) As List(Of CreditLimit)
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = value
    Return ListAsCreditLimits(filter)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = value
    Return FetchListForComboControl(filter)

  End Function

  ''' <summary>
  ''' Counts rather than loads, with the same deleted-date and customer criteria as the matching
  ''' list methods.
  ''' </summary>
  Public Function RecordCountByCustomerId(value As Integer, deletedDate As Date) As Integer
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CustomerId("=") = value
    Return MyBase.RecordCount(filter)
  End Function

  Public Function RecordCountByCurrencyId(value As Integer, deletedDate As Date) As Integer
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = deletedDate
    filter.CurrencyId("=") = value
    Return MyBase.RecordCount(filter)
  End Function


  Public Function RecordCountByDeletedDate(value As Date) As Integer
    Dim filter As New FilterArguments
    filter.DeletedDate(">=") = value
    Return MyBase.RecordCount(filter)
  End Function


#End Region


#Region "Init, New and Save functions, event stubs, and initialization helpers"

  Public Sub New()
  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs for every constructor that passes arguments to the base class. It sets the display name
  ''' used in messages and marks the class as soft-deleting through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = CreditLimit.ClassNameToText
    UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' Returns the same column list as FieldNames.OpenRecordSelect, so the two must change
    ' together.
    Return "SELECT  CreditLimitId, CustomerID, CurrencyId, CreditLimitAmount, CurrentCreditAmount, WarningLevelPercentage, FromDate, ToDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
  End Function

#End Region

#Region "RecordData and DataTable initialization"

  ''' <summary>
  ''' RecordData returns the data for this Record
  ''' </summary>
  ''' <returns>Dictionary(of object, object)</returns>
  Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' A record can be filled from a dictionary without being opened first, because a row is
      ' created when none exists.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      ' The derived state is rebuilt from the loaded data: OldId takes the key, a key of 0 marks
      ' the record as new so the next save inserts, and any DeletedDate other than the empty value
      ' marks it deleted.
      OldId = ID
      mbIsNew = (CInt(mDataRow(FieldNames.CreditLimitId)) = 0)
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' mDataTableInit initialises the internal database DataTable used for holding the data for this CreditLimit
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    Dim myCol As DataColumn

    mDataTable = New DataTable()
    With mDataTable
      ' The defaults here set the meaning of blank values elsewhere: key 0 means new, -1 foreign
      ' keys mean not chosen, and empty-date values mean a date was not entered or the record is
      ' not deleted. CreatedDateTime has no default because AddNew stamps it.
      myCol = New DataColumn(FieldNames.Id, GetType(Int32))
      myCol.DefaultValue = 0
      .Columns.Add(myCol)

      myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
      myCol.DefaultValue = -1
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.CurrencyId, GetType(Int32))
      myCol.DefaultValue = -1
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.CreditLimitAmount, GetType(Decimal))
      myCol.DefaultValue = 0
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.CurrentCreditAmount, GetType(Decimal))
      myCol.DefaultValue = 0
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.WarningLevelPercentage, GetType(Decimal))
      myCol.DefaultValue = 0
      .Columns.Add(myCol)


      myCol = New DataColumn(FieldNames.FromDate, GetType(Date))
      myCol.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.ToDate, GetType(Date))
      myCol.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      myCol.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(myCol)

      myCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      myCol.DefaultValue = Nothing
      .Columns.Add(myCol)

    End With

  End Sub

#End Region

#Region "Class Extension Methods"

  Public Function CreditLimitExceeded() As Boolean
    ' The test fires at the warning threshold, not at the full limit. For example, a limit of
    ' 10,000 at 80% gives 8,000, so a current amount of 8,000 returns True and 7,999.99 returns
    ' False. A limit of 0 gives a threshold of 0, so any non-negative current amount returns True.
    If (CreditLimitAmount * (WarningLevelPercentage / 100D)) <= CurrentCreditAmount Then
      Return True
    End If
    Return False
  End Function

  Public Function CalculateCurrentCreditAmountForCustomer() As Decimal
    ' Sums price times quantity of invoice lines on unpaid despatches for this customer's orders,
    ' with the invoice date inside this limit's inclusive From and To range.
    Dim sqlString As String = "SELECT SUM(SalesInvoiceLine.UnitPrice * SalesInvoiceLine.Quantity) AS Amount
FROM SalesInvoice INNER JOIN
 Despatch ON SalesInvoice.DespatchID = Despatch.DespatchID INNER JOIN
 SalesInvoiceLine ON SalesInvoice.SalesInvioceID = SalesInvoiceLine.SalesInvoiceID INNER JOIN
 [Order] ON Despatch.OrderID = [Order].OrderID 
WHERE (Despatch.AccountPaid = 0) AND [Order].CustomerID = @CustomerId AND SalesInvoice.SalesInvoiceDate >= @FromDate AND SalesInvoice.SalesInvoiceDate <= @ToDate"


    ' Reads the database from mSysArgs, which must be a Torvovia.Core.SystemArguments or the cast
    ' throws. The result is only returned, never stored in CurrentCreditAmount.
    Dim db As Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db
    Try
      Dim useForex As Boolean = Registry.AppReg(mSysArgs).UseForex
      ' When UseForex is on, only orders in this limit's currency count. The SQL clause and its
      ' parameter are added under the same test so they stay paired.
      If useForex Then
        sqlString &= " AND [Order].CurrencyId = @CurrencyId"
      End If
      Dim myCommand As System.Data.Common.DbCommand = db.GetSqlStringCommand(sqlString)
      db.AddInParameter(myCommand, "CustomerId", DbType.Int32, CustomerId)
      db.AddInParameter(myCommand, "FromDate", DbType.Date, FromDate)
      db.AddInParameter(myCommand, "ToDate", DbType.Date, ToDate)
      If useForex Then
        db.AddInParameter(myCommand, "CurrencyId", DbType.Int32, CurrencyId)
      End If
      Return ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, myCommand, 0)

    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Function UpdateCurrentCreditAmount(despatchId As Integer, decreaseBalance As Boolean) As IMethodResult
    ' Sums every invoice line on invoices for one despatch. The total is then added to or
    ' subtracted from the stored balance.
    Dim sqlString As String = "SELECT SUM(SalesInvoiceLine.UnitPrice * SalesInvoiceLine.Quantity) AS Amount
FROM SalesInvoice INNER JOIN
 SalesInvoiceLine ON SalesInvoice.SalesInvioceID = SalesInvoiceLine.SalesInvoiceID
WHERE (SalesInvoice.DespatchId = @DespatchId)"

    Dim db As Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db
    Try
      Dim myCommand As System.Data.Common.DbCommand = db.GetSqlStringCommand(sqlString)
      db.AddInParameter(myCommand, "DespatchId", DbType.Int32, despatchId)
      Dim amount As Decimal = ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, myCommand, 0)
      ' For example, a balance of 1,000 with a despatch total of 250 becomes 750 when
      ' decreaseBalance is True and 1,250 when it is False. The save that follows goes through
      ' full validation, so a failure returns here without the change being persisted.
      CurrentCreditAmount += If(decreaseBalance, -1 * amount, amount)
      Return SaveRecord()
    Catch ex As Exception
      Throw ex

    End Try

  End Function


#End Region

#Region "Class FilterArguments"

  ''' <summary>
  ''' FilterArguments class is used as an instance of the filter parameters for the FetchList method
  ''' This class contains the set of allowed filters in the FetchList method
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Each property records a criterion on the CreditLimit table's column, using the operator
    ''' passed as the index argument; the getter reads the stored value back. Setting the same
    ''' column again with ClearFilterParameters in between is how callers reuse one filter.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(CreditLimit.TABLE_NAME, FieldNames.CreditLimitId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.CreditLimitId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' CustomerId is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property CustomerId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(CreditLimit.TABLE_NAME, CreditLimit.DISPLAY_FIELDNAME, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(CreditLimit.TABLE_NAME, CreditLimit.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' CurrencyId is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(CreditLimit.TABLE_NAME, FieldNames.CurrencyId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' CreditLimitAmount is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property CreditLimitAmount(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(CreditLimit.TABLE_NAME, FieldNames.CreditLimitAmount, Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.CreditLimitAmount, DbType.Decimal, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' CurrentCreditAmount is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property CurrentCreditAmount(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(CreditLimit.TABLE_NAME, FieldNames.CurrentCreditAmount, Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.CurrentCreditAmount, DbType.Decimal, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' WarningLevelPercentage is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property WarningLevelPercentage(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(CreditLimit.TABLE_NAME, FieldNames.WarningLevelPercentage, Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.WarningLevelPercentage, DbType.Decimal, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' FromDate is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property FromDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(CreditLimit.TABLE_NAME, FieldNames.FromDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.FromDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' FromDateRangeSet is the value to be filtered in the FetchList method
    ''' </summary>
    Public Sub FromDateRangeSet(fromDate As Date, toDate As Date)
      ' Sets a from/to range on the column instead of a single comparison, through the base
      ' SetDateRange. The other RangeSet methods do the same for their own columns.
      SetDateRange(CreditLimit.TABLE_NAME, FieldNames.FromDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' ToDate is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property ToDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(CreditLimit.TABLE_NAME, FieldNames.ToDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.ToDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' ToDateRangeSet is the value to be filtered in the FetchList method
    ''' </summary>
    Public Sub ToDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(CreditLimit.TABLE_NAME, FieldNames.ToDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' DeletedDate is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(CreditLimit.TABLE_NAME, FieldNames.DeletedDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' DeletedDateRangeSet is the value to be filtered in the FetchList method
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(CreditLimit.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' CreatedDateTime is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(CreditLimit.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(value As Date)
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' CreatedDateTimeRangeSet is the value to be filtered in the FetchList method
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(CreditLimit.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' ConcurTimeStamp is the value to be filtered in the FetchList method
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(CreditLimit.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(value As Byte())
        ' Matched as binary by IsTimeStampCurrent, so the bytes must equal the stored timestamp
        ' exactly.
        SetFilter(CreditLimit.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      MyBase.New()
      ' Every new filter starts with the base class's default deleted-date criterion. Callers who
      ' need it gone must call ClearFilterParameters, as GetDeleteFilterArguments does under
      ' EnforceDelete.
      MyBase.AddDefaultDeletedDateParameter(CreditLimit.TABLE_NAME, FieldNames.DeletedDate)
    End Sub

  End Class

#End Region

End Class
