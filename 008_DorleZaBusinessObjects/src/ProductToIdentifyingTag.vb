' Maps rows of the ProductToIdentifyingTag table, each linking one product to one identifying tag,
' onto an object that holds a single record in a DataRow and inherits its persistence plumbing
' from BaseBusinessClass. Most operations first check mSysArgs.ClientType: for RadClient and
' RadService they hand the work to mSysArgs.DalvaVanProvider, otherwise they build SQL here and
' run it on the shared transaction. Saves go through validation, a concurrency check and an insert
' or update command, then copy back the generated key and new ConcurTimeStamp before
' AcceptChanges. The nested FilterArguments builds the WHERE conditions that the list, count,
' exists and delete helpers share. FieldNames lists the columns in the order the SELECT statements
' return them.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports CoreData = Torvovia.Core.Data

''' <summary>
''' An instance holds one record at a time in mDataRow. mbIsNew decides insert versus update, OldId
''' keeps the key the next update targets, and RecordIsDeleted mirrors DeletedDate. The Product and
''' IdentifyingTag lookups share mSysArgs and mDbTransaction with this instance.
''' </summary>
<DataContract()>
Public Class ProductToIdentifyingTag

  Inherits BaseBusinessClass

  ''' <summary>
  ''' Column name used as the display field and also as the ProductId column in SQL parameters,
  ''' filters and FieldNames, so changing it changes all of those at once.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "ProductId"
  Public Const ClassNameToText As String = "Product To Identifying Tag"
  Public Const TABLE_NAME As String = "[dbo].[ProductToIdentifyingTag]"

  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Text added under the ConcurTimeStamp key when ValidateRecordUsingDatabase finds the stored row
  ''' version differs from the one in memory.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Supplies this type's nested FilterArguments, so filters built through the base class start
  ''' with the default DeletedDate parameter that its constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Translates a property referenced in a filter expression into its column name. Only the six
  ''' listed names are mapped. For example, the navigation properties Product and IdentifyingTag
  ''' fall through and raise NotSupportedException naming the property.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return "ProductToIdentifyingTagId"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "IdentifyingTagId" : Return "IdentifyingTagId"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
    End Select
    Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
  End Function

#Region "Class Properties and Methods"
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Returns UniqueDescription, which is the ProductId as text, e.g. "42" for product 42, not the
  ''' product's description.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sDescription As New Text.StringBuilder()
      If sDescription.Length > 0 Then
        sDescription.Append(", ")
      End If
      sDescription.Append(ProductId.ToString())
      Return sDescription.ToString()
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember As String
    Get
      Return ""
    End Get
  End Property

  ''' <summary>
  ''' The key column serves as both the primary key and the value member, matching the ID property
  ''' and the key column in the list SQL.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "ProductToIdentifyingTagId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "ProductToIdentifyingTagId"
    End Get
  End Property

  ''' <summary>
  ''' Lists and combos bound through this member show the raw ProductId number; a readable product
  ''' description comes only from the join in FetchListForComboControl.
  ''' </summary>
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
#End Region

#Region "Properties"

  ''' <summary>
  ''' Reads and writes the key column directly in mDataRow. A DBNull key reads as 0, the same value
  ''' that marks a record as new, and setting Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow("ProductToIdentifyingTagId")) Then
        Return 0
      Else
        Return mDataRow("ProductToIdentifyingTagId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("ProductToIdentifyingTagId") = DBNull.Value
      Else
        mDataRow("ProductToIdentifyingTagId") = value
      End If
    End Set
  End Property

  <DisplayName("Product")>
  <RadPropertyKey(TABLE_NAME, "ProductId")>
  <Required(ErrorMessage:="Product is required")>
  <UIHint("DDLProducts")>
  <RadListFilter(True, 0)>
  Public Property ProductId As Integer
    Get
      ' CInt fails if the column holds DBNull. A fresh row holds -1 from the column default, which
      ' Product treats as no product and ValidateRecord rejects.
      Return CInt(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(ByVal value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property

  Private _product As Product
  ''' <summary>
  ''' Lazily loads the linked Product and keeps it in _product. It reloads only when the cached ID
  ''' differs from ProductId: -1 gives a blank new Product, and any other value opens that record.
  ''' On a failed open the cache is cleared before throwing, so the next read retries instead of
  ''' returning a stale object.
  ''' </summary>
  Public ReadOnly Property Product As Product
    Get
      If _product Is Nothing Then
        _product = New Product(mSysArgs, mDbTransaction)
        _product.AddNew()
      End If
      With _product
        If CInt(.ID) <> ProductId Then
          If ProductId = -1 Then
            .AddNew()
          Else
            Dim result1 As IMethodResult = .OpenRecord(ProductId)
            If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
              _product = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _product
    End Get
  End Property

  <DisplayName("Identifying Tag")>
  <RadPropertyKey(TABLE_NAME, "IdentifyingTagId")>
  <Required(ErrorMessage:="Identifying Tag is required")>
  <UIHint("DDLIdentifyingTags")>
  <RadListFilter(True, 0)>
  Public Property IdentifyingTagId As Integer
    Get
      Return CInt(mDataRow("IdentifyingTagId"))
    End Get
    Set(ByVal value As Integer)
      mDataRow("IdentifyingTagId") = value
    End Set
  End Property

  Private _identifyingTag As IdentifyingTag
  ''' <summary>
  ''' Same lazy pattern as Product, keyed on IdentifyingTagId. A failed open clears _identifyingTag
  ''' and raises ApplicationException carrying the open's error message.
  ''' </summary>
  Public ReadOnly Property IdentifyingTag As IdentifyingTag
    Get
      If _identifyingTag Is Nothing Then
        _identifyingTag = New IdentifyingTag(mSysArgs, mDbTransaction)
        _identifyingTag.AddNew()
      End If
      With _identifyingTag
        If CInt(.ID) <> IdentifyingTagId Then
          If IdentifyingTagId = -1 Then
            .AddNew()
          Else
            Dim result1 As IMethodResult = .OpenRecord(IdentifyingTagId)
            If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
              _identifyingTag = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _identifyingTag
    End Get
  End Property

  <DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      ' CDate needs a value in the column. AddNew and the column default both put
      ' Constants.EmptyDateValue there for a live record.
      Return CDate(mDataRow("DeletedDate"))
    End Get
    Set(ByVal value As Date)
      ' Nothing is a Date's default value, so an unset date is stored as Constants.EmptyDateValue.
      ' Any other value marks the record deleted; for example, assigning today's date sets
      ' RecordIsDeleted to True.
      If value = Nothing Then
        value = Constants.EmptyDateValue
      End If
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  <DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' DBNull is returned as Nothing, which for Date is the type's default value rather than a
      ' null reference.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CDate(mDataRow("CreatedDateTime"))
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' Row version used for optimistic concurrency. IsTimeStampCurrent filters on it, the
      ' update's WHERE clause requires it to match, and SaveRecord replaces it with the value the
      ' database returns.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

#End Region

#Region "AddNew / Clone"

  ''' <summary>
  ''' Replaces mDataRow with a fresh row from CreateDataRow and resets the new, deleted and OldId
  ''' state. This lets one instance be reused for several inserts, as SaveCheckedListData and
  ''' SaveProductToIdentifyingTags do.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False

    mDataRow = CreateDataRow()

    ' CreatedDateTime has no column default, so it is filled here. The insert statement does not
    ' list this column, so this value is held only in memory and is replaced by the stored value
    ' when the record is read back.
    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue

  End Sub

  ''' <summary>
  ''' Keeps every field of the current row but zeroes the key and marks the object new, so the next
  ''' SaveRecord inserts a copy. The old ConcurTimeStamp stays in the row until the insert's output
  ''' replaces it.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0

    mDataRow("ProductToIdentifyingTagId") = 0
  End Sub
#End Region

#Region "RecordExists"
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull means no record. Anything else goes through CInt, so Nothing becomes 0 and the query
  ''' filters on Id 0.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With
    Return RecordExists(filterArgs)
  End Function

#End Region
#Region "InitDataRow"
  ''' <summary>
  ''' Takes a template row from a new instance's table, so it carries the column defaults from
  ''' mDataTableInit (0 key, -1 ProductId, empty DeletedDate). That row and every name in FieldNames
  ''' are passed to the base overload that fills dataRow.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

    Dim rowWithDefaults As DataRow = New ProductToIdentifyingTag(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, rowWithDefaults, FieldNames.ToArray())

  End Sub

#End Region
#Region "GetIdByCode"
  Public Function GetIdByCode(ByVal value As String) As Integer
    ' Delegates to the base lookup and asks for an Integer key.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
#End Region

#Region "GetFieldNames"
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function
#End Region

#Region "OpenRecord / OpenRecordByFilterArguments"
  ''' <summary>
  ''' Id 0 is rejected before any query. Since CInt(Nothing) is 0, a Nothing argument is rejected
  ''' the same way. Otherwise the filter is cleared and set to the key alone.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region

#Region "SaveRecord"
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Provider clients save remotely and broadcast only on success. Locally the steps run in order:
  ''' validate, check the timestamp, skip if nothing changed, run the insert or update, copy back
  ''' the key and timestamp, audit, accept changes and broadcast. Each step relies on the state left
  ''' by the one before.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim result1 As IMethodResult = New MethodResult()
    Dim eTypeOfEvent As IObjectEvents.zalbeRexAction
    ' The action is fixed before saving because mbIsNew is cleared at the end, and the audit and
    ' broadcast must still report an insert.
    If mbIsNew Then
      eTypeOfEvent = IObjectEvents.zalbeRexAction.Insert
    Else
      eTypeOfEvent = IObjectEvents.zalbeRexAction.Update
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Dim providerResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(eTypeOfEvent, ID)
          End If
          providerResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataException
        End If
        Return providerResult

      Case Else
        ReOpenRequired = False

        Dim errs As List(Of IValidateRecordResult)
        ' Field checks from ValidateRecord and the database timestamp check go into one list. The
        ' caller sees every problem at once, and nothing is written while any remain.
        errs = ValidateRecord()
        ValidateRecordUsingDatabase(errs)
        If errs.Count > 0 Then
          Return (New MethodResult(errs))
        End If

        ' An unchanged row returns success without touching the database, so no audit or broadcast
        ' happens.
        If Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
          Dim myDbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          Dim rowsAffected = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

          ' An update whose WHERE key and ConcurTimeStamp no longer match affects no rows. This is
          ' reported as a concurrency error, and ReOpenRequired tells the caller to reload before
          ' retrying.
          If rowsAffected = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.DataUpdateConcurrencyError)
          End If
          If mbIsNew Then
            ' ReturnId is filled by SCOPE_IDENTITY in the insert batch. Storing it makes ID the
            ' new key, e.g. 0 becomes 57.
            mDataRow("ProductToIdentifyingTagId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
          End If

          ' The returned row version replaces the old one, so the next update's WHERE clause
          ' matches the row just written.
          If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
          SaveRecordAudit(eTypeOfEvent)

          ' Resets the row's change tracking. It comes after the key and timestamp copies so those
          ' copies become part of the accepted state rather than pending edits.
          mDataRow.AcceptChanges()

          If broadCastEvents Then
            Broadcast(eTypeOfEvent, ID)
          End If
          ' OldId now holds the saved key, which CreateUpdateDbCommand sends as @WhereId on the
          ' next save.
          OldId = ID
          mbIsNew = False
          result1.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
          result1 = New MethodResult("Error Saving Product To Identifying Tag", ex)
        End Try
        Return result1
    End Select

  End Function

  ''' <summary>
  ''' Synchronises the links of one parent product with a checked list of tag ids. Each checked id
  ''' gets a new link only if none exists, and each unchecked id has its links deleted with
  ''' EnforceDelete set. Processing stops at the first failure and returns it, keeping changes
  ''' already made. Example: parent 5, checked {2,3}, unchecked {4} inserts links 5-2 and 5-3 if
  ''' missing and removes 5-4.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Dim providerResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
          providerResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataException
        End If
        Return providerResult
      Case Else
        Dim result1 As IMethodResult
        ' parentId must convert to Integer, and each checked and unchecked value is converted with
        ' CInt as well.
        Dim parentIdValue As Integer = CInt(parentId)
        Dim oFilterArgs As New ProductToIdentifyingTag.FilterArguments()
        With oFilterArgs
          For iIndex As Integer = 0 To checkedValues.Length - 1
            Dim value As Integer = CInt(checkedValues(iIndex))
            ' The one filter object is cleared and refilled for each value, so conditions from the
            ' previous value do not carry over.
            .ClearFilterParameters()
            .ProductId() = parentIdValue
            .IdentifyingTagId() = value
            If Not RecordExists(oFilterArgs) Then
              ' AddNew replaces this instance's current row, so whatever record it held before the
              ' call is no longer loaded.
              AddNew()
              ProductId = parentIdValue
              IdentifyingTagId = value
              ' Saved without broadcasting, so individual link inserts raise no events from here.
              result1 = SaveRecord(False)
              If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result1
              End If
            End If
          Next
          For iIndex As Integer = 0 To unCheckedValues.Length - 1
            Dim value As Integer = CInt(unCheckedValues(iIndex))
            .ClearFilterParameters()
            .ProductId() = parentIdValue
            .IdentifyingTagId() = value
            If RecordExists(oFilterArgs) Then
              ' EnforceDelete is set on this instance and not reset afterwards, so later deletes
              ' through the same object are enforced too.
              EnforceDelete = True
              ' Deletes by the product and tag pair, with broadcasting off and warnings ignored.
              result1 = DeleteRecordsByFilterArguments(oFilterArgs, False, True)
              If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result1
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' SaveRecord passes mbIsNew as bIsInsert. That way the command choice, made from mbIsNew, and
  ''' the parameter directions, made from bIsInsert, agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As Common.DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

#Region "CreateInsertDbCommand - overload to set up insert SQL"
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim sInsertSQL As New System.Text.StringBuilder
    sInsertSQL.Append("INSERT INTO [dbo].[ProductToIdentifyingTag](")
    sInsertSQL.Append(DISPLAY_FIELDNAME)
    sInsertSQL.Append(", IdentifyingTagId")
    sInsertSQL.Append(", DeletedDate")
    sInsertSQL.Append(") VALUES(")
    sInsertSQL.Append(" @ProductId")
    sInsertSQL.Append(", @IdentifyingTagId")
    sInsertSQL.Append(", @DeletedDate")
    sInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductToIdentifyingTag] WHERE ProductToIdentifyingTagId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sInsertSQL.ToString())
  End Function
#End Region

#Region "CreateUpdateDbCommand - overload to set up Update SQL"
  ''' <summary>
  ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause needs both the old key and
  ''' the current row version, so a row changed elsewhere matches nothing, and SaveRecord reports
  ''' zero rows as a concurrency error. The trailing SELECT returns the fresh row version.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim updSQL As New System.Text.StringBuilder
    updSQL.Append("UPDATE [dbo].[ProductToIdentifyingTag] SET ")
    updSQL.Append(SaveRecordUpdateSQLGet())
    updSQL.Append(" WHERE ProductToIdentifyingTagId = ") : updSQL.Append("@WhereId")
    updSQL.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
    ' Add additional query to retrieve new time stamp
    updSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductToIdentifyingTag] WHERE ProductToIdentifyingTagId=@WhereId")

    Dim cmdDatabase As Database = myDb
    Dim myDbCommand = cmdDatabase.GetSqlStringCommand(updSQL.ToString())

    ' If PK is -1 use OldId for Updating otherwise SQL can update wrong record.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function
#End Region

#Region "CreateInsertDbCommand / CreateUpdateDbCommand Common"
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

    ' *** ENSURE THAT NOTHING IS RAISING ERRORS BELOW
    ' *** ALSO THAT PARAMETERS HAVE THE CORRECT TYPE, LENGTH AND SCALE.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductId)
    myDb.AddInParameter(myDbCommand, "IdentifyingTagId", DbType.Int32, IdentifyingTagId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

    ' The direct cast needs the command to be a SqlCommand, so this path works only with a SQL
    ' Server database object; any other command type throws InvalidCastException.
    Dim sParameterTimeStamp As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' In this single-line If, the Else part runs both statements after it. So only updates send
    ' the current ConcurTimeStamp as input; inserts leave the value unset and only receive the
    ' output.
    If bIsInsert Then sParameterTimeStamp.Direction = ParameterDirection.Output Else sParameterTimeStamp.Direction = ParameterDirection.InputOutput : sParameterTimeStamp.Value = ConcurTimeStamp

    ' Output for the key: SCOPE_IDENTITY on insert, the echoed @WhereId on update.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub
#End Region
#End Region

#Region "ValidateRecord"
  ''' <summary>
  ''' Checks only that both foreign keys were set. ProductId fails on 0 or on -1, its column
  ''' default, and IdentifyingTagId fails on 0, its column default. Example: a row just after AddNew
  ''' with nothing assigned yields two errors.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    If ProductId = 0 OrElse ProductId = -1 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product must be specified."))
    If IdentifyingTagId = 0 Then errors.Add(New ValidateRecordResult("IdentifyingTagId", "Identifying Tag must be specified."))

    Return errors

  End Function

  ''' <summary>
  ''' Adds the concurrency message under ConcurTimeStamp when the timestamp check fails, so
  ''' SaveRecord stops before issuing the update.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    'Validate database data here. E.g. A sql statement returns a value.
    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Builds a filter on OldId and the in-memory ConcurTimeStamp and passes it to the overload that
  ''' takes filter arguments. For a new record OldId is 0.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True

    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(OldId)
      .ConcurTimeStamp() = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

#End Region

#Region "DeleteRecord and Associated"
  ''' <summary>
  ''' Provider clients delete remotely. Locally the record is opened, checked with DeleteRecordOK
  ''' and has its children removed. Then the delete command runs, followed by the audit and an
  ''' optional broadcast, and any exception becomes an error result.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As System.Object, _
                                 ByVal broadCastEvents As Boolean, _
                                 ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this check,
    ' and on the local path CInt in OpenRecord turns it into 0, so it is rejected there as
    ' InvalidArgument.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to delete " & ClassNameAsWords & " & record where ProductToIdentifyingTagId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Dim providerResult As IMethodResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          providerResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataException
        End If
        Return providerResult
      Case Else
        Try
          Dim result1 As IMethodResult = OpenRecord(value)
          ' A record that opens and whose DeletedDate is earlier than the server date returns
          ' success without running the delete, unless EnforceDelete is set. The opened row stays
          ' loaded in this instance either way.
          If result1.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If

          If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result1
          End If

          result1 = DeleteRecordOK(value, True)
          If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result1
          End If

          result1 = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result1
          End If

          Dim filterArgs As New ProductToIdentifyingTag.FilterArguments()
          With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
          End With
          ' The command comes from CreateDeleteDbCommand using the key filter and is disposed once
          ' run.
          Using MyDbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
            Dim rowsAffected = ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
          End Using
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
          ' SqlExceptions with this Number are reported using the foreign-key constraint
          ' message. Every other failure gets the generic delete message.
          If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Product To Identifying Tag' Record: " & ex.Message, ex)
          End If
        End Try
    End Select

  End Function

  ''' <summary>
  ''' Provider clients get the verdict and messages from the provider. Locally the result starts as
  ''' InvalidArgument. It is returned unchanged if it carries an error message, or a warning message
  ''' with ignoreWarnings off; otherwise it becomes success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As System.Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim deleteOkResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkResult.ErrorMessage, deleteOkResult.WarningMessage, ignoreWarnings) Then
          deleteOkResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          deleteOkResult.Result = IMethodResult.MethodResultStatus.InvalidArgument
        End If
        Return deleteOkResult
      Case Else
        If Len(deleteOkResult.ErrorMessage) > 0 Then
          Return deleteOkResult
        End If
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(deleteOkResult.WarningMessage) > 0 Then
          Return deleteOkResult
        End If
        deleteOkResult.Result = IMethodResult.MethodResultStatus.Successful
        Return deleteOkResult
    End Select

  End Function

  ''' <summary>
  ''' The helper instance is built from mSysArgs only, without this instance's transaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New ProductToIdentifyingTag(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a fresh filter, so the default DeletedDate parameter from its constructor is the only
  ''' condition this type adds. No events are broadcast and warnings are not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments()
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' Some classes may have record 'children' which should not be orphaned when deleting this record.
  ''' Common children, may include, ContactList(s), Worklist(s), etc..
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    ' No child tables are handled, so this reports success. DeleteRecord calls it between
    ' DeleteRecordOK and the delete command.
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      Return New MethodResult("Error deleting child records for Product To Identifying Tag", ex)

    End Try
  End Function

  ''' <summary>
  ''' Creates the filter arguments used when deleting records by a column value.
  ''' </summary>
  ''' <returns>A FilterArguments object</returns>
  Private Function GetDeleteFilterArguments() As FilterArguments

    ' The new filter already carries the default DeletedDate parameter from its constructor. It
    ' goes through ClearFilterParameters only when EnforceDelete is set.
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs

  End Function

#Region "DeleteRecordsByProductId"
  ''' <summary>
  ''' Deletes every link for one product through the base filter delete. The filter is shaped by
  ''' GetDeleteFilterArguments according to EnforceDelete.
  ''' </summary>
  Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

    Dim filterArgs As ProductToIdentifyingTag.FilterArguments = GetDeleteFilterArguments()
    filterArgs.ProductId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

  End Function
#End Region

#Region "DeleteRecordsByIdentifyingTagId"
  ''' <summary>
  ''' Same as DeleteRecordsByProductId but keyed on the tag side of the link.
  ''' </summary>
  Public Function DeleteRecordsByIdentifyingTagId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

    Dim filterArgs As ProductToIdentifyingTag.FilterArguments = GetDeleteFilterArguments()
    filterArgs.IdentifyingTagId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

  End Function
#End Region

#End Region

#Region "Reactivate"

  ''' <summary>
  ''' Opens the record in a separate instance that shares the transaction, clears its DeletedDate
  ''' and saves it. If either step fails it throws InvalidOperationException with the result's
  ''' message. ReActivateChildRecords then receives a date one minute before the old deletion, e.g.
  ''' 14:30 becomes 14:29.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If "DeletedDate".Length = 0 Then
      Exit Sub
    End If

    Dim reactivationDate As ProductToIdentifyingTag
    reactivationDate = New ProductToIdentifyingTag(mSysArgs, mDbTransaction)
    Dim result1 As IMethodResult = reactivationDate.OpenRecord(value)
    If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New InvalidOperationException(result1.ErrorMessage)
    End If
    Dim originalDeletedDate As DateTime = reactivationDate.DeletedDate.AddMinutes(-1)
    ' The DeletedDate setter also sets RecordIsDeleted to False on that instance.
    reactivationDate.DeletedDate() = Constants.EmptyDateValue
    result1 = reactivationDate.SaveRecord()
    If result1.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New InvalidOperationException(result1.ErrorMessage)
    End If

    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  ''' <summary>
  ''' No child records exist for this type, so nothing is reactivated.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


  End Sub

#End Region

#Region "FetchList General Filter Function"

#Region "Query - Linq Queryable"

#Region "Parameterless convenience function"
  ''' <summary>
  ''' Passes a new filter, so the default DeletedDate parameter applies.
  ''' </summary>
  Public Function ProductToIdentifyingTags() As IQueryable(Of ProductToIdentifyingTag)
    Return ProductToIdentifyingTags(New ProductToIdentifyingTag.FilterArguments())
  End Function
#End Region


#Region "Common overridable function"

  ''' <summary>
  ''' Returns a strongly typed collection of records as Linq IQueryable. This allows simple queries at the client. Does not require SP.
  ''' </summary>
  Private Function ProductToIdentifyingTags(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ProductToIdentifyingTag)
    ' Runs the plain column SELECT with the filter's conditions and wraps each row in a new
    ' instance sharing mSysArgs and the transaction. The array becomes an in-memory IQueryable, so
    ' further LINQ operators run on the loaded objects, not in SQL.
    Dim objs As New List(Of ProductToIdentifyingTag)
    Dim obj As ProductToIdentifyingTag
    Dim datTable As DataTable


    Dim sOrderBy As String = String.Empty

    Const sSelectFrom As String = "SELECT  ProductToIdentifyingTagId, ProductId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToIdentifyingTag]"


    Using dbCommand As Common.DbCommand = CoreData.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectFrom, sOrderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each row As DataRow In datTable.Rows
      obj = New ProductToIdentifyingTag(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objs.Add(obj)
    Next

    Return objs.ToArray().AsQueryable()
  End Function

#End Region

#End Region

#End Region

#Region "ListAsDataTable / FetchListForComboControl / FetchList"

#Region "ListAsDataTable"

  ''' <summary>
  ''' Uses a new filter, so the default DeletedDate parameter applies.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New ProductToIdentifyingTag.FilterArguments())
  End Function

  ''' <summary>
  ''' Lists only the key and the raw ProductId, aliased as Product, ordered by ProductId.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ProductToIdentifyingTagId, ProductId As [Product] FROM [dbo].[ProductToIdentifyingTag]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductId"

  ''' <summary>
  ''' Provider clients get the table from the provider. Locally only an empty OptionalStringArgument
  ''' is supported, and anything else throws NotImplementedException. Example: a filter with
  ''' ProductId 5 returns the key and the value 5 for each matching link.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim fieldList As String
    Dim orderBy As String
    Dim fromSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        fieldList = LIST_SQL
        orderBy = LIST_SQL_ORDER_BY
        fromSql = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereSql = CreateWhereFromArrayList(filterArgs)

    Using dbCommand As Common.DbCommand = CoreData.CreateCommand(mDb, mDbTransaction, filterArgs, fieldList, whereSql, orderBy, fromSql)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

  End Function
#End Region

#Region "FetchListForComboControl"
  Public Overrides Function FetchListForComboControl() As DataTable
    Dim defaultFilterArgs As New ProductToIdentifyingTag.FilterArguments
    Return FetchListForComboControl(defaultFilterArgs)
  End Function

  ''' <summary>
  ''' For use by combo lists when returning a well formed list is important. Orders by a text field rather than likely unsorted primary key.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    ' The LEFT OUTER JOIN keeps links whose product row is missing, with a null Product text, and
    ' the list is sorted by product description. Only an empty OptionalStringArgument is accepted.
    Dim fieldList As String
    Dim orderBy As String
    Dim fromSql As String
    Dim whereSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        fromSql = ""
        orderBy = ""
        fieldList = "SELECT  [dbo].[ProductToIdentifyingTag].ProductToIdentifyingTagId As [ID], [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[ProductToIdentifyingTag] " & _
                    " LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ProductToIdentifyingTag].ProductId = [dbo].[Product].ProductId"
        orderBy = " ORDER BY dbo.Product.ProductDescription ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    whereSql = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, fieldList, whereSql, orderBy, fromSql)
  End Function

#End Region

#Region "Test Unique"
  ''' <summary>
  ''' Starts from an empty array, lets GetMappedFieldNames supply the unique columns, and checks the
  ''' row against datTable on those columns.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim uniqueFieldNames(-1) As String
    uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
    Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
  End Function
#End Region

#Region "FetchList"
  ''' <summary>
  ''' Passes an empty ORDER BY, so row order is left to the database.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' Uses the "GetLock" function on the Filter arguments to obtain the "SelectSQL", "WhereSQL", "FromSQL" and "OrderBySQL"
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' Nothing is replaced with a new filter, which adds the default DeletedDate parameter. The
    ' INNER JOINs drop links whose product or tag row is missing, and only an empty
    ' OptionalStringArgument is supported.
    If filterArgs Is Nothing Then
      filterArgs = New ProductToIdentifyingTag.FilterArguments()
    End If

    Dim selectSql As String
    Dim whereSql As String
    Dim fromSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSql = "SELECT [dbo].[ProductToIdentifyingTag].ProductToIdentifyingTagId AS [ID], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.IdentifyingTag.IdentifyingTagId, dbo.IdentifyingTag.IdentifyingTagDescription AS [Identifying Tag], [dbo].[ProductToIdentifyingTag].DeletedDate AS [Deleted Date], [dbo].[ProductToIdentifyingTag].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductToIdentifyingTag] " & _
                  " INNER JOIN dbo.Product ON [dbo].[ProductToIdentifyingTag].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.IdentifyingTag ON [dbo].[ProductToIdentifyingTag].[IdentifyingTagId] = dbo.IdentifyingTag.[IdentifyingTagId]"
        fromSql = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    whereSql = CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql)
  End Function
#End Region

#End Region

#Region "FetchDataSet"
  ''' <summary>
  ''' The local path supports no fetch names, so every name throws NotImplementedException; only
  ''' provider clients can return a data set.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select

  End Function
#End Region

#Region "Perform Generic Evaluation"
  ''' <summary>
  ''' The local path handles no method names: errmsg names the method and type, and the result is
  ''' False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select

  End Function

  ''' <summary>
  ''' Same as the string overload: locally every name is refused with False and a message.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select

  End Function
#End Region

#Region "ListAsClass, List as Classes, List as classes by filters"

#Region "List as class using filterargs"

  ''' <summary>
  ''' Passes Nothing rather than a new filter, so no default DeletedDate parameter is added here,
  ''' unlike in ProductToIdentifyingTags.
  ''' </summary>
  Public Function ListAsProductToIdentifyingTags() As List(Of ProductToIdentifyingTag)
    Return ListAsProductToIdentifyingTags(Nothing)
  End Function

  ''' <summary>
  ''' Returns a strongly typed collection of records as Classes
  ''' </summary>
  Private Function ListAsProductToIdentifyingTags(ByVal filterArgs As IFilterArguments) As List(Of ProductToIdentifyingTag)
    ' Same query and row wrapping as ProductToIdentifyingTags, but returns the List directly.
    Dim objs As New List(Of ProductToIdentifyingTag)
    Dim obj As ProductToIdentifyingTag
    Dim datTable As DataTable

    Dim sOrderBy As String = String.Empty

    Const sSelectFrom As String = "SELECT  ProductToIdentifyingTagId, ProductId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToIdentifyingTag]"


    Using dbCommand As Common.DbCommand = CoreData.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectFrom, sOrderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each daRow As DataRow In datTable.Rows
      obj = New ProductToIdentifyingTag(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(daRow)
      objs.Add(obj)
    Next
    Return objs
  End Function

  ''' <summary>
  ''' The result of the base FetchListWithProperties must be a DataTable, or DirectCast throws. Each
  ''' row is wrapped in a new instance through OpenRecordByDataRow.
  ''' </summary>
  Public Function ListAsProductToIdentifyingTagsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ProductToIdentifyingTag)
    Dim objects As New List(Of ProductToIdentifyingTag)
    Dim datTable As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim obj As ProductToIdentifyingTag

    For Each daRow As DataRow In datTable.Rows
      obj = New ProductToIdentifyingTag(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(daRow)
      objects.Add(obj)
    Next
    Return objects
  End Function

#End Region


#Region "List as Classes using Convenience functions and filters"

#Region "By ProductId"
  ''' <summary>
  ''' Combines an on-or-after condition on DeletedDate with equality on ProductId. The same pair of
  ''' filters feeds the table, list and combo helpers below.
  ''' </summary>
  Public Function ProductToIdentifyingTagsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductToIdentifyingTag)
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return ProductToIdentifyingTags(filterArgs)
  End Function

  Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsProductToIdentifyingTagsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductToIdentifyingTag)
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return ListAsProductToIdentifyingTags(filterArgs)
  End Function

  Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region


#Region "By IdentifyingTagId"
  ''' <summary>
  ''' Same filter pair as the ProductId helpers, but on IdentifyingTagId.
  ''' </summary>
  Public Function ProductToIdentifyingTagsByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductToIdentifyingTag)
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.IdentifyingTagId() = value
    Return ProductToIdentifyingTags(filterArgs)
  End Function

  Public Function ListAsDataTableByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.IdentifyingTagId() = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsProductToIdentifyingTagsByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductToIdentifyingTag)
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.IdentifyingTagId() = value
    Return ListAsProductToIdentifyingTags(filterArgs)
  End Function

  Public Function FetchListForComboControlByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.IdentifyingTagId() = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region


#Region "By DeletedDate"
  ''' <summary>
  ''' Filters only on DeletedDate being on or after value.
  ''' </summary>
  Public Function ProductToIdentifyingTagsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductToIdentifyingTag)
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ProductToIdentifyingTags(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsProductToIdentifyingTagsByDeletedDate(ByVal value As DateTime) As List(Of ProductToIdentifyingTag)
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsProductToIdentifyingTags(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region

#End Region

#End Region

#Region "RecordCount"

#Region "RecordCount By Column Convenience functions"
  ''' <summary>
  ''' Counts links for a product with DeletedDate on or after the given date, using the same filter
  ''' pair as the list helpers.
  ''' </summary>
  Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.IdentifyingTagId() = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New ProductToIdentifyingTag.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#End Region


#Region "New Overloads"
  ''' <summary>
  ''' Each constructor hands its arguments to the base class.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

#End Region

  ''' <summary>
  ''' Runs after the base setup and gives the class the readable name used in messages such as
  ''' DeleteRecord's invalid-argument text, and sets UsesDeletedDate to True.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

#Region "OpenRecordSelect - check"

  ''' <summary>
  ''' Same column list as FieldNames.OpenRecordSelect and the list queries. The columns must match
  ''' those built in mDataTableInit for rows to load.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String

    Return "SELECT  ProductToIdentifyingTagId, ProductId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToIdentifyingTag]"

  End Function
#End Region

#Region "RecordData Property"
  ''' <summary>
  ''' The getter converts the current row to a dictionary. The setter copies a dictionary into the
  ''' row, creating one with NewData if needed, then derives state: OldId takes the key, a key of 0
  ''' marks the record new, and a non-empty DeletedDate marks it deleted. Example: key 12 leaves
  ''' mbIsNew False, so the next save updates row 12.
  ''' </summary>
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then
        NewData()
      End If
      RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow("ProductToIdentifyingTagId")) = 0)
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

    End Set
  End Property
#End Region

#Region "InitializeDataTable"

  ''' <summary>
  ''' Defines the in-memory columns and their defaults. The key defaults to 0, which marks a record
  ''' new, and ProductId to -1, which Product and ValidateRecord treat as unset. IdentifyingTagId
  ''' defaults to 0 and DeletedDate to empty. CreatedDateTime has no default, so AddNew fills it,
  ''' and ConcurTimeStamp is Nothing until the first save.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim newColumn As DataColumn
      newColumn = New DataColumn("ProductToIdentifyingTagId", GetType(System.Int32)) : newColumn.DefaultValue = 0
      .Columns.Add(newColumn)

      newColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32)) : newColumn.DefaultValue = -1
      .Columns.Add(newColumn)

      newColumn = New DataColumn("IdentifyingTagId", GetType(System.Int32)) : newColumn.DefaultValue = 0
      .Columns.Add(newColumn)

      newColumn = New DataColumn("DeletedDate", GetType(System.DateTime)) : newColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(newColumn)

      newColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
      .Columns.Add(newColumn)

      newColumn = New DataColumn("ConcurTimeStamp", GetType(Byte())) : newColumn.DefaultValue = Nothing
      .Columns.Add(newColumn)

    End With
  End Sub
#End Region

  ''' <summary>
  ''' Makes each product's tag links match tagIds exactly. First every existing link for the product
  ''' is deleted with EnforceDelete and broadcasting; then one link per tag is inserted through a
  ''' second instance on the same transaction. On the first failure the event cache is committed and
  ''' that result returned, leaving earlier products already changed. Empty productIds returns the
  ''' initial success, and empty tagIds only removes links.
  ''' </summary>
  Public Function SaveProductToIdentifyingTags(ByVal productIds As IEnumerable(Of Integer), ByVal tagIds As List(Of Integer)) As IMethodResult
    Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Dim tagLink As New ProductToIdentifyingTag(mSysArgs, MyBase.DbTransaction)
    Dim tagLinkFilter As New ProductToIdentifyingTag.FilterArguments
    ' Cache start so SQLite doesn't crash wth PK or Unique index violations. Started once, as
    ' CacheStart discards what is queued, so every product's events reach the CacheCommit.
    mSysArgs.ObjectEvents.CacheStart()
    For Each prodId As Integer In productIds
      ' The single filter object is reused, and only its ProductId is reset for each product.
      tagLinkFilter.ProductId() = prodId
      tagLink.EnforceDelete = True
      result = tagLink.DeleteRecordsByFilterArguments(tagLinkFilter, True, False)
      If Not result.IsSuccessful Then
        mSysArgs.ObjectEvents.CacheCommit()
        Return result
      End If
      For Each tagId As Integer In tagIds
        With tagLink
          ' AddNew gives a fresh row each time, so each tag becomes a separate insert.
          .AddNew()
          .ProductId = prodId
          .IdentifyingTagId = tagId
          result = .SaveRecord()
          If Not result.IsSuccessful Then
            mSysArgs.ObjectEvents.CacheCommit()
            Return result
          End If
        End With
      Next
    Next
    ' Cache commit - send individual record events
    mSysArgs.ObjectEvents.CacheCommit()
    ' Holds the result of the last save, or of the last delete when tagIds is empty. This is
    ' success when every step passed.
    Return result
  End Function

#Region "Class FilterArguments : Inherits FilterArguments"
  ''' <summary>
  ''' Builds the WHERE conditions for this table. Each property stores a condition on its column
  ''' with arithOperator, "=" by default, and its getter reads the condition back with a fallback
  ''' value.
  ''' </summary>
  Public Class FilterArguments

    Inherits BaseFilterArguments

    ''' <summary>
    ''' Targets the same IdentifyingTagId column as the single-value property, but with a list of
    ''' values.
    ''' </summary>
    Public Property IdentifyingTagIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Get
        Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "IdentifyingTagId", New List(Of Integer))
      End Get
      Set(value As System.Collections.Generic.List(Of Integer))
        SetFilter(TABLE_NAME, "IdentifyingTagId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters on the key column. OpenRecord, RecordExists, IsTimeStampCurrent and DeleteRecord set
    ''' it after ClearFilterParameters.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductToIdentifyingTagId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "ProductToIdentifyingTagId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property IdentifyingTagId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "IdentifyingTagId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "IdentifyingTagId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from-and-to range on DeletedDate through SetDateRange instead of a single operator.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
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

    ''' <summary>
    ''' IsTimeStampCurrent sets this to the in-memory row version as a binary condition.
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
    ''' Every new filter starts with the default DeletedDate parameter. That is why helpers that
    ''' build a fresh filter apply it unless ClearFilterParameters is called.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class
#End Region

#Region "Class FieldNames"
  ''' <summary>
  ''' Column name constants used for parameters and row access. Id and ProductToIdentifyingTagId
  ''' name the same column.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "ProductToIdentifyingTagId"
    Public Const ProductToIdentifyingTagId As String = "ProductToIdentifyingTagId"
#Region "Standard Field Constants"
    Public Const ProductId As String = DISPLAY_FIELDNAME
    Public Const IdentifyingTagId As String = "IdentifyingTagId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
#End Region

    Public Const OpenRecordSelect As String = "SELECT  ProductToIdentifyingTagId, ProductId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToIdentifyingTag]"

    ''' <summary>
    ''' Dim arr(5) sets the upper bound, giving six slots: one per column, in the same order as the
    ''' SELECT statements.
    ''' </summary>
    Public Shared Function ToArray() As String()
      ' Returns an array of string with all the field names.
      Dim arr(5) As String
      arr(0) = ProductToIdentifyingTagId
      arr(1) = ProductId
      arr(2) = IdentifyingTagId
      arr(3) = DeletedDate
      arr(4) = CreatedDateTime
      arr(5) = ConcurTimeStamp

      Return arr
    End Function

  End Class
#End Region


End Class
