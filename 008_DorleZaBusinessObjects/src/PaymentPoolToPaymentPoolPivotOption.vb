''' <summary>
''' A link between one payment pool and one pivot option, with an Enabled flag and a SortOrder. All
''' field values live in mDataRow. The BusinessProcessingServer and PostgresqlServer client types
''' pass the work to DalvaVanProvider; every other client type builds SQL Server commands here.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class PaymentPoolToPaymentPoolPivotOption
  Inherits Torvovia.Core.BaseBusinessClass
  'Required field for IDataObject which are not Standard fields
  Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
  ''' <summary>
  ''' Copied into ClassNameAsWords by NewCommon. That text then appears in the open, delete and
  ''' error messages built from ClassNameAsWords.
  ''' </summary>
  Public Const ClassNameToText As String = "Payment Pool To Payment Pool Pivot Option"
  ''' <summary>
  ''' Schema-qualified name used as the key of every FilterArguments condition and in each
  ''' RadPropertyKey attribute, so filters and property keys point at the same table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PaymentPoolToPaymentPoolPivotOption]"
  ''' <summary>
  ''' Cache for the PaymentPool getter. It is created once, reloaded whenever its ID stops matching
  ''' PaymentPoolId, and reset to Nothing when a load fails.
  ''' </summary>
  Private _paymentPool As PaymentPool = Nothing
  ''' <summary>
  ''' Cache for the PaymentPoolPivotOption getter, kept in step with PaymentPoolPivotOptionId in the
  ''' same way as _paymentPool.
  ''' </summary>
  Private _paymentPoolPivotOption As PaymentPoolPivotOption = Nothing
#Region "Defined Statements"
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' ValidateRecordUsingDatabase adds this against the ConcurTimeStamp field when
  ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp this object
  ''' holds.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Used by ListAsDataTable on the SQL Server path. Only the key and the raw pool id (aliased
  ''' [Payment Pool]) come back, not the pool description.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PaymentPoolToPaymentPoolPivotOptionId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]"
  ''' <summary>
  ''' The leading space lets it be appended directly after the WHERE text.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"
#End Region 'Defined Statments

#Region "PRIVATE/PUBLIC METHODS AND PROPERTIES"
  ''' <summary>
  ''' Lets base-class code get this class's own FilterArguments, whose constructor already adds the
  ''' default DeletedDate parameter.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return CType(New PaymentPoolToPaymentPoolPivotOption.FilterArguments, Torvovia.Interfaces.IFilterArguments)
  End Function

  ''' <summary>
  ''' Maps a property reflected from a filter expression to its column. Every listed name maps to
  ''' itself except ID, which maps to the key column. Any other member, such as the PaymentPool
  ''' navigation property or UniqueDescription, throws NotSupportedException naming the property.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim sPropertyName As String = m.Name
    Select Case sPropertyName
      Case "ID" : Return "PaymentPoolToPaymentPoolPivotOptionId"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "PaymentPoolPivotOptionId" : Return "PaymentPoolPivotOptionId"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case "Enabled" : Return "Enabled"
      Case "SortOrder" : Return "SortOrder"
      Case Else : Throw New System.NotSupportedException("Using the property '" + sPropertyName + "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Shows the same text as UniqueDescription, so a link to pool 42 prints as "42".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      ' The builder starts empty, so the comma guard never fires and the result is just
      ' PaymentPoolId as text. Two links to the same pool therefore get the same description.
      Dim sb As New Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Me.PaymentPoolId.ToString)
      Return sb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember As String
    Get
      Return ""
    End Get
  End Property
#End Region

#Region "INTERFACE BASE PROPERTIES AND METHODS"
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "PaymentPoolToPaymentPoolPivotOptionId"
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PaymentPoolToPaymentPoolPivotOptionId"
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME
    End Get
  End Property
  Public Overrides ReadOnly Property TableName() As String
    Get
      Return PaymentPoolToPaymentPoolPivotOption.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  Public Overrides Property [ID]() As Object
    Get
      ' A DBNull key reads as 0, the same value the column default gives new rows and the value
      ' OpenRecord and RecordData treat as having no id.
      If IsDBNull(mDataRow("PaymentPoolToPaymentPoolPivotOptionId")) Then Return 0
      Return mDataRow("PaymentPoolToPaymentPoolPivotOptionId")
    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("PaymentPoolToPaymentPoolPivotOptionId") = System.DBNull.Value
      Else
        mDataRow("PaymentPoolToPaymentPoolPivotOptionId") = value
      End If
    End Set
  End Property
#End Region

#Region "PROPERY DEFINITIONS"
  Private Const PaymentPool_DisplayName As String = "Payment Pool"
  Private Const PaymentPool_Description As String = ""
  ''' <summary>PaymentPoolId Payment Pool</summary>
  <System.ComponentModel.DisplayName(PaymentPool_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PaymentPoolId")> _
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Pool is required")> _
  <System.ComponentModel.DataAnnotations.UIHint("DDLPaymentPools")> _
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
  Public Property PaymentPoolId() As Integer
    Get
      ' Reads the column named by DISPLAY_FIELDNAME. New rows hold the column default -1 until a
      ' pool is assigned, and ValidateRecord rejects that value.
      Return mDataRow(PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As Integer)
      mDataRow(PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME) = value
    End Set
  End Property

  Public ReadOnly Property PaymentPool() As PaymentPool
    Get
      ' The first call builds the cached object on this object's mSysArgs and transaction and
      ' blanks it with AddNew, so its later loads run in the same unit of work.
      If _paymentPool Is Nothing Then
        _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
        _paymentPool.AddNew()
      End If
      With _paymentPool
        ' Reloads only when the cached record's ID differs from PaymentPoolId. For example, cached
        ' ID 3 with PaymentPoolId 7 opens record 7, while repeated calls for 7 reuse the loaded
        ' object.
        If CInt(.ID) <> Me.PaymentPoolId Then
          ' -1 is the column default for an unset pool, so the cached object is blanked instead of
          ' opening a record.
          If Me.PaymentPoolId = -1 Then
            .AddNew()
          Else
            Dim oRes As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PaymentPoolId)
            If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              ' The cache is dropped before the throw, so the next call starts with a fresh
              ' object. The message can still read .ClassNameAsWords because the With block keeps
              ' its own reference to the old object.
              _paymentPool = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRes.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _paymentPool
    End Get
  End Property
  Private Const PaymentPoolPivotOption_DisplayName As String = "Payment Pool Pivot Option"
  Private Const PaymentPoolPivotOption_Description As String = ""
  ''' <summary>PaymentPoolPivotOptionId Payment Pool Pivot Option</summary>
  <System.ComponentModel.DisplayName(PaymentPoolPivotOption_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PaymentPoolPivotOptionId")> _
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Pool Pivot Option is required")> _
  <System.ComponentModel.DataAnnotations.UIHint("DDLPaymentPoolPivotOptions")> _
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
  Public Property PaymentPoolPivotOptionId() As Integer
    Get
      ' The column default is 0, which ValidateRecord reports as not specified.
      Return mDataRow("PaymentPoolPivotOptionId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("PaymentPoolPivotOptionId") = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the same lazy load-and-compare steps as PaymentPool, but keyed on
  ''' PaymentPoolPivotOptionId. -1 blanks the cached object, and a failed open clears the cache and
  ''' throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property PaymentPoolPivotOption() As PaymentPoolPivotOption
    Get
      If _paymentPoolPivotOption Is Nothing Then
        _paymentPoolPivotOption = New PaymentPoolPivotOption(mSysArgs, mDbTransaction)
        _paymentPoolPivotOption.AddNew()
      End If
      With _paymentPoolPivotOption
        If CInt(.ID) <> Me.PaymentPoolPivotOptionId Then
          If Me.PaymentPoolPivotOptionId = -1 Then
            .AddNew()
          Else
            Dim oRes As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PaymentPoolPivotOptionId)
            If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              _paymentPoolPivotOption = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRes.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _paymentPoolPivotOption
    End Get
  End Property
  Private Const DeletedDate_DisplayName As String = "Deleted Date"
  Private Const DeletedDate_Description As String = ""
  ''' <summary>DeletedDate Deleted Date</summary>
  <System.ComponentModel.DisplayName(DeletedDate_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")> _
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As DateTime
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal value As DateTime)
      ' Nothing for a DateTime is DateTime.MinValue. It is stored as EmptyDateValue, so callers
      ' can clear the date by assigning Nothing.
      If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      ' RecordIsDeleted follows the date: any value other than EmptyDateValue marks the object
      ' deleted. For example, assigning Now flags it as deleted, and assigning Nothing clears the
      ' flag.
      RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
      mDataRow("DeletedDate") = value
    End Set
  End Property
  Private Const CreatedDateTime_DisplayName As String = "Created Date Time"
  Private Const CreatedDateTime_Description As String = ""
  ''' <summary>CreatedDateTime Created Date Time</summary>
  <System.ComponentModel.DisplayName(CreatedDateTime_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      ' DBNull comes back as Nothing, i.e. DateTime.MinValue. AddNew fills this column from the
      ' local clock. The insert does not write it and the save reads back only the id and
      ' timestamp, so the object keeps that local value until the record is reopened.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
      Return mDataRow("CreatedDateTime")
    End Get
  End Property
  Private Const ConcurTimeStamp_DisplayName As String = "Concur Time Stamp"
  Private Const ConcurTimeStamp_Description As String = ""
  ''' <summary>ConcurTimeStamp Concur Time Stamp</summary>
  <System.ComponentModel.DisplayName(ConcurTimeStamp_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
  <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull maps to Nothing. A non-null value is the one an update sends for the WHERE
      ' timestamp match.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return mDataRow("ConcurTimeStamp")
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  Private Const Enabled_DisplayName As String = "Enabled"
  Private Const Enabled_Description As String = ""
  ''' <summary>Enabled Enabled</summary>
  <System.ComponentModel.DisplayName(Enabled_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Enabled")> _
  <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
  Public Property Enabled() As Boolean
    Get
      Return mDataRow("Enabled")
    End Get
    Set(ByVal value As Boolean)
      mDataRow("Enabled") = value
    End Set
  End Property
  Private Const SortOrder_DisplayName As String = "Sort Order"
  Private Const SortOrder_Description As String = ""
  ''' <summary>SortOrder Sort Order</summary>
  <System.ComponentModel.DisplayName(SortOrder_DisplayName)> _
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "SortOrder")> _
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sort Order is required")> _
  Public Property SortOrder() As Integer
    Get
      ' The default of 0 fails validation. SaveCheckedListData assigns 1-based positions here.
      Return mDataRow("SortOrder")
    End Get
    Set(ByVal value As Integer)
      mDataRow("SortOrder") = value
    End Set
  End Property
#End Region

#Region "PRIVATE/PUBLIC METHODS AND PROPERTIES"
  ''' <summary>
  ''' Replaces the current row with one from CreateDataRow and marks the object new. OldId 0 is the
  ''' value IsTimeStampCurrent and the update command see until the first successful save. The
  ''' cached PaymentPool and PaymentPoolPivotOption objects survive, but their getters compare IDs
  ''' on every call.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    Me.OldId = CType(0, Object)
    Me.RecordIsDeleted = False
    mDataRow = Me.CreateDataRow
    mDataRow("CreatedDateTime") = DateTime.Now
    ' DeletedDate is written straight into the row rather than through the property.
    ' RecordIsDeleted therefore comes from the assignment above, not from the setter.
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  Public Overrides Sub Clone()
    mbIsNew = True
    Me.OldId = CType(0, Object)
    'clear out identifing Id field to force new record creation
    mDataRow("PaymentPoolToPaymentPoolPivotOptionId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull returns False without a query. Any other value is wrapped in an Id("=") filter and
    ' checked by the base RecordExists.
    If IsDBNull(value) Then Return (False)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CType(value, Integer)
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' Takes a blank row from a fresh instance's table as the source, so the base InitDataRow sees
    ' this class's columns, using the names from FieldNames.ToArray.
    Dim dSource As DataRow = (New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)).mDataTable.NewRow
    Me.InitDataRow(dataRow, dSource, PaymentPoolToPaymentPoolPivotOption.FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return PaymentPoolToPaymentPoolPivotOption.FieldNames.ToArray
  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    ' 0, and Nothing (which CType turns into 0), fail at once with a Failed result and no query.
    ' Any other key becomes an Id("=") filter, and OpenRecordByFilterArguments loads the match
    ' into this object's row.
    If CType(value, Integer) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CType(value, Integer)
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord
  End Function

  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim oRes As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
    Dim eEvent As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
    ' The event kind is fixed from mbIsNew before anything runs. Add or Update is then used both
    ' for the broadcast and, on the SQL Server path, for the audit entry.
    If mbIsNew Then
      eEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
    Else
      eEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
    End If
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        Dim res As New Torvovia.Core.MethodResult
        ' The provider path skips the local validation, the concurrency check and the HasChanges
        ' test. The provider fills res.ErrorMessage on failure, and the broadcast goes out only on
        ' success.
        If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
          res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        Else
          If broadCastEvents Then
            Broadcast(eEvent, ID)
          End If
          res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        End If
        Return (res)
      Case Else
        ReOpenRequired = False 'This will be flagged to True as necessary elsewhere 
        ' Field checks and the timestamp check fill one list, and any entry stops the save before
        ' SQL runs. For example, a missing pool plus a stale timestamp returns two entries
        ' together.
        Dim validationRes As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(validationRes)
        If validationRes.Count > 0 Then
          Return New Torvovia.Core.MethodResult(validationRes)
        ElseIf Not Me.HasChanges Then
          Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
        Try
          Dim dbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
            ' Indicates could not easily insert record but no apparent error occured. 
            'This can occur in a multiuser environment when other users are competing to update records, 
            'resulting in deadlock and a rolling back of SQL commands. 
            'The operation should simply be performed again. 
            ReOpenRequired = True
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.SqlDeadLock)
          End If
          ' Only inserts read the new identity from the ReturnId output. Updates keep their
          ' existing key.
          If mbIsNew Then Me.mDataRow("PaymentPoolToPaymentPoolPivotOptionId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
          ' The literal is never empty, so the timestamp the command read back is always copied.
          ' The next update must send this new value to match the row.
          If "ConcurTimeStamp".Length > 0 Then
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
          End If
          ' The audit runs before AcceptChanges, while the row still holds its pending changes.
          Me.SaveRecordAudit(eEvent)
          ' After AcceptChanges the row reports no changes, so saving again without edits stops at
          ' the HasChanges check.
          Me.mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(eEvent, ID)
          ' OldId becomes the saved key. CreateUpdateDbCommand and IsTimeStampCurrent both work
          ' from OldId, so the next save targets this row.
          Me.OldId = Me.ID
          mbIsNew = False
          oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          ' Any exception from building, running or reading back the command becomes an error
          ' result instead of propagating.
          oRes = New Torvovia.Core.MethodResult("Error Saving Payment Pool To Payment Pool Pivot Option", ex)
        End Try
        Return oRes
    End Select
  End Function

  Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        Dim oRes As New Torvovia.Core.MethodResult
        If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oRes.ErrorMessage) Then
          oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        Else
          oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        End If
        Return (oRes)
      Case Else
        ' parentId must convert to Integer; otherwise CType throws InvalidCastException before any
        ' link is touched.
        Dim iParentId As Integer = CType(parentId, Integer)
        Dim datFilterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
        With datFilterArgs
          ' Each checked option without an existing link is inserted, with SortOrder taken from
          ' its 1-based position in checkedValues. For example, parent 3 with checked {5, 9} gives
          ' (3,5) order 1 and (3,9) order 2. A link that already exists is left as it is and keeps
          ' its old order.
          For i As Integer = 0 To checkedValues.Length - 1
            Dim iFilterValue As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            .PaymentPoolId("=") = iParentId
            .PaymentPoolPivotOptionId("=") = iFilterValue
            If Not RecordExists(datFilterArgs) Then
              ' AddNew replaces this instance's row, so whatever record it held before the call is
              ' lost. The same instance then carries each insert in turn.
              Me.AddNew()
              Me.PaymentPoolId = iParentId
              Me.PaymentPoolPivotOptionId = iFilterValue
              Me.SortOrder = i + 1
              ' Saved without broadcasts. The first failed save returns immediately, and links
              ' already inserted earlier in the loop stay in place.
              Dim oRes As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
              If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oRes
              End If
            End If
          Next
          ' Each unchecked option that has a link is deleted through the same filter, with
          ' EnforceDelete set. EnforceDelete remains True on this instance after the call.
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim iFilterValue As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .PaymentPoolId("=") = iParentId
            .PaymentPoolPivotOptionId("=") = iFilterValue
            If RecordExists(datFilterArgs) Then
              Me.EnforceDelete = True
              Dim oRes As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(datFilterArgs, False, True)
              If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oRes
              End If
            End If
          Next
        End With
    End Select
    ' Reached on the SQL Server path once both loops finish, including when both arrays are empty.
    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  '-------------------------------------------------------------------------
  ' SaveRecordDbCommandCreate()
  '-------------------------------------------------------------------------
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand
    Dim sql As Common.DbCommand
    ' The command kind follows mbIsNew, while bIsInsert only sets the timestamp parameter's
    ' direction. SaveRecord passes mbIsNew for both, so they agree.
    If mbIsNew Then
      sql = CreateInsertDbCommand(myDb)
    Else
      sql = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, sql, bIsInsert)
    Return (sql)
  End Function
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
    Dim sb As New Text.StringBuilder ' # string concatenation is expensive so uses buffer object
    sb.Append("INSERT INTO [dbo].[PaymentPoolToPaymentPoolPivotOption](")
    sb.Append(PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME)
    sb.Append(", PaymentPoolPivotOptionId")
    sb.Append(", DeletedDate")
    sb.Append(", Enabled")
    sb.Append(", SortOrder")
    sb.Append(") VALUES(")
    sb.Append(" @PaymentPoolId")
    sb.Append(", @PaymentPoolPivotOptionId")
    sb.Append(", @DeletedDate")
    sb.Append(", @Enabled")
    sb.Append(", @SortOrder")
    ' SCOPE_IDENTITY limits the read-back to the identity created by this batch.
    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolToPaymentPoolPivotOption] WHERE PaymentPoolToPaymentPoolPivotOptionId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sb.ToString)
  End Function
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
    Dim sb As New Text.StringBuilder ' # string concatenation is expensive so uses buffer object
    sb.Append("UPDATE [dbo].[PaymentPoolToPaymentPoolPivotOption] SET ")
    sb.Append(Me.SaveRecordUpdateSQLGet)
    ' The update matches only when both the key and the stored timestamp equal what this object
    ' holds, so a row changed elsewhere since it was read is not overwritten.
    sb.Append(" WHERE PaymentPoolToPaymentPoolPivotOptionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' @ReturnId is set to @WhereId so SaveRecord can read the same output parameter after either
    ' command, and the row's current timestamp is read back for the next save.
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolToPaymentPoolPivotOption] WHERE PaymentPoolToPaymentPoolPivotOptionId=@WhereId")
    Dim dbParamCommand As Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
    ' WhereId is OldId, the key the row was loaded or last saved under, rather than the current ID
    ' value.
    myDb.AddInParameter(dbParamCommand, "WhereId", DbType.Int32, Me.OldId)
    Return dbParamCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
    ' Parameter names match the @ placeholders in the insert text. The update's SET list comes
    ' from SaveRecordUpdateSQLGet.
    myDb.AddInParameter(myDbCommand, PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME, DbType.Int32, Me.PaymentPoolId)
    myDb.AddInParameter(myDbCommand, "PaymentPoolPivotOptionId", DbType.Int32, Me.PaymentPoolPivotOptionId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    myDb.AddInParameter(myDbCommand, "Enabled", DbType.Boolean, Me.Enabled)
    myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, Me.SortOrder)
    ' The DirectCast requires a SqlCommand; any other command type raises InvalidCastException
    ' here. On insert the timestamp is only received, while an update also sends the current value
    ' for the WHERE match.
    Dim dbParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      dbParam.Direction = ParameterDirection.Output
    Else
      dbParam.Direction = ParameterDirection.InputOutput
      dbParam.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is an output for both command kinds, because each batch assigns it.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
  ''' <summary>
  ''' A pool id of 0 or the -1 column default, and an option id or sort order of 0, count as
  ''' missing. Each missing field adds its own entry, so all three can be reported together.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
    Dim validateRes As New List(Of Torvovia.Interfaces.IValidateRecordResult)
    If Me.PaymentPoolId = 0 OrElse Me.PaymentPoolId = -1 Then
      validateRes.Add(New Torvovia.Core.ValidateRecordResult(PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME, "Payment Pool must be specified."))
    End If
    If Me.PaymentPoolPivotOptionId = 0 Then
      validateRes.Add(New Torvovia.Core.ValidateRecordResult("PaymentPoolPivotOptionId", "Payment Pool Pivot Option must be specified."))
    End If
    If Me.SortOrder = 0 Then
      validateRes.Add(New Torvovia.Core.ValidateRecordResult("SortOrder", "Sort Order must be specified."))
    End If
    Return (validateRes)
  End Function
  ''' <summary>
  ''' Overridable so a subclass can append more database checks to the same error list that
  ''' ValidateRecord started.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
    If Not Me.IsTimeStampCurrent Then errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
  End Sub
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is never empty, so this early True never happens. The check always filters on
    ' OldId plus the held timestamp and defers to the base overload; a new record is checked with
    ' id 0.
    If "ConcurTimeStamp".Length() = 0 Then Return True
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id = CType(Me.OldId, Integer)
      .ConcurTimeStamp = Me.ConcurTimeStamp
    End With
    Return Me.IsTimeStampCurrent(filterArgs)
  End Function
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Only a boxed Integer 0 equals this. For example, a Long 0 passes through here and is then
    ' refused by OpenRecord's own 0 check.
    If value.Equals(CType(0, Object)) Then
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentPoolToPaymentPoolPivotOptionId has not been specified.")
    End If
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        Dim res As New Torvovia.Core.MethodResult
        ' The provider path passes ignoreWarnings and EnforceDelete through and broadcasts the
        ' delete only after success.
        If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
          res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        Else
          If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
          res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        End If
        Return (res)
      Case Else
        Try
          ' OpenRecord loads the target into this object's row and replaces whatever it held, so
          ' afterwards this instance represents the record being deleted.
          Dim oRes As Torvovia.Interfaces.IMethodResult = Me.OpenRecord(value)
          ' Evaluates as (open succeeded AndAlso DeletedDate earlier than the server date) And Not
          ' EnforceDelete. A record already stamped deleted therefore returns Success with nothing
          ' done, unless EnforceDelete is set; a failed open skips the date test.
          If oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then 'only prevent delete if not enforcing deletion of deleted rec due to ConcurrentTimeStamp checks, as record will already have been deleted
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
          End If
          If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (oRes)
          ' Check that no constraints will be broken for this object.
          oRes = Me.DeleteRecordOK(value, True)
          If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (oRes)
          ' Delete any Child records that are below this object in the 'tree'
          oRes = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
          If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (oRes)

          Dim datFilterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
          With datFilterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
          End With
          ' The delete uses a fresh Id filter, and the number of rows affected is not examined.
          Using dbParamCommand As Common.DbCommand = Me.CreateDeleteDbCommand(datFilterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbParamCommand)
          End Using
          ' Only the flag is set. DeletedDate on this object keeps the value loaded by OpenRecord.
          Me.RecordIsDeleted = True
          Me.DeleteRecordAudit()
          If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
        Catch ex As System.Exception
          Dim sql As System.Data.SqlClient.SqlException = TryCast(ex, System.Data.SqlClient.SqlException)
          ' Only a SqlException with this Number gets the foreign-key style message; every
          ' other exception gets the generic delete message.
          If sql IsNot Nothing AndAlso sql.Number = 547 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New Torvovia.Core.MethodResult("Error Deleting 'Payment Pool To Payment Pool Pivot Option' Record: " & ex.Message, ex)
          End If
        End Try
    End Select
    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
  End Function


  Public Overrides Function DeleteRecordOK(value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' The provider path copies the provider's verdict, error text and warning text into the
    ' result. The SQL Server path makes no constraint checks of its own; it only looks at the
    ' messages already on this new result and at ignoreWarnings.
    Dim oRes As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oRes.ErrorMessage, oRes.WarningMessage, ignoreWarnings) Then
          oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Else
          oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
        End If
      Case Else
        Dim sDescription As String = Me.ClassNameAsWords
        ' An error message fails even when warnings are ignored. After that, ignoreWarnings takes
        ' precedence over any warning text.
        If (Len(oRes.ErrorMessage) > 0) Then Return oRes
        If ignoreWarnings Then
          Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        ElseIf Len(oRes.WarningMessage) > 0 Then
          Return (oRes)
        End If
        oRes.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return (oRes)
    End Select
    Return (oRes)
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Gives the base loop a fresh instance built from mSysArgs only, without mDbTransaction.
    Return Me.DeleteRecordsByIds(New PaymentPoolToPaymentPoolPivotOption(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    ' The filter holds only the constructor's default DeletedDate parameter. The delete sends no
    ' events and does not ignore warnings.
    Dim datFilterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    Return DeleteRecordsByFilterArguments(datFilterArgs, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    Try

      ' No child tables are handled here, so the result is Success. The Try only guards creating
      ' that result.
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      Return New Torvovia.Core.MethodResult("Error deleting child records for Payment Pool To Payment Pool Pivot Option", ex)
    End Try
  End Function

  '-------------------------------------------------------------------------
  ' GetDeleteFilterArguments()
  '-------------------------------------------------------------------------
  Private Function GetDeleteFilterArguments() As PaymentPoolToPaymentPoolPivotOption.FilterArguments
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    ' New arguments start with the constructor's default DeletedDate parameter. With EnforceDelete
    ' on, ClearFilterParameters runs before the caller adds its own condition.
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return (filterArgs)
  End Function

  '-------------------------------------------------------------------------
  ' DeleteRecordsByPaymentPoolId()
  '-------------------------------------------------------------------------
  Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As PaymentPoolToPaymentPoolPivotOption.FilterArguments = Me.GetDeleteFilterArguments()
    ' The property's default operator gives an exact match on the pool id.
    filterArgs.PaymentPoolId() = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  '-------------------------------------------------------------------------
  ' DeleteRecordsByPaymentPoolPivotOptionId()
  '-------------------------------------------------------------------------
  Public Function DeleteRecordsByPaymentPoolPivotOptionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As PaymentPoolToPaymentPoolPivotOption.FilterArguments = Me.GetDeleteFilterArguments()
    filterArgs.PaymentPoolPivotOptionId() = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is never empty, so the method always continues.
    If "DeletedDate".Length = 0 Then Exit Sub 'not a 'DeletedDate' object so exit 
    'reactivate children records with the same deletedDate as parent
    Dim oDel As New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)
    Dim oRes As Torvovia.Interfaces.IMethodResult = oDel.OpenRecord(value)
    If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(oRes.ErrorMessage)
    ' One minute is taken off the stored date before it is cleared, so a record deleted at 10:30
    ' passes 10:29 to ReActivateChildRecords, which does nothing in this class.
    Dim originalDeletedDate As Date = oDel.DeletedDate.AddMinutes(-1)
    ' Goes through the property, so oDel's RecordIsDeleted also becomes False before the save.
    oDel.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    oRes = oDel.SaveRecord()
    ' Open and save failures both surface as ApplicationException carrying the result's message.
    If oRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(oRes.ErrorMessage)
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub
#End Region

#Region "EXPRESSION LIST METHODS"
#Region "PaymentPoolToPaymentPoolPivotOptions()"
  Public Function PaymentPoolToPaymentPoolPivotOptions() As IQueryable(Of PaymentPoolToPaymentPoolPivotOption)
    ' Fresh FilterArguments carry only the default DeletedDate parameter.
    Return Me.PaymentPoolToPaymentPoolPivotOptions(CType(New PaymentPoolToPaymentPoolPivotOption.FilterArguments, Torvovia.Interfaces.IFilterArguments))
  End Function

  ''' <summary>
  ''' Runs the full-column select with the given filter and no ORDER BY, then builds one new
  ''' instance per row through OpenRecordByDataRow, each on the same mSysArgs and transaction. The
  ''' IQueryable wraps an in-memory array, so further LINQ operators run in memory, not as SQL.
  ''' </summary>
  Private Function PaymentPoolToPaymentPoolPivotOptions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Linq.IQueryable(Of PaymentPoolToPaymentPoolPivotOption)
    Dim oList As New List(Of PaymentPoolToPaymentPoolPivotOption)
    Dim sSQL As String = "SELECT  PaymentPoolToPaymentPoolPivotOptionId, PaymentPoolId, PaymentPoolPivotOptionId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Enabled, SortOrder FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]"
    Dim sOrderBy As String = String.Empty
    Dim tempDataTable As DataTable
    Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
      tempDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each tempDataRow As DataRow In tempDataTable.Rows
      Dim tempObj As New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)
      tempObj.OpenRecordByDataRow(tempDataRow)
      oList.Add(tempObj)
    Next
    Return oList.ToArray.AsQueryable
  End Function
#End Region

#Region "ListAsDataTable()"
  Public Overrides Function ListAsDataTable() As DataTable
    Return Me.ListAsDataTable(CType(New PaymentPoolToPaymentPoolPivotOption.FilterArguments, Torvovia.Interfaces.IFilterArguments))
  End Function
  Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim datDataTable As DataTable
    Dim sFields As String
    Dim sTable As String
    Dim sOrderBy As String
    Dim sWhere As String
    ' The provider path hands the whole filter over. The SQL Server path accepts only an empty
    ' OptionalStringArgument and throws SystemException for any other value.
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        datDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sFields = PaymentPoolToPaymentPoolPivotOption.LIST_SQL
            sOrderBy = PaymentPoolToPaymentPoolPivotOption.LIST_SQL_ORDER_BY
            sTable = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's stored conditions and passed to CreateCommand
        ' alongside the fields, ORDER BY and the empty table override.
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFields, sWhere, sOrderBy, sTable)
          datDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Select

    Return (datDataTable)
  End Function
  Public Overrides Function FetchListForComboControl() As DataTable
    Return Me.FetchListForComboControl(CType(New PaymentPoolToPaymentPoolPivotOption.FilterArguments, Torvovia.Interfaces.IFilterArguments))
  End Function
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim sFields As String
    Dim sOrderBy As String
    Dim sTable As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sTable = ""
        sOrderBy = ""
        ' The LEFT OUTER JOIN keeps links whose pool row is missing, showing a null description,
        ' and rows are sorted by that description. This assignment replaces the empty sOrderBy set
        ' two lines above.
        sFields = "SELECT  [dbo].[PaymentPoolToPaymentPoolPivotOption].PaymentPoolToPaymentPoolPivotOptionId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolToPaymentPoolPivotOption].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
        sOrderBy = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchListForComboControl(filterArgs, sFields, sWhere, sOrderBy, sTable)
  End Function
  ''' <summary>
  ''' Starts from an empty array, fills it from GetMappedFieldNames, and checks whether the row is
  ''' unique in the table across those fields.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim fields(-1) As String
    fields = Me.GetMappedFieldNames(fields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    Dim sOrderBySQL As String = String.Empty
    Return Me.FetchList(filterArgs, sOrderBySQL)
  End Function


  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter becomes fresh arguments with the default DeletedDate parameter.
    If filterArgs Is Nothing Then filterArgs = New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    Dim sFields As String
    Dim sTable As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The INNER JOINs drop any link whose pool or option row is absent. Both ids are taken
        ' from the joined tables.
        sFields = "SELECT [dbo].[PaymentPoolToPaymentPoolPivotOption].PaymentPoolToPaymentPoolPivotOptionId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionId, [dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionDescription AS [Payment Pool Pivot Option], [dbo].[PaymentPoolToPaymentPoolPivotOption].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolToPaymentPoolPivotOption].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentPoolToPaymentPoolPivotOption].Enabled AS [Enabled], [dbo].[PaymentPoolToPaymentPoolPivotOption].SortOrder AS [Sort Order] FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolToPaymentPoolPivotOption].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[PaymentPoolPivotOption] ON [dbo].[PaymentPoolToPaymentPoolPivotOption].[PaymentPoolPivotOptionId] = dbo.[PaymentPoolPivotOption].[PaymentPoolPivotOptionId]"
        sTable = ""
        ' The orderBySql argument is always replaced with SortOrder ascending on this path, so a
        ' caller's ordering has no effect here.
        orderBySql = " ORDER BY SortOrder asc"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchList(filterArgs, sFields, sWhere, orderBySql, sTable)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
      Case Else
        ' Only Case Else exists, so on the SQL Server path every fetchName throws, naming the
        ' fetch and this type.
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
      Case Else
        ' Only Case Else exists, so on the SQL Server path every method name returns False with
        ' the reason in errmsg.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.BusinessProcessingServer, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PostgresqlServer
        Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
      Case Else
        ' Like the string overload, every fetchName on the SQL Server path returns False with a
        ' message in errMsg.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

  End Function
#End Region

#Region "ListAsPaymentPoolToPaymentPoolPivotOptions()"
  Public Function ListAsPaymentPoolToPaymentPoolPivotOptions() As List(Of PaymentPoolToPaymentPoolPivotOption)
    ' Passes Nothing rather than new FilterArguments, unlike the IQueryable version, so no
    ' FilterArguments object, and no constructor default, reaches CreateCommand.
    Return Me.ListAsPaymentPoolToPaymentPoolPivotOptions(Nothing)
  End Function

  ''' <summary>
  ''' Uses the same select and per-row build as the IQueryable version, but keeps the result as a
  ''' List.
  ''' </summary>
  Private Function ListAsPaymentPoolToPaymentPoolPivotOptions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PaymentPoolToPaymentPoolPivotOption)
    Dim oList As New List(Of PaymentPoolToPaymentPoolPivotOption)
    Dim sSQL As String = "SELECT  PaymentPoolToPaymentPoolPivotOptionId, PaymentPoolId, PaymentPoolPivotOptionId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Enabled, SortOrder FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]"
    Dim sOrderBy As String = String.Empty
    Dim tempDataTable As DataTable
    Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
      tempDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each tempDataRow As DataRow In tempDataTable.Rows
      Dim tempObj As New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)
      tempObj.OpenRecordByDataRow(tempDataRow)
      oList.Add(tempObj)
    Next
    Return (oList)
  End Function
#End Region
#End Region

#Region "GET RECORDS BY INDEXED FIELDS"
#Region "PaymentPoolToPaymentPoolPivotOptionsByPaymentPoolId()"
  ''' <summary>
  ''' Combines DeletedDate on or after deletedDate with an exact pool id. For example, pool 4 and
  ''' date D return the links of pool 4 whose DeletedDate is D or later. The three methods below
  ''' apply the same pair of conditions to their own output forms.
  ''' </summary>
  Public Function PaymentPoolToPaymentPoolPivotOptionsByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PaymentPoolToPaymentPoolPivotOption)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolId("=") = value
    Return Me.PaymentPoolToPaymentPoolPivotOptions(filterArgs)
  End Function
  Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolId("=") = value
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPaymentPoolToPaymentPoolPivotOptionsByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As List(Of PaymentPoolToPaymentPoolPivotOption)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolId("=") = value
    Return Me.ListAsPaymentPoolToPaymentPoolPivotOptions(filterArgs)
  End Function
  Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolId("=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function
#End Region
#Region "PaymentPoolToPaymentPoolPivotOptionsByPaymentPoolPivotOptionId()"
  ''' <summary>
  ''' Uses the same two conditions as the pool-id group, keyed on the option id instead.
  ''' </summary>
  Public Function PaymentPoolToPaymentPoolPivotOptionsByPaymentPoolPivotOptionId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PaymentPoolToPaymentPoolPivotOption)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolPivotOptionId("=") = value
    Return Me.PaymentPoolToPaymentPoolPivotOptions(filterArgs)
  End Function
  Public Function ListAsDataTableByPaymentPoolPivotOptionId(ByVal value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolPivotOptionId("=") = value
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPaymentPoolToPaymentPoolPivotOptionsByPaymentPoolPivotOptionId(ByVal value As Integer, deletedDate As DateTime) As List(Of PaymentPoolToPaymentPoolPivotOption)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolPivotOptionId("=") = value
    Return Me.ListAsPaymentPoolToPaymentPoolPivotOptions(filterArgs)
  End Function
  Public Function FetchListForComboControlByPaymentPoolPivotOptionId(ByVal value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolPivotOptionId("=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function
#End Region
#Region "PaymentPoolToPaymentPoolPivotOptionsByDeletedDate()"
  ''' <summary>
  ''' Uses only the DeletedDate on-or-after condition, passed to each of the four output forms in
  ''' this group.
  ''' </summary>
  Public Function PaymentPoolToPaymentPoolPivotOptionsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentPoolToPaymentPoolPivotOption)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.PaymentPoolToPaymentPoolPivotOptions(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPaymentPoolToPaymentPoolPivotOptionsByDeletedDate(ByVal value As DateTime) As List(Of PaymentPoolToPaymentPoolPivotOption)
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsPaymentPoolToPaymentPoolPivotOptions(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function 'DeletedDate
#End Region
#End Region

#Region "RecordCount() Functions"
  ''' <summary>
  ''' Counts with the same condition pairs as the list methods, through the base RecordCount.
  ''' </summary>
  Public Function RecordCountByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolId("=") = value
    Return Me.RecordCount(filterArgs)
  End Function
  Public Function RecordCountByPaymentPoolPivotOptionId(ByVal value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentPoolPivotOptionId("=") = value
    Return Me.RecordCount(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New PaymentPoolToPaymentPoolPivotOption.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region

#Region " New() "
  Public Sub New()
    MyBase.New()
  End Sub
  ' used for suppying an existing system argument
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs after the base setup for every constructor path. It sets the ClassNameAsWords text used
  ''' in messages and turns on UsesDeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = PaymentPoolToPaymentPoolPivotOption.ClassNameToText
    UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' Uses the same columns in the same order as FieldNames.OpenRecordSelect and mDataTableInit.
    Return "SELECT  PaymentPoolToPaymentPoolPivotOptionId, PaymentPoolId, PaymentPoolPivotOptionId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Enabled, SortOrder FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]"
  End Function

  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' A missing row is created first so the incoming dictionary has somewhere to be copied.
      If mDataRow Is Nothing Then Me.NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      ' OldId is taken from the incoming key, so a later update and timestamp check target that
      ' record. A key of 0 marks the object new, so the next save inserts, and RecordIsDeleted is
      ' true unless DeletedDate equals EmptyDateValue.
      Me.OldId = Me.ID
      mbIsNew = (CInt(mDataRow("PaymentPoolToPaymentPoolPivotOptionId")) = 0)
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property


#End Region

  ''' <summary>
  ''' Column defaults: the key 0 marks a new record; pool -1 is the unset value the PaymentPool
  ''' getter blanks on and ValidateRecord rejects; option 0 and sort order 0 are also rejected;
  ''' DeletedDate starts at EmptyDateValue; CreatedDateTime has no default.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim col As DataColumn
      col = New DataColumn("PaymentPoolToPaymentPoolPivotOptionId", GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
      col = New DataColumn(PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME, GetType(Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
      col = New DataColumn("PaymentPoolPivotOptionId", GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
      col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
      col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
      col = New DataColumn("Enabled", GetType(Boolean)) : col.DefaultValue = False : .Columns.Add(col)
      col = New DataColumn("SortOrder", GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
    End With
  End Sub

#Region " FilterArguments Class "
  ''' <summary>
  ''' Each property stores one condition keyed by this table and a column, using the given operator
  ''' (default "="). Getters return the stored value, or 0, Nothing or False when none is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "PaymentPoolToPaymentPoolPivotOptionId", 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "PaymentPoolToPaymentPoolPivotOptionId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME, 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, PaymentPoolToPaymentPoolPivotOption.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PaymentPoolPivotOptionId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "PaymentPoolPivotOptionId", 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "PaymentPoolPivotOptionId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return (GetFilterValue(Of Date)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "DeletedDate", Nothing))
      End Get
      Set(ByVal value As Date)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      ' Stores a from/to range on DeletedDate through SetDateRange instead of a single comparison.
      SetDateRange(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return (GetFilterValue(Of Date)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "CreatedDateTime", Nothing))
      End Get
      Set(ByVal value As Date)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Binary condition, used by IsTimeStampCurrent to match the held timestamp together with the
    ''' key.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return (GetFilterValue(Of Byte())(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "ConcurTimeStamp", Nothing))
      End Get
      Set(ByVal value As Byte())
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property Enabled(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return (GetFilterValue(Of Boolean)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "Enabled", False))
      End Get
      Set(ByVal value As Boolean)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "Enabled", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "SortOrder", 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Every new instance starts with the base class's default DeletedDate parameter before any
    ''' caller condition is added.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(PaymentPoolToPaymentPoolPivotOption.TABLE_NAME, "DeletedDate")
    End Sub
  End Class
#End Region
#Region " FieldNames Class "
  Public Class FieldNames
    ''' <summary>
    ''' Id and PaymentPoolToPaymentPoolPivotOptionId hold the same column name, so either can be
    ''' used for the key.
    ''' </summary>
    Public Const Id As String = "PaymentPoolToPaymentPoolPivotOptionId"
    Public Const PaymentPoolToPaymentPoolPivotOptionId As String = "PaymentPoolToPaymentPoolPivotOptionId"
    Public Const PaymentPoolId As String = "PaymentPoolId"
    Public Const PaymentPoolPivotOptionId As String = "PaymentPoolPivotOptionId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const Enabled As String = "Enabled"
    Public Const SortOrder As String = "SortOrder"
    Public Const OpenRecordSelect As String = "SELECT  PaymentPoolToPaymentPoolPivotOptionId, PaymentPoolId, PaymentPoolPivotOptionId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Enabled, SortOrder FROM [dbo].[PaymentPoolToPaymentPoolPivotOption]"
    Public Shared Function ToArray() As String()
      ' The order matches mDataTableInit and the select lists. GetFieldNames and InitDataRow both
      ' take their field list from here.
      Return (New String() {"PaymentPoolToPaymentPoolPivotOptionId", "PaymentPoolId", PaymentPoolPivotOptionId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Enabled, SortOrder})
    End Function
  End Class
#End Region

End Class
