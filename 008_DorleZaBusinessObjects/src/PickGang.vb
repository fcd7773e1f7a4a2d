' Maps one row of the [dbo].[PickGang] table onto the in-memory DataRow mDataRow and provides the
' load, list, save, delete and reactivate operations for it. Save, delete and several list and
' fetch methods first check mSysArgs.ClientType. For web and WCF clients they forward the object
' to DalvaVanProvider and only turn its Boolean answer into a result. Other clients build SQL text
' here and run it through the base class command helpers on mDb and mDbTransaction. Queries are
' described by the nested FilterArguments class. Updates rely on OldId, mbIsNew and
' ConcurTimeStamp together: the UPDATE matches the loaded key and timestamp, and each write reads
' the new timestamp back into the row.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text


''' <summary>
''' Business object for one PickGang row, held in mDataRow. Web and WCF clients are served through
''' DalvaVanProvider, and other clients query SQL Server directly.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()>
Public Class PickGang
  Inherits BaseBusinessClass
  ''' <summary>
  ''' The same string is also the column name returned by GetPropertysFieldName, the parameter name
  ''' for the description in save commands, and the field key of the description validation error,
  ''' so changing it changes all of these at once.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PickGangDescription" 'used by components such as lookuptextbox to display the 'value'
  Public Const ClassNameToText As String = "Pick Gang"
  Public Const TABLE_NAME As String = "[dbo].[PickGang]"
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent reports
  ''' that the stored row no longer carries the timestamp this object loaded.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' The column aliases with spaces become the column names of the DataTable returned by
  ''' ListAsDataTable. Only the default (empty) OptionalStringArgument uses this text, sorted by
  ''' LIST_SQL_ORDER_BY, which starts with a space so it can be appended directly.
  ''' </summary>
  Private Const LIST_SQL As String =
                "SELECT PickGangId, PickGangCode As [Pick Gang Code], PickGangDescription As [Pick Gang Description] FROM [dbo].[PickGang]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PickGangDescription"
  ''' <summary>
  ''' Describes the filter passed to the open, exists, count, list and delete methods. Each property
  ''' stores a condition on one column of TABLE_NAME through SetFilter. The optional arithOperator
  ''' index, "=" by default, picks the comparison, as in .Id("&lt;&gt;") = Me.ID in
  ''' ValidateRecordUsingDatabase.
  ''' </summary>
  Class FilterArguments
    Inherits BaseFilterArguments
    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PickGangId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PickGangId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public Overloads Property PickGangCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "PickGangCode", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "PickGangCode", DbType.String, Value, arithOperator)
      End Set
    End Property
    Public Overloads Property PickGangDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "PickGangDescription", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "PickGangDescription", DbType.String, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The ByDeletedDate methods near the end of the class set this with "&gt;=" to select rows by
    ''' deletion date.
    ''' </summary>
    Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal Value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Passes both bounds to the base SetDateRange for the DeletedDate column instead of setting
    ''' two separate operator filters.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal Value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' IsTimeStampCurrent pairs this binary filter with Id so the query matches only if the row
    ''' still has the exact timestamp held in this object.
    ''' </summary>
    Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal Value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
      End Set
    End Property
    Public Sub New()
      MyBase.New()
      ' Several callers below call ClearFilterParameters before adding their own filters.
      ' PickGangs, DeleteAllRecords and the ByDeletedDate methods add to a fresh instance without
      ' that call, so whatever default this adds stays in their filter.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub
  End Class 'FilterArguments
  ''' <summary>
  ''' Lets base-class code create a filter of this class's own type without knowing the concrete
  ''' class.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New PickGang.FilterArguments()
  End Function
  ''' <summary>
  ''' Translates a property name taken from a filter expression into its table column. The property
  ''' ID maps to PickGangId, and every other mapping is the identical name. Any property without a
  ''' Case here throws NotSupportedException, so a new filterable property needs a Case added.
  ''' </summary>
  Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim rtnString As String
    Select Case m.Name
      Case "ID"
        rtnString = "PickGangId"
      Case "PickGangCode"
        rtnString = "PickGangCode"
      Case DISPLAY_FIELDNAME
        rtnString = DISPLAY_FIELDNAME
      Case "DeletedDate"
        rtnString = "DeletedDate"
      Case "CreatedDateTime"
        rtnString = "CreatedDateTime"
      Case "ConcurTimeStamp"
        rtnString = "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return rtnString
  End Function
  ''' <summary>
  ''' Column-name constants for the table. ToArray lists the columns in the same order as
  ''' OpenRecordSelect and mDataTableInit, and it feeds InitDataRow and GetFieldNames.
  ''' </summary>
  Class FieldNames
    ''' <summary>
    ''' Shadows the base constant of the same name and carries the same value as PickGangId, so code
    ''' using either name addresses the key column.
    ''' </summary>
    Public Shadows Const Id As String = "PickGangId"
    Public Const PickGangId As String = "PickGangId"
    Public Const PickGangCode As String = "PickGangCode"
    Public Const PickGangDescription As String = "PickGangDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    ''' <summary>
    ''' Returned by GetOpenRecordSelect. It selects exactly the six columns built by mDataTableInit,
    ''' so a loaded row fills every column of mDataRow.
    ''' </summary>
    Public Shadows Const OpenRecordSelect As String =
      "SELECT  PickGangId, PickGangCode, PickGangDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickGang]"

    Public Shared Function ToArray() As String()
      Return New String() {PickGangId, PickGangCode, PickGangDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class  'FieldNames

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function   'ToString
  ''' <summary>
  ''' Returns only PickGangCode, so ToString shows the code, for example "G1". The code is also
  ''' FindMember and the column whose uniqueness ValidateRecordUsingDatabase enforces.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As StringBuilder = New StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(PickGangCode)
      Return sb.ToString
    End Get
  End Property
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "PickGangCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PickGangId"
    End Get
  End Property
  ''' <summary>
  ''' ValueMember gives list controls the key column as the bound value, and DisplayMember gives
  ''' them the description column as the visible text.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PickGangId"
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
  ''' <summary>
  ''' Reads DBNull as 0 and stores DBNull for Nothing or DBNull, so 0 means "no key" throughout the
  ''' class. OpenRecord and DeleteRecord reject 0, Clone writes 0, and the RecordData setter treats
  ''' a row whose key is 0 as new.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow("PickGangId")) Then
        Return 0
      Else
        Return mDataRow("PickGangId")
      End If
    End Get
    Set(Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("PickGangId") = DBNull.Value
      Else
        mDataRow("PickGangId") = Value
      End If
    End Set
  End Property

#Region "Properties"
  <DisplayName("Code")>
  <RadPropertyKey("[dbo].[PickGang]", "PickGangCode")>
  <StringLength(20), Required(ErrorMessage:="Code is required")>
  Public Property PickGangCode As String
    Get
      ' Returns the column value without a DBNull check. A row built from mDataTable gets "" from
      ' the column default set in mDataTableInit.
      Return mDataRow("PickGangCode")
    End Get
    Set(ByVal Value As String)
      ' Stored codes lose their leading and trailing spaces, so "  G1 " is saved and checked for
      ' uniqueness as "G1". A value of only spaces becomes "" and then fails ValidateRecord.
      Value = Trim(Value)   '5.0
      mDataRow("PickGangCode") = Value
    End Set
  End Property
  <DisplayName("Description")>
  <RadPropertyKey("[dbo].[PickGang]", "PickGangDescription")>
  <StringLength(50), Required(ErrorMessage:="Description is required")>
  Public Property PickGangDescription As String
    Get
      Return mDataRow("PickGangDescription")
    End Get
    Set(ByVal Value As String)
      Value = Trim(Value)   '5.0
      mDataRow("PickGangDescription") = Value
    End Set
  End Property
  <DisplayName("Deleted Date")>
  <RadPropertyKey("[dbo].[PickGang]", "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As Date)
      ' Nothing for a Date is Date.MinValue. Converting it to EmptyDateValue means both values
      ' mean "not deleted", and RecordIsDeleted becomes True only for any other date.
      If Value = Nothing Then
        Value = Constants.EmptyDateValue
      End If    'If Value = Nothing Then

      RecordIsDeleted = Value <> Constants.EmptyDateValue

      mDataRow("DeletedDate") = Value
    End Set
  End Property
  <DisplayName("Created Date Time")>
  <RadPropertyKey("[dbo].[PickGang]", "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' AddNew fills this column with the local time, but the INSERT built by
      ' CreateInsertDbCommand does not list it, so saving a new record does not send that value.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing   'NB. If Changing this line of code then ensure that 'Nothing' property value does not represent a valid stored value. 
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
  End Property
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[dbo].[PickGang]", "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' A new row holds no timestamp until SaveRecord reads the ConcurTimeStamp output parameter
      ' back into it after a successful write.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing   'NB. Must return 'Nothing' which cannot be a valid stored value. 
      Else
        Return mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property
#End Region

#Region "Record Methods"

  ''' <summary>
  ''' Resets the object for a fresh insert. mbIsNew makes SaveRecord choose the INSERT path,
  ''' CreateDataRow replaces the previous row so no earlier values carry over, and the
  ''' EmptyDateValue DeletedDate marks the new record as active.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0   'populating OldId with 0 sets it to same datatype of primary key
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = System.DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub
  ''' <summary>
  ''' Keeps every current field value but zeroes the key and sets mbIsNew, so the next SaveRecord
  ''' inserts a copy. That save reports the duplicate-code error unless PickGangCode is changed
  ''' first, because the original row still holds the code.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0   'populating OldId with 0 sets it to same datatype of primary key
    mDataRow("PickGangId") = 0
  End Sub
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' A DBNull value returns False without a query. Any other value goes through CInt, so a
    ' non-numeric value throws instead of returning False.
    If IsDBNull(value) Then
      Return False
    Else
      Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
      With fArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With 'fArgs
      Return RecordExists(fArgs)
    End If
  End Function
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' Builds a blank template row from a new PickGang that shares this object's sysArgs and
    ' transaction. The base InitDataRow uses it to set up the given row for the columns in
    ' FieldNames.ToArray().
    Dim driver As DataRow = (New PickGang(MyBase.mSysArgs, MyBase.mDbTransaction)).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, driver, FieldNames.ToArray())
  End Sub
  'Gets the Id of the record with the given code. Throws error if not found
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt(Nothing) is 0, so both Nothing and 0 return InvalidParameter without running a query.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to open record where Id has not been specified.")
    Else
      Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
      With fArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With 'fArgs
      Return OpenRecordByFilterArguments(fArgs)
    End If
  End Function   '
  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function '
  ''' <summary>
  ''' The code is compared exactly as passed and is not trimmed, while the PickGangCode setter trims
  ''' stored values, so " G1" finds nothing where "G1" would match.
  ''' </summary>
  Public Function OpenRecordByPickGangCode(ByVal pickGangCode As String) As IMethodResult
    Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    With fArgs
      .ClearFilterParameters()
      .PickGangCode("=") = pickGangCode
    End With 'fArgs
    Return OpenRecordByFilterArguments(fArgs)
  End Function   '
  Public Function RecordExistsForPickGangCode(ByVal pickGangCode As String) As Boolean
    Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    With fArgs
      .ClearFilterParameters()
      .PickGangCode("=") = pickGangCode
    End With 'fArgs
    Return RecordExists(fArgs)
  End Function   '
#End Region

#Region "SaveRecord"
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    ' The action is fixed from mbIsNew before either branch runs, so the audit and broadcast
    ' report Insert or Update to match the SQL that is executed.
    Dim rsCode As IObjectEvents.zalbeRexAction
    Dim rslt As IMethodResult = New MethodResult  'Set default status to success (Result initialised to MethodResultStatus.Success) 
    If mbIsNew Then
      rsCode = IObjectEvents.zalbeRexAction.Insert
    Else
      rsCode = IObjectEvents.zalbeRexAction.Update
    End If
    Dim errors As List(Of IValidateRecordResult)
    ' Web and WCF clients hand each operation to DalvaVanProvider on the application server.
    ' Every other client type runs the SQL directly on its own Database and transaction.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        '4.0 we're here because DalvaVanProvider.SaveRecord calls SoapProxy.SaveRecord calls
        '  SaveRecord in the App Server which is THIS code which should only get called on 
        '  the App Server.
        Dim rslt2 As IMethodResult = New MethodResult
        ' In this branch the provider does the work, so the result is only Success or DataError.
        ' Validation, the timestamp check and the OldId or mbIsNew updates in the other branch are
        ' not done here.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rslt2.ErrorMessage) Then
          'Need to broadcast events here because the Transaction is on a different instance on the AppServer
          '  so broadcast events in not set in Transaction.Commit
          If broadCastEvents Then Broadcast(rsCode, Me.ID)
          rslt2.Result = IMethodResult.MethodResultStatus.Success
        Else
          rslt2.Result = IMethodResult.MethodResultStatus.DataError
        End If
        rslt = rslt2
      Case Else
        ' Cleared on every local save so an earlier RecordLocked outcome does not linger. It is
        ' set True only when the write affects no rows.
        ReOpenRequired = False
        ' Field checks and database checks add to the same list, so all problems are returned
        ' together and no SQL runs while any error is present.
        errors = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          rslt = New MethodResult(errors)
        ElseIf Not HasChanges Then
          rslt = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
          Try
            Dim DbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)  '4.0
            ' Zero affected rows means the UPDATE's WHERE on OldId and the loaded ConcurTimeStamp
            ' matched nothing, so the row was changed or removed since it was loaded. The method
            ' returns before the audit step and AcceptChanges, so the row keeps its pending edits.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand) = 0 Then
              ReOpenRequired = True
              rslt = New MethodResult(IMethodResult.MethodResultStatus.RecordLocked)
              Return rslt
            End If   'If ExecuteNonQuery = 0 Then
            If mbIsNew Then
              ' The insert batch sets ReturnId from SCOPE_IDENTITY(), so the new row's identity
              ' value becomes this object's key.
              mDataRow("PickGangId") = CInt(mDb.GetParameterValue(DbCommand, "ReturnId"))
            End If   'If mbIsNew Then
            ' The constant is always non-empty, so this always runs. Storing the new timestamp
            ' lets the next update's concurrency check match the row just written.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
              mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(DbCommand, "ConcurTimeStamp")
            End If
            ' SaveRecordAudit runs before AcceptChanges, while the DataRow still holds both its
            ' original and its current values.
            SaveRecordAudit(rsCode)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(rsCode, Me.ID) ' Raise event to signal change in data to all listeners
            ' The next UPDATE finds its row through OldId (the WhereId parameter). After an insert
            ' this is the new identity value.
            OldId = Me.ID  'in case primary key value changed
            mbIsNew = False  'Object has changed from New to Old
            rslt.Result = IMethodResult.MethodResultStatus.Success
          Catch ex As Exception
            ' Any exception inside the Try is returned as a result carrying the message and the
            ' exception. Flag updates that come after the failing step do not happen.
            rslt = New MethodResult("Error Saving Pick Gang", ex)
          End Try
        End If
    End Select
    Return rslt
  End Function '
  ''' <summary>
  ''' Remote clients hand the whole checked-list change to the provider. Locally both loops stop at
  ''' the first failed save or delete and return that result, and each save inside the loop passes
  ''' False so no per-row event is broadcast.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Dim rslt As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        'we're here because SoapProxy.SaveCheckedListData calls SaveCheckedListData 
        '  in the App Server which is THIS code which should only get called on 
        '  the App Server.
        Dim rslt2 As IMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rslt2.ErrorMessage) Then
          rslt2.Result = IMethodResult.MethodResultStatus.Success
        Else
          rslt2.Result = IMethodResult.MethodResultStatus.DataError
        End If
        rslt = rslt2
      Case Else
        Dim checkedId As Integer
        Dim uncheckedId As Integer
        'Only required when saving DB tables with numeric Primary key. Value of primary key taken from checklist arguments from parentId
        Dim fkeyId As Integer = parentId 'vb clause expects simple statement
        Dim fArgs As PickGang.FilterArguments

        fArgs = New PickGang.FilterArguments
        With fArgs
          For i As Integer = 0 To checkedValues.Length - 1
            checkedId = CInt(checkedValues(i))
            .ClearFilterParameters()
            If Not RecordExists(fArgs) Then
              AddNew()
              Dim rslt2 As IMethodResult = SaveRecord(False)
              If rslt2.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt2
              End If
            End If
          Next 'i
          'UnChecked Values here
          For i As Integer = 0 To unCheckedValues.Length - 1
            ' Each unchecked id replaces the filter with a single Id condition. If a matching row
            ' exists, it is deleted through DeleteRecordsByFilterArguments.
            uncheckedId = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id("=") = uncheckedId
            If RecordExists(fArgs) Then
              ' EnforceDelete stays True on this instance after the loop, so a later DeleteRecord
              ' call on the same object also skips its already-deleted shortcut.
              Me.EnforceDelete = True
              Dim rslt2 As IMethodResult = Me.DeleteRecordsByFilterArguments(fArgs, False, True)
              If rslt2.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt2
              End If
            End If
          Next 'i
        End With 'fArgs
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
    Return rslt
  End Function '
  Public Overrides ReadOnly Property HasChanges() As Boolean    '4.0
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  ''' <summary>
  ''' The SQL text is chosen by mbIsNew but the parameters are chosen by bIsInsert. SaveRecord
  ''' passes mbIsNew, so the two agree, and any other caller must keep them equal or the timestamp
  ''' parameter direction will not fit the SQL.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim cmd As DbCommand
    If mbIsNew Then
      cmd = CreateInsertDbCommand(myDb)
    Else
      cmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    Return cmd
  End Function
  ''' <summary>
  ''' Inserts the three editable columns. In the same batch it reads SCOPE_IDENTITY() and the new
  ''' row's database-assigned ConcurTimeStamp into output parameters, so both values belong to this
  ''' insert.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sb As StringBuilder = New StringBuilder
    sb.Append("INSERT INTO [dbo].[PickGang](")
    sb.Append("PickGangCode")
    sb.Append(", PickGangDescription")
    sb.Append(", DeletedDate")
    sb.Append(") VALUES(")
    sb.Append(" @PickGangCode")
    sb.Append(", @PickGangDescription")
    sb.Append(", @DeletedDate")

    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PickGang] WHERE PickGangId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sb.ToString)

  End Function
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sb As StringBuilder = New StringBuilder
    ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE uses OldId rather than
    ' ID, so an edited key still finds the stored row, and it also uses the loaded timestamp. The
    ' trailing SELECT reads the new timestamp back.
    sb.Append("UPDATE " & "[dbo].[PickGang]" & " SET ")
    sb.Append(SaveRecordUpdateSQLGet())
    sb.Append(" WHERE PickGangId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PickGang] WHERE PickGangId=@WhereId")
    Dim DbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
    myDb.AddInParameter(DbCommand, "WhereId", DbType.Int32, Me.OldId)
    Return DbCommand
  End Function
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "PickGangCode", DbType.String, Me.PickGangCode)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.PickGangDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    ' The CType to SqlCommand throws InvalidCastException unless mDb produces SqlClient commands,
    ' so this object only saves through a SQL Server database.
    Dim tmpParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
    'If inserting then ConcurTimeStamp is an Output Parameter only.            
    'ConcurCode010 If updating then ConcurTimeStamp is both an Input and an Output Parameter        
    'ConcurCode020 If updating then Input (Optimistic Concurrency Check) parameter value ConcurTimeStamp must be specified  
    'ConcurCode030 If updating then Optimistic Concurrency Check (whereClauseCurrent) must be specified
    If bIsInsert Then
      tmpParam.Direction = ParameterDirection.Output
    Else
      tmpParam.Direction = ParameterDirection.InputOutput
      tmpParam.Value = ConcurTimeStamp    'ConcurCode020 If updating then Input (Optimistic Concurrency Check) parameter value ConcurTimeStamp must be specified
    End If

    ' Added for both inserts and updates. The update batch sets it to WhereId, but SaveRecord
    ' reads it back only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    'We dont need original values for ancestral key fields if primary key is single column Type Integer to identify old versions in audit table    
  End Sub
  ''' <summary>
  ''' Checks only that code and description are present. Each error is keyed by its column name so a
  ''' caller can attach it to the matching field. The StringLength limits on the properties are not
  ''' checked here.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(Me.PickGangCode) Then
      errors.Add(New ValidateRecordResult("PickGangCode", "Code must be specified."))
    End If
    If String.IsNullOrEmpty(Me.PickGangDescription) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If
    Return errors
  End Function 'ValidateRecord  
  ''' <summary>
  ''' Counts other rows with the same code, excluding this row by ID. For a new record ID is 0, so
  ''' any stored row with that code counts. For example, a new record with code "G1" and a stored
  ''' row 5 with code "G1" give a count of 1, which adds the duplicate error.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    With fArgs
      .ClearFilterParameters()
      .PickGangCode("=") = Me.PickGangCode         ' for index PickGang_AK1
      .Id("<>") = Me.ID
    End With 'fArgs
    If RecordCount(fArgs) > 0 Then
      errors.Add(New ValidateRecordResult("PickGangCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' A stale timestamp is reported as a validation error, before the UPDATE's own WHERE clause
    ' would return RecordLocked.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub
  ''' <summary>
  ''' The check uses OldId, not ID, so it tests the row as it was loaded even if the key field has
  ''' since been edited. The length test is always false for this constant.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
    Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    With fArgs
      .ClearFilterParameters()
      .Id("=") = Me.OldId
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With 'fArgs
    Return IsTimeStampCurrent(fArgs)
  End Function
#End Region

#Region "DeleteRecord"
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Only a boxed Integer 0 matches Equals here. A Long 0 passes this check and is then stopped
    ' by OpenRecord in the local branch, where CInt turns it into 0.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to delete " & Me.ClassNameAsWords & " & record where PickGangId has not been specified.")
    End If
    Dim rsltx As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        'we're here because SoapProxy.DeleteRecord calls DeleteRecord 
        '  in the App Server which is THIS code which should only get called on 
        '  the App Server.
        Dim rslt As IMethodResult = New MethodResult
        ' Remote deletes broadcast here after the provider succeeds, just as SaveRecord does for
        ' remote saves.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, rslt.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          rslt.Result = IMethodResult.MethodResultStatus.Success
        Else
          rslt.Result = IMethodResult.MethodResultStatus.DataError
        End If
        rsltx = rslt
      Case Else
        Try
          ' The local steps run in this order: open the row, the already-deleted shortcut,
          ' DeleteRecordOK, DeleteChildren, the DELETE command, the audit, then the broadcast.
          ' Each step returns at its first non-success, so nothing later runs.
          rsltx = OpenRecord(value)
          ' When the stored DeletedDate is already earlier than the server date and
          ' EnforceDelete is off, the call returns Success without running the delete. This test
          ' runs only after the OpenRecord call above succeeded.
          If rsltx.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If
          If rsltx.Result <> IMethodResult.MethodResultStatus.Success Then
            Return rsltx
          End If
          ' The local path passes True for ignoreWarnings whatever the caller passed, so warnings
          ' do not stop this delete and only error messages can.
          rsltx = DeleteRecordOK(value, True)
          If rsltx.Result <> IMethodResult.MethodResultStatus.Success Then
            Return rsltx
          End If
          rsltx = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If rsltx.Result <> IMethodResult.MethodResultStatus.Success Then
            Return rsltx
          End If

          Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments

          With fArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With 'fArgs
          Using DbCommand As DbCommand = Me.CreateDeleteDbCommand(fArgs)
            ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand)
          End Using
          ' RecordIsDeleted, the audit and the broadcast happen only after the DELETE command has
          ' run without throwing.
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
          ' Only a SqlException with this Number is reported through the foreign-key
          ' constraint message. Every other error gets the generic delete message with the
          ' exception text.
          If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Pick Gang' Record: " & ex.Message, ex)
          End If
        End Try
    End Select
    Return rsltx
  End Function 'DeleteRecord
  ''' <summary>
  ''' The result starts as InvalidParameter. Remote clients get Success or InvalidParameter from the
  ''' provider. Locally the method returns early when the result already carries an error message,
  ''' or, unless ignoreWarnings is set, a warning message. Otherwise it returns Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim rslt As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        'we're here because SoapProxy.DeleteRecordOK calls DeleteRecordOK 
        '  in the App Server which is THIS code which should only get called on 
        '  the App Server.

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
          rslt.Result = IMethodResult.MethodResultStatus.Success
        Else
          rslt.Result = IMethodResult.MethodResultStatus.InvalidParameter
        End If
        Return rslt
      Case Else
        Dim classWords As String = Me.ClassNameAsWords
        If Len(rslt.ErrorMessage) > 0 Then
          Return rslt
        End If
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(rslt.WarningMessage) > 0 Then
          Return rslt
        End If
        rslt.Result = IMethodResult.MethodResultStatus.Success
        Return rslt
    End Select
  End Function 'DeleteRecordOK
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The base overload receives a new PickGang built only from mSysArgs, without this object's
    ' transaction.
    Return DeleteRecordsByIds(New PickGang(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' The filter is used as constructed, without ClearFilterParameters, so the constructor's
    ' default DeletedDate parameter limits which rows are deleted.
    Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    Return DeleteRecordsByFilterArguments(fArgs, False, False)
  End Function
  ''' <summary>
  ''' PickGang deletes no child records, so this always returns Success. DeleteRecord still calls it
  ''' in its fixed sequence.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Pick Gang", ex)
    End Try
  End Function
  Private Function GetDeleteFilterArguments() As PickGang.FilterArguments

    Dim fArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    If Me.EnforceDelete Then fArgs.ClearFilterParameters()
    Return fArgs

  End Function
  ''' <summary>
  ''' A separate instance sharing sysArgs and the transaction does the work, so this object's own
  ''' row is left untouched. Open or save failures are thrown as ApplicationException rather than
  ''' returned.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If Not FieldNames.DeletedDate.Length = 0 Then
      Dim sr As PickGang = New PickGang(Me.mSysArgs, Me.mDbTransaction)
      Dim rslt As IMethodResult = sr.OpenRecord(value)
      If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(rslt.ErrorMessage)
      End If
      ' Children are reactivated against a time one minute before the stored deletion time. For
      ' example, a row deleted at 10:30 passes 10:29.
      Dim oldDeletedDate As Date = sr.DeletedDate.AddMinutes(-1)

      sr.DeletedDate = Constants.EmptyDateValue
      rslt = sr.SaveRecord()
      If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(rslt.ErrorMessage)
      End If
      ReActivateChildRecords(value, oldDeletedDate)
    End If
  End Sub
  ''' <summary>
  ''' PickGang has no child records to reactivate, so this does nothing.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub    '
#End Region

#Region "FetchList"
  '
  Public Function PickGangs() As IQueryable(Of PickGang)
    ' The rows are loaded eagerly into an array, so LINQ operators applied to the returned
    ' IQueryable run in memory over these objects, not as SQL.
    Return Me.PickGangs(New PickGang.FilterArguments)
  End Function
  Private Function PickGangs(ByVal filterArgs As IFilterArguments) As IQueryable(Of PickGang)
    '4.0 pickGangs collection now a List rather than an array
    Dim itms As List(Of PickGang) = New List(Of PickGang)
    Dim datTable As DataTable
    Dim itm As PickGang
    Dim sqlSELECT As String =
        "SELECT  PickGangId, PickGangCode, PickGangDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickGang]"
    Dim sqlORDER_BY As String = String.Empty
    'String.Empty added to call so dont need overload in CreateCommand
    Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDER_BY)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each dRow As DataRow In datTable.Rows
      ' Each row becomes its own PickGang sharing sysArgs and the transaction. OpenRecordByDataRow
      ' fills it from the fetched row, so no extra query runs per item.
      itm = New PickGang(mSysArgs, Me.mDbTransaction)

      itm.OpenRecordByDataRow(dRow)
      itms.Add(itm)
    Next 'row

    Return itms.ToArray().AsQueryable()

  End Function
  '
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New PickGang.FilterArguments)
  End Function
  '
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        'we're here because SoapProxy.ListAsDataTable calls ListAsDataTable 
        '  in the App Server which is THIS code which should only get called on 
        '  the App Server.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim sqlSELECT As String
        Dim sqlORDER_BY As String
        Dim sqlFROM As String
        ' VB compares Nothing as equal to "", so a filter whose OptionalStringArgument is Nothing
        ' also takes the default branch. Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
          Case ""  'Default version runs this
            sqlSELECT = PickGang.LIST_SQL
            sqlORDER_BY = PickGang.LIST_SQL_ORDER_BY
            sqlFROM = "" '
          Case Else  'Substitute available extra listdatatable methods
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter separately and handed to CreateCommand together
        ' with the SELECT, ORDER BY and FROM parts. sqlFROM is empty because LIST_SQL already
        ' contains its FROM clause.
        Dim sqlWHERE As String = CreateWhereFromArrayList(filterArgs)
        Using DbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlWHERE, sqlORDER_BY, sqlFROM)
          Return ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using
    End Select
  End Function 'ListAsDataTable
  '
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New PickGang.FilterArguments)
  End Function
  ''' <summary>
  ''' Returns two columns, aliased [ID] and [Code] and sorted by code, so combo controls show the
  ''' code rather than the description. The same OptionalStringArgument rule as ListAsDataTable
  ''' applies.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim orderBySql As String
    Dim selectSql As String
    Dim fieldGroups As String
    Select Case filterArgs.OptionalStringArgument
      Case ""  'Default version runs this
        fieldGroups = ""
        orderBySql = "" 'used by geCreateCommandSelectClause to create FieldList
        selectSql = "SELECT  [dbo].[PickGang].PickGangId As [ID], [dbo].[PickGang].PickGangCode AS [Code] FROM [dbo].[PickGang]"
        orderBySql = " ORDER BY [dbo].[PickGang].PickGangCode ASC"
      Case Else 'Substitute available extra listdatatable methods
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, fieldGroups)
  End Function
  ''' <summary>
  ''' Only the code is compared. The names are passed through GetMappedFieldNames before
  ''' IsRecordUniqueInDataTable compares the row against the other rows of datTable.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim keyFields() As String = {"PickGangCode"} 'Only code required because uniqueness requires checking only against active rows  
    keyFields = GetMappedFieldNames(keyFields)
    Return IsRecordUniqueInDataTable(datTable, row, keyFields)
  End Function
  '
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced with a fresh FilterArguments, which carries the constructor's
    ' default DeletedDate parameter. The returned columns leave out CreatedDateTime, and the
    ' caller supplies orderBySql, which FetchList(filterArgs) passes as empty.
    If filterArgs Is Nothing Then
      filterArgs = New PickGang.FilterArguments
    End If
    Dim selectSql As String
    Dim fieldgroups As String
    Select Case filterArgs.OptionalStringArgument
      Case ""  'Default version runs this
        selectSql = "SELECT [dbo].[PickGang].PickGangId AS [ID], [dbo].[PickGang].PickGangCode AS [Code], [dbo].[PickGang].PickGangDescription AS [Description], [dbo].[PickGang].DeletedDate AS [Deleted Date], [dbo].[PickGang].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PickGang] "
        fieldgroups = ""
      Case Else  'Substitute available extra listdata methods
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fieldgroups)
  End Function   'FetchList
  '
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        ' The local branch supports no fetch names, so any name throws a SystemException naming
        ' this type.
        Select Case fetchName
          Case Else 'Add extra fetchList methods to cope if llTypeOfFetch is more than list-based
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
      Case Else
        ' The local branch supports no method names, so any name returns False with errmsg
        ' explaining why. The DataSet overload below behaves the same for fetchName.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        'we're here because SoapProxy.PerformGenericOperation calls PerformGenericOperation 
        '  in the App Server which is THIS code which should only get called on 
        '  the App Server.
        Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function
#End Region

  Public Function ListAsPickGangs() As List(Of PickGang)
    'This method added automatically:1 - 'TypedCollection Databound methods' are to be provided in this class by method ListAs
    Return ListAsPickGangs(Nothing)
  End Function
  ''' <summary>
  ''' ListAsPickGangs() passes Nothing, unlike PickGangs(), which passes a new FilterArguments, so
  ''' CreateCommand receives no filter here. Like PickGangs, this method does not check ClientType
  ''' itself.
  ''' </summary>
  Private Function ListAsPickGangs(ByVal filterArgs As IFilterArguments) As List(Of PickGang)
    Dim typedArray As List(Of PickGang) = New List(Of PickGang)
    Dim Table As DataTable
    Dim item As PickGang
    Dim sqlSELECT As String = "SELECT  PickGangId, PickGangCode, PickGangDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickGang]"
    Dim sqlORDER_BY As String = String.Empty
    'leave ConcurTimeStamp out of order list because value changes with each record update.
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDER_BY)
      Table = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each dRow As DataRow In Table.Rows
      item = New PickGang(mSysArgs, Me.mDbTransaction)

      item.OpenRecordByDataRow(dRow)
      typedArray.Add(item)
    Next 'row
    Return typedArray
  End Function


  ''' <summary>
  ''' These five methods add a DeletedDate "&gt;=" condition to a fresh FilterArguments without
  ''' calling ClearFilterParameters, so the constructor's default DeletedDate parameter stays in the
  ''' filter alongside the new condition.
  ''' </summary>
  Public Function PickGangsByDeletedDate(ByVal value As Date) As IQueryable(Of PickGang)
    Dim filterArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.PickGangs(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPickGangsByDeletedDate(ByVal value As Date) As List(Of PickGang)
    Dim filterArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPickGangs(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As PickGang.FilterArguments = New PickGang.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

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
  ''' Besides the base setup, this sets the caption used in delete error messages and marks the
  ''' class as using the DeletedDate column, in line with how AddNew, DeleteRecord and
  ''' ReActivateRecord treat that column.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub
  ''' <summary>
  ''' Supplies the six-column SELECT that the base open methods use to fill mDataRow.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    'The DataContractAttribute indicates that data from this object can be exchanged with the client in the form of a 
    '  Dictionary objects that is serialised and sent over the network using SOAP - Simple Object Access Protocol
    'For convenience, the property RecordData returns a Dictionary object (an array if you will - which is not 
    '  itself serialisable) which contains (key,value) pairs, where the key's are the names of the DataTable 
    '  columns and the values are the DataTables row values for each of these columns.
    'Each of the business objects public properties must also have a DataMember attribute in order to actually include
    '   that property in the serialised data.
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      ' Creates the row first when none exists yet, so RecordDataToDataRow always has a target row
      ' to write into.
      If mDataRow Is Nothing Then
        Me.NewData()
      End If
      RecordDataToDataRow(value, mDataRow)
      ' Taking OldId from the incoming key makes a later UPDATE's WHERE find this row. For
      ' example, incoming data with PickGangId 7 sets OldId to 7 and mbIsNew to False, while
      ' PickGangId 0 sets mbIsNew to True.
      OldId = Me.ID()
      mbIsNew = CInt(mDataRow("PickGangId")) = 0
      ' RecordIsDeleted is recomputed straight from the incoming DeletedDate value, because that
      ' value is written to the row without going through the DeletedDate setter.
      RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue   ' REVERSE OF RecordIsUndeleted
    End Set
  End Property
  ''' <summary>
  ''' The column defaults matter elsewhere. A key of 0 makes a new row read as unsaved, the ""
  ''' strings let the code and description getters avoid DBNull, and EmptyDateValue marks the row as
  ''' active. CreatedDateTime has no default, which is why its getter handles DBNull. The column
  ''' order matches FieldNames.ToArray().
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim mDataColumn As DataColumn
      mDataColumn = New DataColumn("PickGangId", GetType(System.Int32))
      mDataColumn.DefaultValue = 0
      .Columns.Add(mDataColumn)
      mDataColumn = New DataColumn("PickGangCode", GetType(System.String))
      mDataColumn.DefaultValue = ""
      .Columns.Add(mDataColumn)
      mDataColumn = New DataColumn("PickGangDescription", GetType(System.String))
      mDataColumn.DefaultValue = ""
      .Columns.Add(mDataColumn)
      mDataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
      mDataColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(mDataColumn)
      mDataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
      .Columns.Add(mDataColumn)
      mDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      mDataColumn.DefaultValue = Nothing
      .Columns.Add(mDataColumn)
    End With 'mDataTable
  End Sub 'mDataTableInit

End Class  ' PickGang
