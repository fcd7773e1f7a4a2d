' Maps one row of the [dbo].[PayrollSeason] table to a business object that keeps its state in a
' single DataRow (mDataRow), built from the columns defined in mDataTableInit. Property getters
' and setters read and write that row directly. Local clients open, validate, insert, update and
' delete through SQL built here and run with Torvovia.Core.Data, while WebService and Wcf clients
' forward saves, deletes, lists and generic calls to mSysArgs.DalvaVanProvider. Updates use an
' optimistic concurrency stamp, which is read back after each insert or update and matched in the
' next update's WHERE clause. The nested FilterArguments class builds the criteria passed to the
' base open, exists, count, list and delete methods, and FieldNames supplies the column list used
' by InitDataRow and GetFieldNames.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Linq
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient

<DataContract()> _
Public Class PayrollSeason
  Inherits BaseBusinessClass
  ''' <summary>
  ''' Serves as the column name, the insert parameter name, the filter key and the display/find
  ''' member, so renaming it changes all of these together.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PayrollSeasonCode"
  Public Const ClassNameToText As String = "Payroll Season"
  Public Const TABLE_NAME As String = "[dbo].[PayrollSeason]"

  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Text displayed when a concurrency error occurs.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' The SELECT portion of the SQL used by ListAsDataTable().
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PayrollSeasonId, PayrollSeasonCode As [Payroll Season Code] FROM [dbo].[PayrollSeason]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PayrollSeasonCode"

  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments()
  End Function


  ''' <summary>
  ''' Translates a property name from a filter expression into its table column. Every supported
  ''' name maps to a column of the same name except ID, which maps to PayrollSeasonId. Any other
  ''' member, for example UniqueDescription, throws NotSupportedException, so a new filterable
  ''' property needs a case here as well.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim fieldName As String
    Select Case m.Name
      Case "ID"
        fieldName = "PayrollSeasonId"
      Case DISPLAY_FIELDNAME
        fieldName = DISPLAY_FIELDNAME
      Case "PayrollSeasonStartDate"
        fieldName = "PayrollSeasonStartDate"
      Case "PayrollSeasonEndDate"
        fieldName = "PayrollSeasonEndDate"
      Case "DeletedDate"
        fieldName = "DeletedDate"
      Case "CreatedDateTime"
        fieldName = "CreatedDateTime"
      Case "ConcurTimeStamp"
        fieldName = "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return fieldName
  End Function

#Region " Generic UI"
  ''' <summary>
  ''' If FALSE disable Generic UI controls (Print, Delete, SubLists etc.)
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      ' Always False for this class, so the generic print, delete and sub-list controls stay
      ' disabled.
      Return False
    End Get
  End Property
#End Region
#Region " Unique Description"
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function
  ''' <summary>
  ''' A unique description of this object consisting of one or more fields.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      ' The builder starts empty, so the separator check never adds anything, and the result is
      ' just the code; a code of "07" gives "07".
      Dim s As New StringBuilder()
      If s.Length > 0 Then s.Append(", ")
      s.Append(PayrollSeasonCode)
      Return s.ToString
    End Get
  End Property
  ''' <summary>
  ''' A value to identify this record uniquely when finding.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property
#End Region
#Region " Constructors"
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
  ''' Runs from the base constructors. ClassNameAsWords feeds the "Unable to delete ..." message in
  ''' DeleteRecord, and UsesDeletedDate marks this table as using the DeletedDate column.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub
#End Region
#Region " Properties"
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PayrollSeasonId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PayrollSeasonId"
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
  ''' A DBNull key reads as 0. A zero ID is what RecordData and OpenRecord treat as "no record".
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      ' The setter stores DBNull for both Nothing and DBNull, so the getter then returns 0.
      If IsDBNull(mDataRow("PayrollSeasonId")) Then
        Return 0
      Else
        Return mDataRow("PayrollSeasonId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("PayrollSeasonId") = DBNull.Value
      Else
        mDataRow("PayrollSeasonId") = value
      End If
    End Set
  End Property

  <DisplayName("Code")>
  <RadPropertyKey("[dbo].[PayrollSeason]", "PayrollSeasonCode")>
  <StringLength(2)>
  <Required(ErrorMessage:="Code is required")>
  Public Property PayrollSeasonCode() As String
    Get
      ' The column default "" from mDataTableInit keeps a new row from yielding DBNull here.
      Return CStr(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(ByVal value As String)
      ' Trimmed on entry, so " 07 " is stored as "07" and passes the two-digit check in
      ' ValidateRecord.
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <DisplayName("Start Date")>
  <RadPropertyKey("[dbo].[PayrollSeason]", "PayrollSeasonStartDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <Required(ErrorMessage:="Start Date is required")>
  Public Property PayrollSeasonStartDate() As DateTime
    Get
      Return CDate(mDataRow("PayrollSeasonStartDate"))
    End Get
    Set(ByVal value As DateTime)
      mDataRow("PayrollSeasonStartDate") = value
    End Set
  End Property

  <DisplayName("End Date")>
  <RadPropertyKey("[dbo].[PayrollSeason]", "PayrollSeasonEndDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <Required(ErrorMessage:="End Date is required")>
  Public Property PayrollSeasonEndDate() As DateTime
    Get
      Return CDate(mDataRow("PayrollSeasonEndDate"))
    End Get
    Set(ByVal value As DateTime)
      mDataRow("PayrollSeasonEndDate") = value
    End Set
  End Property

  <DisplayName("Deleted Date")>
  <RadPropertyKey("[dbo].[PayrollSeason]", "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As DateTime
    Get
      Return CDate(mDataRow("DeletedDate"))
    End Get
    Set(ByVal value As DateTime)
      ' DateTime.MinValue is stored as Constants.EmptyDateValue, and RecordIsDeleted is true for
      ' any other date. Setting this property is therefore how a record is marked deleted or
      ' reactivated in memory.
      If value = DateTime.MinValue Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  <DisplayName("Created Date Time")>
  <RadPropertyKey("[dbo].[PayrollSeason]", "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      ' The CreatedDateTime column has no default in mDataTableInit, so a row without one reads as
      ' DateTime.MinValue rather than failing in CDate.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return DateTime.MinValue
      Else
        Return CDate(mDataRow("CreatedDateTime"))
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[dbo].[PayrollSeason]", "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Nothing means no stamp has been read yet, as for a new record before its first insert.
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

#Region " Area Column"

#End Region
#Region " Table Column"

#End Region
#End Region

#Region " Record Methods"
  ''' <summary>
  ''' Replaces the whole row with a fresh one carrying the column defaults, so every field of the
  ''' previous record is discarded. CreatedDateTime is set locally, but the insert SQL does not
  ''' write that column.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps all current field values and only resets the key and the new flag, so the next
  ''' SaveRecord inserts a copy instead of updating the original row.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("PayrollSeasonId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull is not an id, so it reports False without querying. Any other value must convert with
    ' CInt.
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A throwaway instance supplies a NewRow whose values are the column defaults from
    ' mDataTableInit. The base overload then applies them to dataRow for each name in FieldNames.
    Dim defaultRow As DataRow = New PayrollSeason(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, defaultRow, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt turns Nothing into 0 as well, so both are rejected here before any query is built.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by the two-digit code instead of the key. ValidateRecordUsingDatabase keeps codes unique
  ''' among the rows its count sees.
  ''' </summary>
  Public Function OpenRecordByPayrollSeasonCode(ByVal payrollSeasonCode As String) As IMethodResult
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PayrollSeasonCode("=") = payrollSeasonCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function RecordExistsForPayrollSeasonCode(ByVal payrollSeasonCode As String) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PayrollSeasonCode("=") = payrollSeasonCode
    End With
    Return RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Builds the audit/broadcast action from mbIsNew before the save, because mbIsNew is cleared
  ''' once an insert succeeds.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim action As zalbeRexAction
    Dim methResult As IMethodResult = New MethodResult()
    If mbIsNew Then
      action = zalbeRexAction.Add
    Else
      action = zalbeRexAction.Edit
    End If
    Dim errors As List(Of IValidateRecordResult)
    Select Case mSysArgs.ClientType
      ' Remote clients hand the whole save to DalvaVanProvider, so the local validation and
      ' timestamp checks below do not run here. Events are broadcast only when the remote save
      ' succeeds.
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        Dim remoteResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(action, ID)
          remoteResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          remoteResult.Result = IMethodResult.MethodResultStatus.RemoteError
        End If
        Return remoteResult
      Case Else
        ' Order matters: field checks, then database uniqueness and stamp checks, then the
        ' no-change shortcut. A record with errors is therefore rejected even if nothing changed.
        ReOpenRequired = False
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If
        ' An unchanged record returns Success without touching the database, the audit or the
        ' broadcast.
        If Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
          Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' A zero affected-row count is treated as a concurrency conflict. For an update the
          ' WHERE clause needs both the old id and the held stamp. ReOpenRequired tells the caller
          ' to reload before retrying.
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
          End If
          If mbIsNew Then
            ' Only an insert takes the new identity from the ReturnId output parameter. An update
            ' keeps its key.
            mDataRow("PayrollSeasonId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
          End If
          ' The literal is non-empty, so the fresh stamp is copied back on every save, ready for
          ' the next update's WHERE clause.
          If "ConcurTimeStamp".Length > 0 Then
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
          End If
          SaveRecordAudit(action)
          ' AcceptChanges runs after the audit so that the audit can still see the pending row
          ' changes, and so that HasChanges is False afterwards.
          mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(action, ID)
          ' OldId now follows the saved key, so the next update's WhereId and the stamp check in
          ' IsTimeStampCurrent target this row.
          OldId = ID
          mbIsNew = False
          methResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          ' Any exception after validation, including a failure inside the audit or broadcast,
          ' becomes a failed MethodResult instead of propagating. The row keeps its unaccepted
          ' changes.
          methResult = New MethodResult("Error Saving Payroll Season", ex)
        End Try
        Return methResult
    End Select
  End Function

  ''' <summary>
  ''' Remote clients delegate the whole operation. Locally, parentId must convert with CInt, and the
  ''' checked values are processed before the unchecked ones.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Dim filterArgs As FilterArguments
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        Dim remoteResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
          remoteResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          remoteResult.Result = IMethodResult.MethodResultStatus.RemoteError
        End If
        Return remoteResult
      Case Else
        Dim parentIdValue As Integer = CInt(parentId)
        filterArgs = New FilterArguments
        With filterArgs
          For i As Integer = 0 To checkedValues.Length - 1
            Dim checkedId As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            If Not RecordExists(filterArgs) Then
              AddNew()
              Dim saveResult As IMethodResult = SaveRecord(False)
              If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
              End If
            End If
          Next
          ' Each unchecked id that still exists is deleted with EnforceDelete set, and the first
          ' failing delete is returned at once. EnforceDelete is left True afterwards, which also
          ' stops DeleteRecord's already-deleted shortcut on this instance.
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim unCheckedId As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id("=") = unCheckedId
            If RecordExists(filterArgs) Then
              EnforceDelete = True
              Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' mbIsNew chooses between INSERT and UPDATE, while bIsInsert separately sets the stamp
  ''' parameter's direction. SaveRecord passes mbIsNew for both, which keeps them in step.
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

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New StringBuilder()
    sql.Append("INSERT INTO [dbo].[PayrollSeason](")
    sql.Append(DISPLAY_FIELDNAME)
    sql.Append(", PayrollSeasonStartDate")
    sql.Append(", PayrollSeasonEndDate")
    sql.Append(", DeletedDate")
    sql.Append(") VALUES(")
    sql.Append(" @PayrollSeasonCode")
    sql.Append(", @PayrollSeasonStartDate")
    sql.Append(", @PayrollSeasonEndDate")
    sql.Append(", @DeletedDate")
    ' Runs in the same batch as the insert, so SCOPE_IDENTITY returns this insert's key. The
    ' stored stamp for that key is read back into the @ConcurTimeStamp output.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PayrollSeason] WHERE PayrollSeasonId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString())
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New StringBuilder()
    sql.Append("UPDATE [dbo].[PayrollSeason] SET ")
    ' The SET list comes from the base SaveRecordUpdateSQLGet and uses the same parameter names
    ' that SaveRecordDbCommandCreateAddParameters adds.
    sql.Append(SaveRecordUpdateSQLGet())
    ' Matching on the held stamp is what makes a concurrent edit affect zero rows. The trailing
    ' SELECT then refreshes the stamp and echoes the id into @ReturnId.
    sql.Append(" WHERE PayrollSeasonId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PayrollSeason] WHERE PayrollSeasonId=@WhereId")
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
    ' The update targets OldId, the key the record was opened or last saved with, not the current
    ' ID value.
    myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PayrollSeasonCode)
    myDb.AddInParameter(myDbCommand, "PayrollSeasonStartDate", DbType.DateTime, PayrollSeasonStartDate)
    myDb.AddInParameter(myDbCommand, "PayrollSeasonEndDate", DbType.DateTime, PayrollSeasonEndDate)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The stamp parameter is added through SqlCommand directly, so this only works when the
    ' Database creates SqlClient commands; any other command type fails the DirectCast.
    Dim timeStampParam As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      timeStampParam.Direction = ParameterDirection.Output
    Else
      ' On update the stamp is both the WHERE value going in and the refreshed stamp coming out.
      ' On insert it is output only.
      timeStampParam.Direction = ParameterDirection.InputOutput
      timeStampParam.Value = ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Collects every field error instead of stopping at the first, so a blank code yields both "must
  ''' be specified" and "must be 2 digits". "07" passes, while "7" and "A1" fail the two-digit rule.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(PayrollSeasonCode) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
    End If
    If PayrollSeasonStartDate = Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult("PayrollSeasonStartDate", "Start Date must be specified."))
    End If
    If PayrollSeasonEndDate = Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult("PayrollSeasonEndDate", "End Date must be specified."))
    End If
    If Not IsNumeric(PayrollSeasonCode) OrElse PayrollSeasonCode.Length <> 2 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be 2 digits."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' The "&lt;&gt;" on the current ID excludes this record from its own duplicate check. A new
  ''' record has ID 0, so it is compared against every row the count sees.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PayrollSeasonCode("=") = PayrollSeasonCode
      .Id("<>") = CInt(ID)
    End With
    If RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    ' Adds the concurrency error before any SQL runs, so SaveRecord reports it as a validation
    ' error instead of reaching the zero-row-count path.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is non-empty, so the check always queries by OldId and the held stamp. A match
    ' means nobody has saved this row since it was read.
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(OldId)
        .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals is type-sensitive, so only a boxed Integer zero is caught here. Other zero-valued
    ' types go on to OpenRecord.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where PayrollSeasonId has not been specified.")
    End If
    Dim methResult As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        methResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
          methResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methResult.Result = IMethodResult.MethodResultStatus.RemoteError
        End If
        Return methResult
      Case Else
        Try
          methResult = OpenRecord(value)
          ' A record whose DeletedDate is already before the server date counts as deleted and
          ' returns Success with no further work, unless EnforceDelete is set. And/AndAlso
          ' associate left to right, so Not EnforceDelete applies to the whole test.
          If methResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If
          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methResult
          ' Warnings are ignored here whatever the caller passed. Only errors from DeleteRecordOK
          ' stop the delete.
          methResult = DeleteRecordOK(value, True)
          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methResult
          methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methResult
          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With
          ' The delete is built by the base CreateDeleteDbCommand from the id filter. Its row
          ' count is not checked, so deleting a missing row still reaches the audit.
          Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
          End Using
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
          ' SqlExceptions with this Number get the foreign-key constraint message. All other
          ' exceptions get the generic deletion message.
          If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult("Error Deleting 'Payroll Season' Record: " & ex.Message, ex)
        End Try
    End Select
  End Function

  ''' <summary>
  ''' Remote clients get their answer and messages from DalvaVanProvider. Locally, errors take
  ''' precedence over ignoreWarnings, and ignoreWarnings over warnings. No check here adds a message
  ''' of its own, so the result depends only on what the MethodResult constructor sets.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
          methResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methResult.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return methResult
      Case Else
        Dim className As String = ClassNameAsWords
        If Len(methResult.ErrorMessage) > 0 Then
          Return methResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(methResult.WarningMessage) > 0 Then
          Return methResult
        Else
          methResult.Result = IMethodResult.MethodResultStatus.Success
          Return methResult
        End If
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New PayrollSeason(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The filter has only what the FilterArguments constructor adds, so it covers whatever rows that
  ''' default parameter selects.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      ' The table has no child records to remove, so this always returns Success.
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Payroll Season", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Works on a separate instance so that this object's row is not overwritten. The saved deleted
  ''' date, minus one minute, is passed on so that child records deleted at about the same time
  ''' could be matched. Any open or save failure is thrown as ApplicationException.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length <> 0 Then
      Dim season As New PayrollSeason(mSysArgs, mDbTransaction)
      Dim methResult As IMethodResult = season.OpenRecord(value)
      If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(methResult.ErrorMessage)
      End If
      Dim originalDeletedDate As DateTime = season.DeletedDate.AddMinutes(-1)
      ' Clearing the date through the property also resets that instance's RecordIsDeleted before
      ' the normal validated save.
      season.DeletedDate = Constants.EmptyDateValue
      methResult = season.SaveRecord()
      If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(methResult.ErrorMessage)
      End If
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  ''' <summary>
  ''' This table has no child records, so reactivation stops at the parent row.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
  End Sub
#End Region

#Region " Lists"
  Public Function PayrollSeasons() As IQueryable(Of PayrollSeason)
    Return PayrollSeasons(New FilterArguments())
  End Function

  ''' <summary>
  ''' Each row becomes its own PayrollSeason sharing this instance's arguments and transaction,
  ''' loaded through OpenRecordByDataRow. Any filtering depends on what CreateCommand does with
  ''' filterArgs, since whereSql is passed empty.
  ''' </summary>
  Private Function PayrollSeasons(ByVal filterArgs As IFilterArguments) As IQueryable(Of PayrollSeason)
    Dim list As New List(Of PayrollSeason)
    Dim table As DataTable
    Dim season As PayrollSeason
    Dim selectSql As String = "SELECT  PayrollSeasonId, PayrollSeasonCode, PayrollSeasonStartDate, PayrollSeasonEndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PayrollSeason]"
    Dim whereSql As String = String.Empty
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
      table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In table.Rows
      season = New PayrollSeason(mSysArgs, mDbTransaction)
      season.OpenRecordByDataRow(row)
      list.Add(season)
    Next
    Return list.ToArray().AsQueryable()
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim selectSql, orderBySql, groupBySql, whereSql As String
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        ' Only the empty optional argument is supported. Any other value throws SystemException
        ' before any SQL is built.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            selectSql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            groupBySql = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's criteria, including the deleted-date parameter
        ' that the FilterArguments constructor adds.
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
  End Function

  ''' <summary>
  ''' Returns two columns aliased ID and Code, ordered by code, for binding to combo boxes through
  ''' ValueMember and DisplayMember.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim selectSql, orderBySql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        selectSql = "SELECT  [dbo].[PayrollSeason].PayrollSeasonId As [ID], [dbo].[PayrollSeason].PayrollSeasonCode AS [Code] FROM [dbo].[PayrollSeason]"
        orderBySql = " ORDER BY [dbo].[PayrollSeason].PayrollSeasonCode ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function

  ''' <summary>
  ''' The code column name is passed through GetMappedFieldNames before the in-table uniqueness
  ''' test, so it matches however datTable names the column.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim uniqueFields() As String = New String() {DISPLAY_FIELDNAME}
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced with a new FilterArguments, so the constructor's default
  ''' deleted-date parameter still applies.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments()
    Dim selectSql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSql = "SELECT [dbo].[PayrollSeason].PayrollSeasonId AS [ID], [dbo].[PayrollSeason].PayrollSeasonCode AS [Code], [dbo].[PayrollSeason].PayrollSeasonStartDate AS [Start Date], [dbo].[PayrollSeason].PayrollSeasonEndDate AS [End Date], [dbo].[PayrollSeason].DeletedDate AS [Deleted Date], [dbo].[PayrollSeason].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PayrollSeason] "
        groupBySql = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        ' There are no named local fetches for this class, so every fetchName throws for
        ' non-remote clients.
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        ' No local generic operations exist here. Every methodName returns False with errmsg
        ' naming the method and class.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Wcf
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        ' As with the string overload, every local fetchName returns False with an explanatory
        ' errMsg.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, unlike PayrollSeasons, which passes a new FilterArguments.
  ''' </summary>
  Public Function ListAsPayrollSeasons() As List(Of PayrollSeason)
    Return ListAsPayrollSeasons(Nothing)
  End Function

  Private Function ListAsPayrollSeasons(ByVal filterArgs As IFilterArguments) As List(Of PayrollSeason)
    Dim list As New List(Of PayrollSeason)
    Dim table As DataTable
    Dim season As PayrollSeason
    Dim selectSql As String = "SELECT  PayrollSeasonId, PayrollSeasonCode, PayrollSeasonStartDate, PayrollSeasonEndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PayrollSeason]"
    Dim whereSql As String = String.Empty
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
      table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In table.Rows
      season = New PayrollSeason(mSysArgs, mDbTransaction)
      season.OpenRecordByDataRow(row)
      list.Add(season)
    Next
    Return list
  End Function

  ''' <summary>
  ''' Returns seasons whose DeletedDate is on or after value. The four ByDeletedDate helpers below
  ''' build the same "&gt;=" filter for their own output shape.
  ''' </summary>
  Public Function PayrollSeasonsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PayrollSeason)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PayrollSeasons(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPayrollSeasonsByDeletedDate(ByVal value As DateTime) As List(Of PayrollSeason)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPayrollSeasons(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
#End Region

  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  PayrollSeasonId, PayrollSeasonCode, PayrollSeasonStartDate, PayrollSeasonEndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PayrollSeason]"
  End Function

  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      RecordData = Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' Creates the row first if none exists, so a freshly constructed object can be filled
      ' straight from a dictionary.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      ' The new flag and OldId are derived from the incoming key, so a dictionary with
      ' PayrollSeasonId 0 saves as an insert and any other id saves as an update of that id.
      mbIsNew = (CInt(mDataRow("PayrollSeasonId")) = 0)
      ' 19/04/2010 SalesContractNo Issue
      ' Only set recordisDeleted if there is a DeletedDate otherwise if this value was left as True it doesn't get reset.
      ' The problem occured when a salescontract was deactivated and a new one created within the same class instannce.
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Column defaults here are what AddNew and InitDataRow start from: 0 for the key, "" for the
  ''' code, EmptyDateValue for the three editable dates, and none for CreatedDateTime or the stamp.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim col As DataColumn
      col = New DataColumn("PayrollSeasonId", GetType(System.Int32))
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn("PayrollSeasonCode", GetType(System.String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn("PayrollSeasonStartDate", GetType(System.DateTime))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn("PayrollSeasonEndDate", GetType(System.DateTime))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn("DeletedDate", GetType(System.DateTime))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
      .Columns.Add(col)

      col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
    End With
  End Sub

#Region "Shared Methods"
  ''' <summary>
  ''' Looks for a season that strictly contains the current local time (start before now, end after
  ''' now), through the default FilterArguments. It throws ApplicationException with the open error
  ''' when none is found.
  ''' </summary>
  Public Shared Function GetCurrentPayrollSeasonCode(ByVal sysArgs As ISystemArguments, ByVal trans As DbTransaction) As String
    Dim PayrollSeason As New PayrollSeason(sysArgs, trans)
    Dim filterArgs As New FilterArguments
    filterArgs.PayrollSeasonStartDate("<") = Now()
    filterArgs.PayrollSeasonEndDate(">") = Now()
    Dim methResult As IMethodResult = PayrollSeason.OpenRecordByFilterArguments(filterArgs)
    If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException("Unable to find current Payroll Season: " & methResult.ErrorMessage)
    End If
    methResult = Nothing
    Return PayrollSeason.PayrollSeasonCode
  End Function

  ''' <summary>
  ''' Uses the same search as GetCurrentPayrollSeasonCode but never throws. Any failure, including a
  ''' failed open or an exception inside it, returns -1.
  ''' </summary>
  Public Shared Function GetCurrentPayrollSeasonId(ByVal sysArgs As ISystemArguments, ByVal trans As DbTransaction) As Integer
    Try
      Dim PayrollSeason As New PayrollSeason(sysArgs, trans)
      Dim filterArgs As New FilterArguments
      filterArgs.PayrollSeasonStartDate("<") = Now()
      filterArgs.PayrollSeasonEndDate(">") = Now()
      Dim methResult As IMethodResult = PayrollSeason.OpenRecordByFilterArguments(filterArgs)
      If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New Exception()  'Dummy case
      End If
      Return PayrollSeason.ID

    Catch ex As Exception
      Return -1
    End Try
  End Function

#End Region

#Region " Filter Arguments"
  ''' <summary>
  ''' Each property adds one column criterion with the given operator (default "="). Getters return
  ''' the stored value or the default shown (0, "", DateTime.MinValue, Nothing) when none has been
  ''' set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(PayrollSeason.TABLE_NAME, "PayrollSeasonId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PayrollSeason.TABLE_NAME, "PayrollSeasonId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PayrollSeasonCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(PayrollSeason.TABLE_NAME, PayrollSeason.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(PayrollSeason.TABLE_NAME, PayrollSeason.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PayrollSeasonStartDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(PayrollSeason.TABLE_NAME, "PayrollSeasonStartDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(PayrollSeason.TABLE_NAME, "PayrollSeasonStartDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The RangeSet methods pass both ends to the base SetDateRange for the named column instead of
    ''' adding a single-operator criterion.
    ''' </summary>
    Public Sub PayrollSeasonStartDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PayrollSeason.TABLE_NAME, "PayrollSeasonStartDate", fromDate, toDate)
    End Sub

    Public Property PayrollSeasonEndDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(PayrollSeason.TABLE_NAME, "PayrollSeasonEndDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(PayrollSeason.TABLE_NAME, "PayrollSeasonEndDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub PayrollSeasonEndDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PayrollSeason.TABLE_NAME, "PayrollSeasonEndDate", fromDate, toDate)
    End Sub

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(PayrollSeason.TABLE_NAME, "DeletedDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(PayrollSeason.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PayrollSeason.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(PayrollSeason.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(PayrollSeason.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PayrollSeason.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(PayrollSeason.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        ' The stamp filter is a binary comparison and is used by IsTimeStampCurrent together with
        ' the id.
        SetFilter(PayrollSeason.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      MyBase.New()
      ' Every instance starts with the base default deleted-date parameter on DeletedDate, so all
      ' lists, counts and opens built here carry it unless the base ClearFilterParameters removes
      ' it.
      MyBase.AddDefaultDeletedDateParameter(PayrollSeason.TABLE_NAME, "DeletedDate")
    End Sub
  End Class
#End Region

#Region " Field Names"
  Public Class FieldNames
    ''' <summary>
    ''' Id and PayrollSeasonId both name the key column. Only PayrollSeasonId appears in ToArray.
    ''' </summary>
    Public Const Id As String = "PayrollSeasonId"
    Public Const PayrollSeasonId As String = "PayrollSeasonId"
    Public Const PayrollSeasonCode As String = "PayrollSeasonCode"
    Public Const PayrollSeasonStartDate As String = "PayrollSeasonStartDate"
    Public Const PayrollSeasonEndDate As String = "PayrollSeasonEndDate"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  PayrollSeasonId, PayrollSeasonCode, PayrollSeasonStartDate, PayrollSeasonEndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PayrollSeason]"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Lists the seven columns in mDataTableInit order. InitDataRow and GetFieldNames both depend
    ''' on this list covering every column.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {PayrollSeasonId, PayrollSeasonCode, PayrollSeasonStartDate, PayrollSeasonEndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class
#End Region

End Class
