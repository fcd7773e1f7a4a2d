' Maps one row of the [Core].[SubscriptionType] table onto a business object whose values live in
' a single in-memory DataRow (mDataRow), laid out by mDataTableInit and read or written through
' the typed properties. Loading, saving, deleting and listing all branch on mSysArgs.ClientType.
' For WPF or UWP clients the work goes to mSysArgs.DalvaVanProvider. Otherwise the class builds
' its own SQL, validates, runs the command through mSysArgs and mDbTransaction, audits and
' optionally broadcasts. Saves depend on mbIsNew and OldId, which AddNew, Clone, RecordData and a
' successful save keep in step, and on ConcurTimeStamp for optimistic concurrency. The nested
' FilterArguments class builds the conditions used for opening, counting, existence checks and
' lists.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Dapper
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.IObjectEvents.zalbeRexAction

<DataContract()> _
Partial Public Class SubscriptionType
    Inherits BaseBusinessClass
#Region "Class Constants"
    Public Const ClassNameToText As String = "Subscription Type"
    ''' <summary>
    ''' TABLE_NAME is both the SQL target and the table key passed to every SetFilter call in
    ''' FilterArguments, so the two must name the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[SubscriptionType]"
    ''' <summary>
    ''' DISPLAY_FIELDNAME is reused as the description column name in the property mapping, the
    ''' DataTable schema, the save parameter and the filters, so changing it renames that column
    ''' everywhere at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SubscriptionTypeDescription"
    ''' <summary>
    ''' The column aliases contain spaces so grids show readable headers; ListAsDataTable appends
    ''' the WHERE built from the filter arguments and then LIST_SQL_ORDER_BY, so rows come back
    ''' sorted by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SubscriptionTypeId, SubscriptionTypeCode AS [Subscription Type Code], SubscriptionTypeDescription AS [Subscription Type Description] FROM [Core].[SubscriptionType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubscriptionTypeDescription"
#End Region

  ''' <summary>
  ''' Base-class code that needs a filter object gets this type's FilterArguments, whose constructor
  ''' adds the default DeletedDate parameter.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Translates a property name met in a filter expression to its column: "ID" gives
  ''' "SubscriptionTypeId" and the description property gives DISPLAY_FIELDNAME. Any other name,
  ''' such as "Subscriptions", throws NotSupportedException, so a property that must be filterable
  ''' needs a case here.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "SubscriptionTypeId"
      Case "SubscriptionTypeCode"
        Return "SubscriptionTypeCode"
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

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' The object's text is its code alone, taken from UniqueDescription; a record with code "GOLD"
  ''' shows as "GOLD".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim description As New StringBuilder

      If description.Length > 0 Then description.Append(", ")
      ' The result is just the trimmed code, so a new record with the default "" gives an empty
      ' description.
      description.Append(Me.SubscriptionTypeCode)
      Return description.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember As String
    Get
      Return "SubscriptionTypeCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "SubscriptionTypeId"
    End Get
  End Property

  ''' <summary>
  ''' The identity column is the bound value and the primary key, while DisplayMember points at the
  ''' description column.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "SubscriptionTypeId"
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

#Region " Properties "

  Public Overrides Property ID As Object
    Get
      ' A DBNull identity reads as 0, which OpenRecord, DeleteRecord and RecordData treat as "no
      ' record yet".
      Return If(IsDBNull(mDataRow.Item("SubscriptionTypeId")), 0, mDataRow.Item("SubscriptionTypeId"))
    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull are both stored as DBNull rather than 0, so the getter above still
      ' reports 0 for them.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item("SubscriptionTypeId") = DBNull.Value
      Else
        mDataRow.Item("SubscriptionTypeId") = value
      End If
    End Set
  End Property

  <DisplayName("Code"), _
   StringLength(10), _
   Required(ErrorMessage:="Code is required")>
  Public Property SubscriptionTypeCode As String
    Get
      ' The Object held in the row is converted to String implicitly, which Option Strict Off
      ' allows. The column default "" from mDataTableInit means a new row reads as empty rather
      ' than Nothing.
      Return mDataRow.Item("SubscriptionTypeCode")
    End Get
    Set(ByVal value As String)
      ' The value is trimmed before storing. " AB " is saved as "AB", and the duplicate-code check
      ' in ValidateRecordUsingDatabase compares that trimmed text.
      mDataRow.Item("SubscriptionTypeCode") = Trim(value)
    End Set
  End Property

  <DisplayName("Description"), _
   StringLength(50), _
   Required(ErrorMessage:="Description is required")>
   Public Property SubscriptionTypeDescription As String
    Get
      Return mDataRow.Item(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' Trimmed like the code, so a description of only spaces becomes "" and fails
      ' ValidateRecord.
      mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <DisplayName("Deleted Date"),
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return mDataRow.Item("DeletedDate")
    End Get
    Set(ByVal value As Date)
      ' An unset Date (Nothing, the default Date value) is replaced with Constants.EmptyDateValue,
      ' the marker this class uses for "not deleted".
      If value = Nothing Then value = Constants.EmptyDateValue
      ' Any date other than EmptyDateValue marks the record deleted. Setting EmptyDateValue back,
      ' as ReActivateRecord does, clears the flag.
      RecordIsDeleted = If(value = Constants.EmptyDateValue, False, True)
      mDataRow.Item("DeletedDate") = value
    End Set
  End Property
  <DisplayName("Created Date Time"),
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' The column has no default value, so a row that AddNew did not fill and the database did
      ' not supply holds DBNull and reads as Nothing (the default Date).
      Return If(IsDBNull(mDataRow.Item("CreatedDateTime")), Nothing, mDataRow.Item("CreatedDateTime"))
    End Get
  End Property
  <DisplayName("Concur Time Stamp"),
   UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' A new record has no timestamp until the insert returns one through the @ConcurTimeStamp
      ' output parameter in SaveRecord.
      Return If(IsDBNull(mDataRow.Item("ConcurTimeStamp")), Nothing, mDataRow.Item("ConcurTimeStamp"))
    End Get
    Set(ByVal value As Byte())
      mDataRow.Item("ConcurTimeStamp") = value
    End Set
  End Property

  Public ReadOnly Property Subscriptions As List(Of Subscription)
    Get
      ' Each read of this property runs a fresh query through a new Subscription that shares this
      ' object's system arguments and transaction, passing ID and CreatedDateTime; nothing is
      ' cached between reads.
      Dim d As New Subscription(mSysArgs, mDbTransaction)
      Return d.ListAsSubscriptionsBySubscriptionTypeId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property
#End Region

  Public Overrides Sub AddNew()
    ' Resetting mbIsNew and OldId makes the next SaveRecord insert, and stops the update WHERE
    ' clause or the timestamp check from targeting a previously loaded record.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    '-- declare new datatable to duplicate structure of DataTable
    mDataRow = CreateDataRow()
    '-- push in fields that you want default to a specific value
    mDataRow.Item("CreatedDateTime") = Date.Now
    ' A new record starts active; any other date would set RecordIsDeleted through the DeletedDate
    ' rules.
    mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
  End Sub

  Public Overrides Sub Clone()
    ' Every loaded value except the identity is kept, so the next save inserts a copy. The insert
    ' writes only code, description and DeletedDate, so the copied timestamp and created time are
    ' not sent. A copy keeping the same code fails the duplicate-code check until the code is
    ' changed.
    mbIsNew = True
    OldId = 0
    '-- set ID column to new ID
    mDataRow.Item("SubscriptionTypeId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    ' DBNull answers False without a query; any other value goes through CInt, so a value that
    ' cannot convert to Integer raises an exception.
    If IsDBNull(Value) Then Return False
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(Value)
    End With
    Return RecordExists(filterArgs)
  End Function

  Public Overrides Sub InitDataRow(ByRef rowData As DataRow)
    ' A throwaway instance provides a blank row with this class's schema; it goes to the base with
    ' FieldNames.ToArray, the same column list GetFieldNames returns.
    Dim dat As New SubscriptionType(mSysArgs, mDbTransaction)
    Dim datRow As DataRow = dat.mDataTable.NewRow
    '-- set new datarow to rowData row
    MyBase.InitDataRow(rowData, datRow, SubscriptionType.FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    ' The order of this list matches the columns created in mDataTableInit and selected by
    ' GetOpenRecordSelect.
    Return SubscriptionType.FieldNames.ToArray()
  End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As Interfaces.IMethodResult
		' An id of 0, including Nothing, which CInt converts to 0, returns a WARNING without
		' touching the database.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.WARNING, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Interfaces.IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' The code is matched with "=" exactly as passed, untrimmed, while stored codes have been
	''' trimmed by the property setter.
	''' </summary>
	Public Function OpenRecordBySubscriptionTypeCode(ByVal subscriptionTypeCode As String) As IMethodResult
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.SubscriptionTypeCode() = subscriptionTypeCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function RecordExistsForSubscriptionTypeCode(ByVal subscriptionTypeCode As String) As Boolean
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.SubscriptionTypeCode() = subscriptionTypeCode
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As Interfaces.IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Interfaces.IMethodResult
		Dim result As IMethodResult
		Dim metaData As IObjectEvents.zalbeRexAction

		result = New MethodResult()
		'-- setup meta data
		If mbIsNew Then
			' The action is fixed before the branch so both client paths broadcast Insert or
			' Update consistently; it is also handed to SaveRecordAudit.
			metaData = IObjectEvents.zalbeRexAction.InsertRecord '1
		Else
			metaData = IObjectEvents.zalbeRexAction.UpdateRecord '2
		End If

    ' For WPF or UWP clients the provider does the whole save, writing any error into
    ' returnResult.ErrorMessage. The local validation, ID read-back and audit below are not run on
    ' this path.
    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        Dim returnResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, returnResult.ErrorMessage) Then
          If broadCastEvents Then
            Me.Broadcast(metaData, Me.ID)
          End If
          returnResult.Result = IMethodResult.MethodResultStatus.SUCCESS
        Else
          returnResult.Result = IMethodResult.MethodResultStatus.FAILURE
        End If
        Return returnResult
      Case Else
        ' -- reset flag
        ReOpenRequired = False
        ' validate record
        Dim validationResults As List(Of IValidateRecordResult) = ValidateRecord()
        ' Database-backed checks append to the same list, so a missing code, a duplicate code and
        ' a stale timestamp are all reported together in one result.
        ValidateRecordUsingDatabase(validationResults)

        ' Any validation error returns before SQL is built, so nothing is written and mbIsNew and
        ' OldId stay as they were.
        If validationResults.Count > 0 Then
          result = New MethodResult(validationResults)
        Else

          ' An unchanged record returns SUCCESS without running SQL, auditing or broadcasting.
          If Not HasChanges Then
            result = New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
          Else

            Try
              Dim MyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
              ' Zero affected rows means the update's WHERE on OldId and ConcurTimeStamp matched
              ' nothing. For example, another session saved the row after this one loaded it, so
              ' the stored timestamp differs. The result is CONCURRENCY with ReOpenRequired set,
              ' and the row keeps its pending changes.
              If ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
                ReOpenRequired = True
                result = New MethodResult(IMethodResult.MethodResultStatus.CONCURRENCY)
                Return result
              End If

              '-- get return values (will set new ID and ConcurTreamStamp if present)
              If mbIsNew Then
                ' Only inserts read back the identity, taken from the ReturnId output that the
                ' batch fills from SCOPE_IDENTITY().
                mDataRow("SubscriptionTypeId") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
              End If
              If "ConcurTimeStamp".Length > 0 Then
                ' Storing the timestamp the database now holds lets the next update pass the
                ' concurrency WHERE clause and IsTimeStampCurrent.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
              End If

              ' The audit is written before AcceptChanges clears the row's change tracking.
              SaveRecordAudit(metaData)
              mDataRow.AcceptChanges()

              '-- broadcast event that record has been created/updated
              If broadCastEvents Then
                Me.Broadcast(metaData, Me.ID)
              End If

              ' OldId now equals the saved id, so a later update binds @WhereId to this row and
              ' the timestamp check uses it.
              OldId = Me.ID
              mbIsNew = False
              result.Result = IMethodResult.MethodResultStatus.SUCCESS
            Catch ex As Exception
              ' Any exception during the command or the read-back becomes a failure result
              ' carrying the exception; mbIsNew and OldId are only changed on the success path
              ' above.
              result = New MethodResult("Error Saving Subscription Type", ex)
            End Try
            Return result
          End If
        End If
        Return result

    End Select

  End Function

  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    ' Checked-list saving is not offered for this type; every call throws.
    Throw New System.SystemException($"SaveCheckedListData not supported for {GetTypeName()}")
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' create DBCommand for record save from mDataRow - if OK returns a Save Record DbCommand (to create Insert/Update command), else returns nothing
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    ' Insert or update is chosen from mbIsNew, but the timestamp parameter's direction comes from
    ' bIsInsert. SaveRecord passes mbIsNew for both, so the two choices agree.
    Dim myDbCommand As DbCommand = Nothing
    Dim fields As New StringBuilder

    '-- construct approriate DB Command dependant on whether record is an insert or update
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(MyDb)
    Else
      myDbCommand = CreateUpdateDbCommand(MyDb)
    End If
    '-- add parameters to Insert/Update Db Command
    SaveRecordDbCommandCreateAddParameters(MyDb, myDbCommand, bIsInsert)

    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
    Dim myDbCommand As DbCommand
    Dim sCmdSql As New StringBuilder

    ' Only code, description and DeletedDate are written; the identity and the timestamp come from
    ' the database and are read back below.
    sCmdSql.Append("INSERT INTO [Core].[SubscriptionType](")
    sCmdSql.Append("SubscriptionTypeCode")
    sCmdSql.Append(", SubscriptionTypeDescription")
    sCmdSql.Append(", DeletedDate")
    sCmdSql.Append(") VALUES(")
    sCmdSql.Append(" @SubscriptionTypeCode")
    sCmdSql.Append(", @SubscriptionTypeDescription")
    sCmdSql.Append(", @DeletedDate")
    ' SCOPE_IDENTITY() returns the identity created in this batch's own scope, so the follow-up
    ' SELECT reads the row just inserted. It returns its id and timestamp through the @ReturnId
    ' and @ConcurTimeStamp output parameters.
    sCmdSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[SubscriptionType] WHERE SubscriptionTypeId= SCOPE_IDENTITY()")

    myDbCommand = MyDb.GetSqlStringCommand(sCmdSql.ToString())
    sCmdSql = Nothing
    Return myDbCommand
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
    Dim myDbCommand As DbCommand
    Dim sCmdSql As New StringBuilder

    sCmdSql.Append("UPDATE [Core].[SubscriptionType] SET ")
    ' The SET clause comes from the base SaveRecordUpdateSQLGet.
    sCmdSql.Append(SaveRecordUpdateSQLGet())
    ' Including the timestamp in the WHERE gives optimistic concurrency: if the stored value no
    ' longer equals the one this object loaded, no row is updated and SaveRecord reports
    ' CONCURRENCY.
    sCmdSql.Append(" WHERE SubscriptionTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The second statement returns the row's current timestamp and echoes @WhereId into @ReturnId.
    sCmdSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[SubscriptionType] WHERE SubscriptionTypeId=@WhereId")

    myDbCommand = MyDb.GetSqlStringCommand(sCmdSql.ToString())
    ' @WhereId is bound to OldId, the id this object was loaded or last saved with, not to the
    ' current ID column.
    MyDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

    sCmdSql = Nothing
    Return myDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

    MyDb.AddInParameter(MyDbCommand, "SubscriptionTypeCode", DbType.String, Me.SubscriptionTypeCode)
    ' Passing DISPLAY_FIELDNAME as the name yields @SubscriptionTypeDescription, matching the
    ' placeholder in the insert SQL.
    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.SubscriptionTypeDescription)
    MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    Dim paramTimeStamp As SqlParameter
    ' The timestamp parameter is added on the SqlCommand directly so its type, size and direction
    ' can be set. The cast only succeeds when MyDb produced a SqlClient command, otherwise it
    ' throws InvalidCastException.
    paramTimeStamp = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' An insert has no prior timestamp, so the parameter only carries the new value out.
      paramTimeStamp.Direction = ParameterDirection.Output
    Else
      ' An update sends the loaded timestamp in for the WHERE match and receives the new one back
      ' in the same parameter.
      paramTimeStamp.Direction = ParameterDirection.InputOutput
      paramTimeStamp.Value = Me.ConcurTimeStamp
    End If
    ' Both batches assign @ReturnId, so the output parameter is declared for inserts and updates
    ' alike.
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    ' Because the setters trim, a code of "   " arrives here as "" and is reported as missing.
    If String.IsNullOrEmpty(SubscriptionTypeCode) Then errors.Add(New ValidateRecordResult("SubscriptionTypeCode", "Code must be specified."))
    If String.IsNullOrEmpty(SubscriptionTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .SubscriptionTypeCode() = SubscriptionTypeCode
      ' Excluding the record's own id means re-saving an unchanged code is not a duplicate. A new
      ' record has ID 0, so every row with the same code counts.
      .Id("<>") = Me.ID
    End With
    If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("SubscriptionTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    '-- if concurTimeStamp specified, check that record has not changed
    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    'If length of column ConcurTimestamp is 0 then return True (no check required)
    If "ConcurTimeStamp".Length = 0 Then Return True

    ' The stored row is looked up by OldId together with the timestamp this object holds; the
    ' overload that takes the filter arguments decides the result.
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
			.Id() = CInt(Me.OldId)
      .ConcurTimeStamp() = Me.ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)

  End Function

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult

    '-- setup meta data
    Dim metaData As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DeleteRecord '3

    ' Equals compares the boxed value, so an Integer 0 is caught here, while a Long 0 or the
    ' string "0" does not equal Integer 0 and goes on to the branches below.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.WARNING, "Unable to delete " & Me.ClassNameAsWords & " & record where SubscriptionTypeId has not been specified.")
    End If

    Dim result As IMethodResult

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        Dim returnResult As New MethodResult
        ' For WPF or UWP clients the provider performs the delete and the check for assigned
        ' records, filling returnResult.ErrorMessage on failure; only the broadcast happens
        ' locally.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, returnResult.ErrorMessage) Then
          If broadCastEvents Then
            Me.Broadcast(metaData, value)
          End If
          returnResult.Result = IMethodResult.MethodResultStatus.SUCCESS
        Else
          returnResult.Result = IMethodResult.MethodResultStatus.FAILURE
        End If
        Return returnResult
      Case Else
        Try
          ' Opening the record first loads its stored values, so the DeletedDate test below reads
          ' the database state rather than whatever this object held.
          result = OpenRecord(value)
          'If cannot unDelete records and this record is already flagged as deleted - return
          If result.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
          End If

          If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return result
          '-- now check that no child records exist (return warning if children exist)
          result = DeleteRecordOK(value, True)
          ' DeleteRecordOK was called with ignoreWarnings True, so only errors, namely
          ' subscriptions still using this type, stop the delete here.
          If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return result
          '-- delete child records (subordinate info records which can only be deleted if Parent record is deleted)
          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return result
          '-- now we can delete the record
          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
						.Id() = CInt(value)
          End With
          ' The delete command is built from a filter on the id alone and runs inside the shared
          ' transaction.
          Using MyDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
            ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
          End Using
          ' The flag, audit and broadcast follow the delete; the broadcast carries the passed
          ' value rather than Me.ID.
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Me.Broadcast(metaData, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch db As System.Exception
          ' Only a SqlException with Number 547, a constraint conflict, takes this branch; any
          ' other error raised during the delete gets the general message.
          If TypeOf db Is SqlException AndAlso CType(db, SqlException).Number = 547 Then
            ' The database's message goes through
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage, and the exception is kept in
            ' the result.
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(db.Message), db)
          Else
            Return New MethodResult("Error Deleting 'Subscription Type' Record: " & db.Message, db)
          End If

        End Try
    End Select
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' The result starts as WARNING, so returning it without setting SUCCESS reports a blocking
    ' problem.
    Dim returnResult As New MethodResult(IMethodResult.MethodResultStatus.WARNING)
    Dim childrenCount As Integer = 0
    Dim deleteErr As String = Me.ClassNameAsWords

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, returnResult.ErrorMessage, returnResult.WarningMessage, ignoreWarnings) Then
          returnResult.Result = IMethodResult.MethodResultStatus.SUCCESS
        Else
          returnResult.Result = IMethodResult.MethodResultStatus.WARNING
        End If
        Return returnResult
      Case Else
        '-- check that we can delete this record
        '-- check that no subscriptions are assigned to this "Subscription Type"
        childrenCount = 0
        Dim subscriptionData As Subscription = New Subscription(mSysArgs, mDbTransaction)
        ' Subscriptions pointing at this type are counted as of Date.Now, the local clock, whereas
        ' DeleteRecord's deleted test uses the server date.
        childrenCount = subscriptionData.RecordCountBySubscriptionTypeId(CInt(value), Date.Now)
                If childrenCount > 0 Then
                    With returnResult
                        ' With three assigned subscriptions the message reads "Subscription Type
                        ' is currently assigned to 3 ", then the Subscription class name, then "
                        ' record(s), cannot delete".
                        .ErrorMessage &= deleteErr & " is currently assigned to " & childrenCount & " " & subscriptionData.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                    End With
                End If
        ' Errors are checked before ignoreWarnings, so ignoring warnings never overrides assigned
        ' subscriptions. Only when there is no error does ignoreWarnings turn the result into
        ' SUCCESS.
        If Len(returnResult.ErrorMessage) > 0 Then
          Return returnResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        ElseIf Len(returnResult.WarningMessage) > 0 Then
          Return returnResult
        Else
          returnResult.Result = IMethodResult.MethodResultStatus.SUCCESS
          Return returnResult
        End If
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The deletions go through a new instance built with the system arguments only, so it does not
    ' carry this object's mDbTransaction.
    Return DeleteRecordsByIds(New SubscriptionType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim fa As New SubscriptionType.FilterArguments
    ' The filter holds only the default DeletedDate parameter added by the FilterArguments
    ' constructor; events are not broadcast and warnings are not ignored.
    Return DeleteRecordsByFilterArguments(fa, False, False)
  End Function

  ''' <summary>
  ''' method to delete any other records which are subordinate to the record of the current table
  ''' cannot delete record if child records exist (which are not subordinate)
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Try
      ' No subordinate tables are handled for this type, so SUCCESS is returned and DeleteRecord
      ' goes on to delete the parent.
      Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Subscription Type", ex)
    End Try

  End Function

  Public Overrides Sub ReActivateRecord(value As Object)

    If "DeletedDate".Length = 0 Then
      Exit Sub
    End If
    ' A separate instance is opened so this object's own row and flags are left untouched.
    Dim d As New SubscriptionType(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = d.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
      Throw New ApplicationException(result.ErrorMessage)
    End If
    ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter, and the
    ' parameterless SaveRecord then writes it.
    d.DeletedDate = Constants.EmptyDateValue
    result = d.SaveRecord
    If result.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
      Throw New ApplicationException(result.ErrorMessage)
    End If
    ' Child records are reactivated only after the parent saved, since a failed open or save
    ' throws ApplicationException before this line.
    ReActivateChildRecords(value)
  End Sub

  Public Function SubscriptionTypes() As IQueryable(Of SubscriptionType)
    Return SubscriptionTypes(New SubscriptionType.FilterArguments)
  End Function
  ''' <summary>
  ''' return a list of SubscriptionType records given the filterArgs
  ''' </summary>
  Private Function SubscriptionTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of SubscriptionType)
    ' Each row becomes its own SubscriptionType sharing this object's system arguments and
    ' transaction; filtering happens only through filterArgs in SQL.
    Dim res As New List(Of SubscriptionType)
    Dim sqlSelect As String = "SELECT  SubscriptionTypeId, SubscriptionTypeCode, SubscriptionTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[SubscriptionType]"
    Dim sqlWhere As String = ""
    Dim dt As DataTable
    Dim dat As SubscriptionType
    Try

      Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
        dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using

      For Each dr As DataRow In dt.Rows
        dat = New SubscriptionType(mSysArgs, mDbTransaction)
        dat.OpenRecordByDataRow(dr)
        res.Add(dat)
      Next
      ' AsQueryable over an array means any further LINQ on the result runs in memory over the
      ' rows already fetched.
      Return res.ToArray.AsQueryable
    Catch ex As System.Exception
      Throw ex
    End Try
  End Function


  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Dim dt As DataTable

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        ' For WPF or UWP clients the provider builds the table from the same filter arguments.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
    End Select

    Dim sqlSelect As String
    Dim sqlOrderBy As String
    Dim sqlGroupBy As String
    Dim sqlWhere As String

    ' Only an empty OptionalStringArgument is recognised; any other value throws before SQL is
    ' built.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlSelect = SubscriptionType.LIST_SQL
        sqlOrderBy = SubscriptionType.LIST_SQL_ORDER_BY
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE clause comes from the conditions held in filterArgs, including the constructor's
    ' default DeletedDate parameter.
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, SqlOrderBy, sqlGroupBy)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Return dt

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

    Dim sqlOrderBy As String
    Dim sqlSelect As String = ""
    Dim sqlWhere As String
    Dim sqlGroupBy As String
    Dim optionalStringArgument As String

    optionalStringArgument = filterArgs.OptionalStringArgument
    Select Case optionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlOrderBy = ""
        ' The combo list has two columns, [ID] and [Code].
        sqlSelect = "SELECT  [Core].[SubscriptionType].SubscriptionTypeId As [ID], [Core].[SubscriptionType].SubscriptionTypeCode AS [Code] FROM [Core].[SubscriptionType]"
        sqlOrderBy = " ORDER BY ." & "[Core].[SubscriptionType].SubscriptionTypeCode ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return MyClass.FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

  End Function

	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		' Uniqueness is judged on the code alone, after mapping it to the table's field name.
		Dim fields As String() = {"SubscriptionTypeCode"}
		fields = MyClass.GetMappedFieldNames(fields)
		Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
	End Function


  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySQL As String = ""
    Return FetchList(filterArgs, orderBySQL)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

    Dim sqlSelect As String
    Dim sqlOrderBy As String
    Dim sqlWhere As String

    ' A missing filter is replaced by a new one, which also brings in the default DeletedDate
    ' parameter, so reading OptionalStringArgument below is safe.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlSelect = "SELECT [Core].[SubscriptionType].SubscriptionTypeId AS [ID], [Core].[SubscriptionType].SubscriptionTypeCode AS [Code], [Core].[SubscriptionType].SubscriptionTypeDescription AS [Description], [Core].[SubscriptionType].DeletedDate AS [Deleted Date], [Core].[SubscriptionType].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[SubscriptionType] "
        sqlOrderBy = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    ' The caller's orderBySQL and the local sqlOrderBy (empty here) are both handed to the base
    ' overload.
    Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySQL, sqlOrderBy)
  End Function


  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
    End Select

    ' On this path no fetch names are defined for this type, so every name throws.
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
    End Select
    ' On this path no method names are handled; each call sets errmsg and returns False.
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.WPF, Interfaces.ISystemArguments.ClientTypeIndex.UWP
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
      Case Else
    End Select
    ' Same as the string overload: every fetch name sets errmsg and returns False.
    Select Case fetchName
      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Function ListAsSubscriptionTypes() As List(Of SubscriptionType)
    Return ListAsSubscriptionTypes(Nothing)
  End Function
  ''' <summary>
  ''' return a list of SubscriptionType records given the filterArgs
  ''' </summary>
  Private Function ListAsSubscriptionTypes(ByVal filterArgs As IFilterArguments) As List(Of SubscriptionType)
    ' Same query and per-row object creation as SubscriptionTypes, but returns the list directly.
    Dim res As New List(Of SubscriptionType)
    Dim sqlSelect As String = "SELECT  SubscriptionTypeId, SubscriptionTypeCode, SubscriptionTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[SubscriptionType]"
    Dim sqlWhere As String = ""
    Dim dt As DataTable
    Dim dat As SubscriptionType
    Try

      Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
        dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using

      For Each dr As DataRow In dt.Rows
        dat = New SubscriptionType(mSysArgs, mDbTransaction)
        dat.OpenRecordByDataRow(dr)
        res.Add(dat)
      Next
      Return res
    Catch ex As System.Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' return an IQueryable list of all SubscriptionType records which have a DeletedDate 
  ''' </summary>
  Public Function SubscriptionTypesByDeletedDate(ByVal Value As Date) As IQueryable(Of SubscriptionType)
    Dim filterArgs As New FilterArguments
    ' The ">=" operator selects rows whose DeletedDate is on or after Value, alongside the default
    ' DeletedDate parameter added by the constructor.
    filterArgs.DeletedDate(">=") = Value
    Return SubscriptionTypes(filterArgs)
  End Function

#Region "Methods for use with Generic Lists"

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsSubscriptionTypesByDeletedDate(ByVal value As Date) As List(Of SubscriptionType)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsSubscriptionTypes(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Like the other ByDeletedDate helpers, this uses the "&gt;=" DeletedDate filter and passes it
  ''' to the matching general method.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region


#Region "Constructors"

  ''' <summary>
  ''' This constructor and the transaction-only one do not call NewCommon, so ClassNameAsWords and
  ''' UsesDeletedDate are not set by this class when either is used.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
    MyBase.New()
    ' No transaction is passed, so commands made by this instance run without one unless
    ' mDbTransaction is set elsewhere.
    Me.NewCommon(sysArgs, Nothing)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New()
    Me.NewCommon(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' ClassNameAsWords supplies the name used in messages such as those built in DeleteRecordOK
    ' and DeleteRecord.
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True

  End Sub

#End Region


#Region " Public Subs and Functions "

  Public Overrides Function GetOpenRecordSelect() As String
    ' The column list matches mDataTableInit and FieldNames.ToArray, so a loaded row fills every
    ' column of mDataRow.
    Return "SELECT  SubscriptionTypeId, SubscriptionTypeCode, SubscriptionTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[SubscriptionType]"
  End Function

  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' A row is created first so the incoming dictionary has columns to land in.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Data.RecordDataToDataRow(value, mDataRow)
      ' Aligning OldId with the incoming id makes the next update target that row. A dictionary
      ' with SubscriptionTypeId 7 gives OldId 7 and mbIsNew False, so saving runs UPDATE with
      ' @WhereId = 7.
      Me.OldId = Me.ID
      ' An id of 0 marks the data as new, so the next save inserts.
      Me.mbIsNew = CInt(mDataRow.Item("SubscriptionTypeId")) = 0
      Me.RecordIsDeleted = If(Me.DeletedDate = Constants.EmptyDateValue, False, True)
    End Set
  End Property

#End Region

#Region "Private Subs and Functions"
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable

    With mDataTable
      Dim column As DataColumn

      column = New DataColumn("SubscriptionTypeId", GetType(Integer))
      ' A default of 0 makes a fresh row read as ID 0, the value treated as "not saved yet".
      column.DefaultValue = 0
      .Columns.Add(column)

      column = New DataColumn("SubscriptionTypeCode", GetType(String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn("DeletedDate", GetType(Date))
      ' New rows start with the "not deleted" marker, matching what AddNew sets.
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      column = New DataColumn("CreatedDateTime", GetType(Date))
      ' No default, so CreatedDateTime is DBNull until AddNew fills it or a loaded row supplies
      ' it.
      .Columns.Add(column)

      column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      column.DefaultValue = Nothing
      .Columns.Add(column)

    End With

  End Sub

#End Region

#Region "FilterArguments Class"

  Partial Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' The operator argument defaults to "=", and callers may pass another, as
    ''' ValidateRecordUsingDatabase passes "&lt;&gt;". An unset filter reads back as 0.
    ''' </summary>
    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "SubscriptionTypeId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "SubscriptionTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property SubscriptionTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "SubscriptionTypeCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "SubscriptionTypeCode", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SubscriptionTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' The ">=" form is used by the ByDeletedDate helpers; an unset filter reads back as the
        ' default Date.
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Sets a from/to range on DeletedDate instead of a single comparison.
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
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        ' Used by IsTimeStampCurrent to match the stored row's timestamp exactly.
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      MyBase.New()
      ' Each new filter object starts with the default DeletedDate parameter, so every lookup,
      ' count and list built from FilterArguments carries it unless removed later.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class


#End Region

  Partial Public Class FieldNames
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const SubscriptionTypeCode As String = "SubscriptionTypeCode"
    Public Shared Function ToArray() As String()
      ' Returns the six columns in table order; the id and description names are written as
      ' literals beside the constants.
      Return New String() {"SubscriptionTypeId", _
                          SubscriptionTypeCode, _
                          "SubscriptionTypeDescription", _
                          DeletedDate, _
                          CreatedDateTime, _
                          ConcurTimeStamp}
    End Function
  End Class

End Class
