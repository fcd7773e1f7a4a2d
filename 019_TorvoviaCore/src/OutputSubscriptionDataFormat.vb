' Maps one row of the [Core].[OutputSubscriptionDataFormat] table (integer Id, Code, Description,
' DeletedDate, CreatedDateTime, ConcurTimeStamp) onto a business object whose state lives in a
' single DataRow, mDataRow, built from the columns defined in mDataTableInit. Reads go through
' FilterArguments, which collects per-column conditions that the shared Data helpers turn into
' SQL. Saves run validation, then a database uniqueness and timestamp check, then an INSERT or
' UPDATE that returns the new Id and ConcurTimeStamp into the row. Most operations first switch on
' mSysArgs.ClientType and hand DALService and WCFService clients to mSysArgs.DalvaVanProvider,
' running local SQL otherwise. OldId and mbIsNew carry the key and insert-or-update choice between
' AddNew, RecordData, OpenRecord and SaveRecord.
Imports System.Text
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()> _
Partial Public Class OutputSubscriptionDataFormat
  Inherits Torvovia.Core.BaseBusinessClass
#Region "Class Constants"
  Public Const ClassNameToText As String = "Output Subscription Data Format"
  Public Const TABLE_NAME As String = "[Core].[OutputSubscriptionDataFormat]"
  Public Const DISPLAY_FIELDNAME As String = "OutputSubscriptionDataFormatDescription"
  ''' <summary>
  ''' The Id column keeps its own name while Code and Description get bracketed aliases with spaces,
  ''' so a grid bound to ListAsDataTable shows readable headings and the key stays addressable by
  ''' its column name.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT OutputSubscriptionDataFormatId, OutputSubscriptionDataFormatCode AS [Output Subscription Data Format Code], OutputSubscriptionDataFormatDescription AS [Output Subscription Data Format Description] FROM [Core].[OutputSubscriptionDataFormat]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OutputSubscriptionDataFormatDescription"
#End Region

  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Translates a property reached through reflection into the column it filters on; for example a
  ''' member named "OutputSubscriptionDataFormatDescription" matches the DISPLAY_FIELDNAME case and
  ''' returns the same text, while "ID" maps to "OutputSubscriptionDataFormatId". Any property not
  ''' listed makes the filter expression fail with NotSupportedException rather than silently
  ''' dropping the condition.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "OutputSubscriptionDataFormatId"
      Case "OutputSubscriptionDataFormatCode"
        Return "OutputSubscriptionDataFormatCode"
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

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

#Region " Properties "

  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' Built only from the Code, so ToString and anything showing UniqueDescription present the short
  ''' code, not the Description that DisplayMember points at.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New System.Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(OutputSubscriptionDataFormatCode)
      Return sb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "OutputSubscriptionDataFormatCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "OutputSubscriptionDataFormatId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "OutputSubscriptionDataFormatId"
    End Get
  End Property

  ' the field name (not label text) len(DISPLAY_FIELDNAME) > 0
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
  ''' A DBNull key reads as 0, which is the same value the rest of the class treats as "no record
  ''' yet" (OpenRecord, DeleteRecord and the RecordData setter all test for 0).
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("OutputSubscriptionDataFormatId")) Then
        Return 0
      Else
        Return mDataRow("OutputSubscriptionDataFormatId")
      End If
    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull both store DBNull; any other value is written as given and left to the
      ' Int32 column to convert.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("OutputSubscriptionDataFormatId") = DBNull.Value
      Else
        mDataRow("OutputSubscriptionDataFormatId") = value
      End If
    End Set
  End Property

  <DisplayName("Code")> _
  <StringLength(10)> _
  <Required(ErrorMessage:="Code is required")> _
  Public Property OutputSubscriptionDataFormatCode() As String
    Get
      Return CType(mDataRow("OutputSubscriptionDataFormatCode"), String)
    End Get
    Set(ByVal value As String)
      ' Trim here means values with surrounding spaces are stored trimmed, and an all-space or
      ' Nothing value is stored as an empty string, which ValidateRecord then rejects as missing.
      mDataRow("OutputSubscriptionDataFormatCode") = Trim(value)
    End Set
  End Property

  <DisplayName("Description")> _
  <StringLength(50)> _
  <Required(ErrorMessage:="Description is required")> _
  Public Property OutputSubscriptionDataFormatDescription() As String
    Get
      Return CType(mDataRow(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal value As String)
      ' Same trimming as the Code setter, so "   " becomes an empty string and fails the
      ' Description check in ValidateRecord.
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <DisplayName("Deleted Date")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      Return CType(mDataRow("DeletedDate"), Date)
    End Get
    Set(ByVal value As Date)
      ' Date.MinValue is folded into EmptyDateValue so that an unset Date from a caller counts as
      ' "not deleted".
      If value = Date.MinValue Then
        value = EmptyDateValue
      End If
      ' RecordIsDeleted is recalculated on every assignment, so setting any real date marks the
      ' object deleted and setting EmptyDateValue (as ReActivateRecord does) clears the mark.
      RecordIsDeleted = (value <> EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  <DisplayName("Created Date Time")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' CreatedDateTime has no default in mDataTableInit, so a row that was not created through
      ' AddNew or loaded from the database holds DBNull here; that case reads as Date.MinValue.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Date.MinValue
      Else
        Return CType(mDataRow("CreatedDateTime"), Date)
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp")> _
  <UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      ' Stored as given, including Nothing; the getter above turns DBNull back into Nothing for
      ' callers.
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

#Region "   Child Lists / References "
  ''' <summary>
  ''' Children list property
  ''' </summary>
  Public ReadOnly Property OutputSubscriptions() As List(Of OutputSubscription)
    Get
      ' A new OutputSubscription is created and queried on each read of this property, so repeated
      ' reads hit the data store again and never return a cached list.
      Dim child As New OutputSubscription(mSysArgs, mDbTransaction)
      Return child.ListAsOutputSubscriptionsByDataFormatId(ID, CreatedDateTime)
    End Get
  End Property

#End Region
#End Region

#Region " Methods "

  ''' <summary>
  ''' Initializes record in default state for creating new records. Unlike the New
  ''' Method, calling this method DOES NOT re-instaniate any child objects/collections.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub AddNew()
    ' Resets key tracking so the next SaveRecord takes the INSERT path: OldId 0 leaves no row for
    ' an UPDATE to target.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    ' A fresh row picks up the column defaults from mDataTableInit, then CreatedDateTime and
    ' DeletedDate are set explicitly because CreatedDateTime has no default.
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = EmptyDateValue
  End Sub

  ''' <summary>
  ''' "Clones" an existing record, ready to save a a new record.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub Clone()
    ' Keeps every other column of the current row, including ConcurTimeStamp, and only zeroes the
    ' key; the INSERT path then sends the timestamp parameter as output only, so the copied stamp
    ' is replaced by the one the database returns.
    mbIsNew = True
    OldId = 0
    mDataRow("OutputSubscriptionDataFormatId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    ' A DBNull key returns False without a query; Nothing is not DBNull and converts to 0 when
    ' assigned to the Integer Id filter.
    If IsDBNull(Value) Then
      Return False
    Else
      Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = Value
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A throw-away instance supplies an empty row with this class's column layout, which the base
    ' InitDataRow uses together with FieldNames.ToArray to shape the caller's row.
    Dim tempDataRow = New OutputSubscriptionDataFormat(mSysArgs, mDbTransaction).mDataTable.NewRow()
    MyBase.InitDataRow(dataRow, tempDataRow, FieldNames.ToArray())
  End Sub

  ''' <summary>
  ''' Gets Id of OutputSubscriptionDataFormatCode
  ''' </summary>
  ''' <remarks></remarks>
  Public Function GetIdByCode(value As String) As Int32
    Return MyBase.GetIdByCode(Of Int32)(value)
  End Function

  ''' <summary>
  ''' Returns an array of the public string property values as supplied in the FieldNames collection.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As Interfaces.IMethodResult
    ' CInt means a non-numeric value raises a conversion error before any lookup, while 0 or
    ' Nothing returns NotFound without touching the database.
    If CInt(value) = 0 Then
      Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ID = value
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Open an OutputSubscriptionDataFormat record searching by the alternate key
  ''' </summary>
  ''' <returns>methodResult</returns>
  Public Function OpenRecordByOutputSubscriptionDataFormatCode(ByVal dataFormatCode As String) As Interfaces.IMethodResult

    ' Code is the alternate key checked for uniqueness in ValidateRecordUsingDatabase, so this
    ' lookup is expected to match at most one row.
    Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .OutputSubscriptionDataFormatCode = dataFormatCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)

  End Function

  Public Function RecordExistsForOutputSubscriptionDataFormatCode(ByVal dataFormatCode As String) As Boolean

    Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .OutputSubscriptionDataFormatCode = dataFormatCode
    End With
    Return RecordExists(filterArgs)

  End Function


  Public Overrides Function SaveRecord() As Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Returns OK, Conflict, a validation result or a failure; ReOpenRequired is set to True only
  ''' when the UPDATE matched no row, telling the caller its copy is stale and must be reopened
  ''' before another save.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Interfaces.IMethodResult
    Dim methodResult As Interfaces.IMethodResult = New MethodResult
    ' The action is fixed from mbIsNew before saving, because mbIsNew is cleared once an insert
    ' succeeds and the broadcast and audit must still report Create.
    Dim action As Interfaces.IObjectEvents.zalbeRexAction
    If mbIsNew Then
      action = Interfaces.IObjectEvents.zalbeRexAction.Create
    Else
      action = Interfaces.IObjectEvents.zalbeRexAction.Update
    End If

    Dim errors As List(Of Interfaces.IValidateRecordResult)

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' If a DAL service is used then enclose the code
    ' generated further down the page within the Using DL IsNot Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService

        Dim methodResult2 = New MethodResult
        ' The provider does the whole save remotely, so ValidateRecord, the uniqueness test and
        ' the HasChanges check below are not run in this branch and ReOpenRequired is left
        ' untouched.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then

          ' broadcast that this item has been created or updated
          If broadCastEvents Then Broadcast(action, ID)

          methodResult2.Result = Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          methodResult2.Result = Interfaces.IMethodResult.MethodResultStatus.Failed
        End If
        Return methodResult2

      Case Else
        ' Cleared up front so a value left over from an earlier conflicting save does not survive
        ' a later successful one.
        ReOpenRequired = False

        ' test business rules
        errors = ValidateRecord()

        ' are we still ok to save? next test that db integeity constraints won't fail
        ValidateRecordUsingDatabase(errors)

        ' Business-rule errors and database errors (duplicate Code, stale timestamp) are gathered
        ' into one list, so the caller sees every problem from a single save attempt.
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        Else

          ' proceed to save new version of this record
          If Not HasChanges Then
            ' no changes - nothing to save
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.OK)

          Else

            Try

              Dim MyDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

              ' Zero affected rows means the UPDATE's WHERE on Id and ConcurTimeStamp matched
              ' nothing, for example when another session saved the same row after it was opened
              ' and changed its stamp; the row is not written and Conflict is returned.
              If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Conflict)
              End If

              ' Only inserts need the key read back, from the ReturnId output set by
              ' SCOPE_IDENTITY in CreateInsertDbCommand; for an update ReturnId just echoes
              ' @WhereId.
              If mbIsNew Then mDataRow("OutputSubscriptionDataFormatId") = CType(mDb.GetParameterValue(MyDbCommand, "ReturnId"), Int32)

              ' The literal's length is never zero, so the new stamp is copied back on every
              ' successful save; without it the next UPDATE would send the old stamp and be
              ' reported as a conflict.
              If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")

              ' create an audit trail
              SaveRecordAudit(action)

              ' The audit call above runs while the row still carries its pending changes;
              ' AcceptChanges then marks the row unchanged in DataRow terms.
              mDataRow.AcceptChanges()

              ' broadcast that this item has been created or updated
              If broadCastEvents Then Broadcast(action, ID)

              ' OldId now equals the stored key, so the next save of this object updates the row
              ' just written, using OldId as @WhereId.
              OldId = ID
              ' not an new Output Subscription Data Format anymore
              mbIsNew = False
              methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.OK

            Catch ex As Exception
              ' Any exception from building or running the command, reading outputs, auditing or
              ' broadcasting ends here; steps already completed, such as the database write, are
              ' not undone by this method.
              methodResult = New MethodResult("Error Saving Output Subscription Data Format", ex)
            End Try

            Return methodResult
          End If
        End If

    End Select

  End Function

  Public Overrides Function SaveCheckedListData(ByVal datObject As Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Interfaces.IMethodResult
    ' This class has no checked-list relationships to maintain, so every call throws rather than
    ' returning a result.
    Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName)
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' Returns a database command object either as an insert or update according to if this is a new record
  ''' </summary>
  ''' <param name="MyDb"></param>
  ''' <param name="bIsInsert"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

    Dim MyDbCommand As DbCommand = Nothing
    Dim sql As New StringBuilder

    ' The choice follows mbIsNew, not the bIsInsert argument, while the parameter step below
    ' follows bIsInsert; SaveRecord passes mbIsNew for both, so they agree on that path.
    If mbIsNew Then
      '''''''''''''''''''''''''''''''''''''''''''''''''''
      ' Create insert stored proc if record is a new record
      '''''''''''''''''''''''''''''''''''''''''''''''''''
      MyDbCommand = CreateInsertDbCommand(MyDb)
    Else
      '''''''''''''''''''''''''''''''''''''''''''''''''''
      ' Create update stored proc if record is existing
      '''''''''''''''''''''''''''''''''''''''''''''''''''
      MyDbCommand = CreateUpdateDbCommand(MyDb)
    End If

    ' Parameters are added after the SQL text is fixed, and both statements reference the same
    ' names: the three column values, @ConcurTimeStamp and @ReturnId.
    SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

    Return MyDbCommand

  End Function
  ''' <summary>
  ''' Creates the insert command object
  ''' </summary>
  ''' <param name="MyDb"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
    Dim sql As New StringBuilder
    sql.Append("INSERT INTO [Core].[OutputSubscriptionDataFormat](")
    sql.Append("OutputSubscriptionDataFormatCode")
    sql.Append(", OutputSubscriptionDataFormatDescription")

    sql.Append(", DeletedDate")
    sql.Append(") VALUES(")
    sql.Append(" @OutputSubscriptionDataFormatCode")
    sql.Append(", @OutputSubscriptionDataFormatDescription")
    sql.Append(", @DeletedDate")
    ' return the ConcurTimeStamp so that the caller can update the current object with it
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[OutputSubscriptionDataFormat] WHERE OutputSubscriptionDataFormatId= SCOPE_IDENTITY()")

    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
    sql = Nothing
    Return MyDbCommand
  End Function
  ''' <summary>
  ''' Creates the update command object
  ''' </summary>
  ''' <param name="MyDb"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
    Dim sql As New StringBuilder
    sql.Append("UPDATE [Core].[OutputSubscriptionDataFormat] SET ")
    ' The SET list comes from SaveRecordUpdateSQLGet, which is not built in this method; its
    ' parameter names must match those added in SaveRecordDbCommandCreateAddParameters.
    sql.Append(SaveRecordUpdateSQLGet())
    ' Matching on both key and timestamp makes the UPDATE optimistic: it only writes when the row
    ' still has the stamp this object loaded.
    sql.Append(" WHERE OutputSubscriptionDataFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' return the ConcurTimeStamp so that the caller can update the current object with it
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[OutputSubscriptionDataFormat] WHERE OutputSubscriptionDataFormatId=@WhereId")

    ' update the existing Output Subscription Data Format record
    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
    ' OldId, not ID, identifies the row to update, so the target is the key the record was opened
    ' or last saved with.
    MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
    sql = Nothing
    Return MyDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
    MyDb.AddInParameter(MyDbCommand, "OutputSubscriptionDataFormatCode", DbType.String, OutputSubscriptionDataFormatCode)
    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, OutputSubscriptionDataFormatDescription)
    ' DeletedDate is sent for both insert and update, so saving an object whose DeletedDate was
    ' changed also soft-deletes or reactivates it.
    MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

    ' Added directly on the SqlCommand because it needs SqlDbType.Binary with a fixed size, so
    ' this method requires the command to be a SqlClient command; any other provider fails the
    ' cast.
    Dim concurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert there is no stamp to compare yet, so the parameter only carries the database's
      ' new value out.
      concurTimeStampParameter.Direction = ParameterDirection.Output
    Else '/* SQL Injection Safe */
      ' On update the same parameter feeds the WHERE comparison with the loaded stamp and then
      ' receives the new stamp from the trailing SELECT.
      concurTimeStampParameter.Direction = ParameterDirection.InputOutput
      concurTimeStampParameter.Value = ConcurTimeStamp
    End If
    ' Size 4 matches the Int32 key; SaveRecord reads it back only for inserts.
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Validates the record based on business rules.
  ''' </summary>
  ''' <returns>A list of validation errors.</returns>
  ''' <remarks>Override in a partial class instance to customise validation.</remarks>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
    ' Checks only that Code and Description are non-empty; the StringLength limits of 10 and 50
    ' sit on the properties as attributes and are not tested in this method.
    Dim errors As New List(Of Interfaces.IValidateRecordResult)
    If String.IsNullOrEmpty(OutputSubscriptionDataFormatCode) Then
      errors.Add(New ValidateRecordResult("OutputSubscriptionDataFormatCode", "Code must be specified."))
    End If
    If String.IsNullOrEmpty(OutputSubscriptionDataFormatDescription) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' Tests if the current record causes a unique index violation.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Interfaces.IValidateRecordResult))
    ' Called from SaveRecord after ValidateRecord; it appends to the same list instead of
    ' returning a new one, so all errors reach the caller together.
    Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      ' test for uniqueness of Code
      .OutputSubscriptionDataFormatCode = OutputSubscriptionDataFormatCode
      ' Excludes the current row so re-saving a record does not collide with itself; for example
      ' saving Id 5 with Code "A1" only counts other rows with Code "A1". A new record has ID 0,
      ' so every existing row with the same Code counts.
      .Id("<>") = ID
    End With
    ' The message warns about deleted records because a soft-deleted row still keeps its Code in
    ' the table and blocks reuse of that Code.
    If RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult("OutputSubscriptionDataFormatCode", "A record with this Code already exists.  " & _
                                                  "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' Checked here as well as in the UPDATE's WHERE clause, so a stale copy is reported as a
    ' validation error before any write is attempted.
    If Not (IsTimeStampCurrent()) Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Is this object's time stamp current?
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is never empty, so this early return does not happen and the check always goes
    ' to the database.
    If "ConcurTimeStamp".Length = 0 Then Return True

    Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      ' Uses OldId, the key the record was loaded with, together with the loaded stamp; the base
      ' overload decides whether a row with both values still exists.
      .Id = OldId
      .ConcurTimeStamp = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Interfaces.IMethodResult
    Dim action As Interfaces.IObjectEvents.zalbeRexAction = Interfaces.IObjectEvents.zalbeRexAction.Delete

    ' Equals(0) compares with a boxed Integer 0, so a key passed as another numeric type, such as
    ' Long 0, does not match and goes on to the lookup.
    If value.Equals(0) Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.NotFound, _
                       "Unable to delete " & ClassNameAsWords & " & record where OutputSubscriptionDataFormatId has not been specified.")

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' If a DAL service is used then enclose the code
    ' generated further down the page within the Using DL IsNot Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService

        Dim methodResult As Interfaces.IMethodResult = New MethodResult
        ' The remote provider receives EnforceDelete and ignoreWarnings and does the whole delete,
        ' including its own checks.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
          ' broadcast that this item has been deleted
          If broadCastEvents Then Broadcast(action, value)
          methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.Failed
        End If
        Return methodResult

      Case Else
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Local DB code
        '''''''''''''''''''''''''''''''''''''''''''''''''''

        Try
          Dim methodResult As Interfaces.IMethodResult

          ' open the record to be deleted as we'll need the deleted Date
          methodResult = OpenRecord(value)

          ' has the record already been deleted
          If methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) _
              And Not EnforceDelete Then
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.OK)
          End If

          If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then Return methodResult

          ' Check if ok to delete - return if not ok but specify ignoreWarnings to do force the delete
          methodResult = DeleteRecordOK(value, True)
          If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then Return methodResult

          ' delete the children of the parent
          methodResult = DeleteChildren(CType(value, Int32), broadCastEvents, ignoreWarnings)
          If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then Return methodResult

          ' create a filter to limit the record delete to
          Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments

          ' delete the record
          With filterArgs
            .ClearFilterParameters()
            .Id = value
          End With
          ' The row removed is the one matching the Id filter; what CreateDeleteDbCommand issues
          ' for a table with UsesDeletedDate set is decided in that base method.
          Using MyDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
          End Using
          ' Set after the command ran so the in-memory flag matches the database before the audit
          ' and broadcast.
          RecordIsDeleted = True

          ' create an audit trail
          DeleteRecordAudit()

          ' broadcast this item has been deleted
          If broadCastEvents Then Broadcast(action, value)

          Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
          ' Check if innermost error is foreign key constraint and therfore prevents deletion
          If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Output Subscription Data Format' Record: " & ex.Message, ex)
          End If
        End Try

    End Select

  End Function

  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Interfaces.IMethodResult

    ' Starts as NotFound so any path that returns it early, such as an error message being set,
    ' reports a non-OK status.
    Dim methodResult As New MethodResult(Interfaces.IMethodResult.MethodResultStatus.NotFound)

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' If a DAL service is used then enclose the code
    ' generated further down the page within the Using DL IsNot Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.NotFound
        End If
        Return methodResult

      Case Else
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Local DB code
        '''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim assignedCount As Integer = 0
        Dim childName As String = ClassNameAsWords
        Dim OutputSubscriptionItem = New OutputSubscription(mSysArgs, mDbTransaction)

        ' Counts OutputSubscription rows using this data format as of the current time; any count
        ' above zero is a blocking error. For example, 3 assigned subscriptions give "is currently
        ' assigned to 3 ... record(s), cannot delete".
        assignedCount = OutputSubscriptionItem.RecordCountByDataFormatId(value, Date.Now)
        If assignedCount > 0 Then
          ' exists as a constraint in the database so return as an error
          methodResult.ErrorMessage &= childName + " is currently assigned to " + CStr(assignedCount) + _
                              " " + OutputSubscriptionItem.ClassNameAsWords + " record(s), cannot delete" & vbNewLine
        End If

        ' if any errors then return else allow delete
        If Len(methodResult.ErrorMessage) > 0 Then
          Return methodResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.OK)
        ElseIf Len(methodResult.WarningMessage) > 0 Then
          Return methodResult
        Else
          methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.OK
          Return methodResult
        End If
    End Select

  End Function
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Interfaces.IMethodResult
    ' A separate instance built from mSysArgs alone is passed to the base, so it does not take
    ' part in this object's transaction.
    Return DeleteRecordsByIds(New OutputSubscriptionDataFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  Public Overrides Function DeleteAllRecords() As Interfaces.IMethodResult

    ' A new FilterArguments is used without ClearFilterParameters, so only whatever defaults its
    ' constructor adds limit which rows the base delete removes.
    Dim filterArgs As New OutputSubscriptionDataFormat.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function

  ''' <summary>
  ''' No child records are deleted here; rows that refer to this format are handled by
  ''' DeleteRecordOK refusing the delete, so this always reports OK.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Interfaces.IMethodResult

    Try
      Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.OK)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Output Subscription Data Format", ex)
    End Try
  End Function

  ''' <summary>
  ''' Throws ApplicationException on any failure to open or save instead of returning a result, so
  ''' callers must catch to handle a missing or unsavable record.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)

    ' just exit if we have not got a deleted date column
    If "DeletedDate".Length = 0 Then Return

    ' open & save the record so that it's delete date is updated
    Dim OutputSubscriptionDataFormatItem As New OutputSubscriptionDataFormat(mSysArgs, mDbTransaction)
    Dim methodResult = OutputSubscriptionDataFormatItem.OpenRecord(value)
    If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
      Throw New ApplicationException(methodResult.ErrorMessage)
    End If

    ' Setting EmptyDateValue through the property also clears RecordIsDeleted, and the following
    ' save writes the cleared DeletedDate through the normal UPDATE with timestamp check.
    OutputSubscriptionDataFormatItem.DeletedDate = Interfaces.Constants.EmptyDateValue
    ' The one-argument SaveRecord overload is used, which goes through the base implementation
    ' rather than choosing broadcast behaviour here.
    methodResult = OutputSubscriptionDataFormatItem.SaveRecord()
    If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
      Throw New ApplicationException(methodResult.ErrorMessage)
    End If

    ' now re-activate all child records as they are also deleted
    ReActivateChildRecords(value)

  End Sub

  Public Function OutputSubscriptionDataFormats() As IQueryable(Of OutputSubscriptionDataFormat)
    Return OutputSubscriptionDataFormats(New FilterArguments)
  End Function

  ''' <summary>
  ''' Every row is loaded into its own object, then the array is wrapped with AsQueryable, so
  ''' further LINQ operators run in memory over the loaded objects and are not turned into SQL.
  ''' </summary>
  Private Function OutputSubscriptionDataFormats(ByVal filterArgs As Interfaces.IFilterArguments) As IQueryable(Of OutputSubscriptionDataFormat)

    Dim OutputSubscriptionDataFormatList As New List(Of OutputSubscriptionDataFormat)

    ' Selects the same six columns, in the same order, as GetOpenRecordSelect and
    ' FieldNames.ToArray, so OpenRecordByDataRow receives a row shaped like one opened directly.
    Dim sqlSELECT = "SELECT " &
                    " OutputSubscriptionDataFormatId" &
                    ", OutputSubscriptionDataFormatCode" &
                    ", OutputSubscriptionDataFormatDescription" &
                    ", DeletedDate" &
                    ", CreatedDateTime" &
                    ", ConcurTimeStamp" &
                    " FROM [Core].[OutputSubscriptionDataFormat]"
    Dim sqlORDERBY = ""
    Dim datTable As DataTable
    Dim cOutputSubscriptionDataFormat As OutputSubscriptionDataFormat

    Try
      ' No ORDER BY is sent, so the list order is whatever order the database returns.
      Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDERBY)
        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
      End Using
      For Each datRow As DataRow In datTable.Rows
        cOutputSubscriptionDataFormat = New OutputSubscriptionDataFormat(mSysArgs, mDbTransaction)
        cOutputSubscriptionDataFormat.OpenRecordByDataRow(datRow)
        OutputSubscriptionDataFormatList.Add(cOutputSubscriptionDataFormat)
      Next
      Return OutputSubscriptionDataFormatList.ToArray.AsQueryable

    Catch ex As Exception
      Throw ex
    End Try

  End Function

#Region "   List As DataTable "

  ''' <summary>
  ''' Return the list as a datatable - can be overidden to provide specific ordering/filtering.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New OutputSubscriptionDataFormat.FilterArguments)
  End Function

  ''' <summary>
  ''' Return the list as a datatable - can be overidden to provide specific ordering/filtering.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable

    Dim sqlSELECT As String
    Dim sqlORDERBY As String
    Dim sqlWHERE As String
    Dim sqlGROUPBY As String

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService
        ' Remote clients get the provider's table; the local branch below only supports an empty
        ' OptionalStringArgument.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Local DB code
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sqlSELECT = LIST_SQL
            sqlGROUPBY = ""
            sqlORDERBY = LIST_SQL_ORDER_BY
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The filter's conditions become the WHERE text, which is then combined with LIST_SQL and
        ' LIST_SQL_ORDER_BY, so results are sorted by Description.
        sqlWHERE = Data.CreateWhereFromArrayList(filterArgs)

        Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlWHERE, sqlORDERBY, sqlGROUPBY)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

    End Select

  End Function

  ''' <summary>
  ''' Generates from the standard SELECT sql, information for the columns used by a combo box.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New OutputSubscriptionDataFormat.FilterArguments)
  End Function

  ''' <summary>
  ''' Generates from the standard SELECT sql, information for the columns used by a combo box
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
    Dim sqlSELECT As String = ""
    Dim sqlGROUPBY As String
    Dim sqlWHERE As String
    Dim sqlORDERBY As String

    ' Unlike ListAsDataTable, this method does not branch on ClientType; it builds the SQL and
    ' passes it to the base FetchListForComboControl overload.
    Select Case filterArgs.OptionalStringArgument
      Case ""

        sqlGROUPBY = ""
        sqlORDERBY = ""

        ' The columns are aliased ID, Code and Description, so combo controls bind to those names,
        ' while ValueMember and DisplayMember name the underlying table columns.
        sqlSELECT = "SELECT  " _
                    & "[Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatId As [ID]" _
                    & ", [Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatCode AS [Code]" _
                    & ", [Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatDescription AS [Description]" _
                    & " FROM [Core].[OutputSubscriptionDataFormat]"
        sqlORDERBY = " ORDER BY ." & "[Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatCode ASC" _
                            & ", ." & "[Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatDescription ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWHERE = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sqlSELECT, sqlWHERE, sqlORDERBY, sqlGROUPBY)

  End Function

  ''' <summary>
  ''' Character-by-character test to see if the OutputSubscriptionDataFormatCode value in the last row is unique
  ''' </summary>
  ''' <param name="datTable"></param>
  ''' <param name="row"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    ' Only Code has to be unique, matching the uniqueness rule in ValidateRecordUsingDatabase;
    ' GetMappedFieldNames turns it into the column name used in the supplied table before the row
    ' is compared.
    Dim uniqueFieldNames As String() = {"OutputSubscriptionDataFormatCode"}
    uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
  End Function

  ''' <summary>
  ''' Generates the list data according to the supplied filter arguments.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns>Object that will "populate" target data control</returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchList(filterArgs As Interfaces.IFilterArguments) As Object
    ' An empty ORDER BY leaves the ordering to the base FetchList or the database.
    Dim orderBySQL As String = ""
    Return FetchList(filterArgs, orderBySQL)
  End Function

  ''' <summary>
  ''' Generates the list data according to the supplied filter arguments.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns>Object that will "populate" target data control</returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchList(filterArgs As Interfaces.IFilterArguments, orderBySQL As String) As Object
    ' A missing filter is replaced with a fresh one, so callers may pass Nothing and still get the
    ' default parameters from the FilterArguments constructor.
    If filterArgs Is Nothing Then filterArgs = New OutputSubscriptionDataFormat.FilterArguments

    Dim sqlWHERE As String
    Dim sqlSELECT As String
    Dim sqlGROUPBY As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Includes DeletedDate and ConcurTimeStamp, which the combo list leaves out, so list views
        ' can show deletion state and carry the stamp needed for a later save.
        sqlSELECT = "SELECT [Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatId AS [ID]" _
                    & ", [Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatCode AS [Code]" _
                    & ", [Core].[OutputSubscriptionDataFormat].OutputSubscriptionDataFormatDescription AS [Description]" _
                    & ", [Core].[OutputSubscriptionDataFormat].DeletedDate AS [Deleted Date]" _
                    & ", [Core].[OutputSubscriptionDataFormat].ConcurTimeStamp AS [Concur Time Stamp]" _
                    & " FROM [Core].[OutputSubscriptionDataFormat] "
        sqlGROUPBY = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWHERE = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sqlSELECT, sqlWHERE, orderBySQL, sqlGROUPBY)

  End Function

  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Interfaces.IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Local DB code
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case fetchName
          ' No fetch names are defined for the local database, so any name throws; only remote
          ' clients can serve named datasets through the provider.
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Local DB code
        '''''''''''''''''''''''''''''''''''''''''''''''''''

        Select Case methodName

          ' No operations are defined locally, so any methodName returns False with errmsg
          ' describing the unsupported name.
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case Interfaces.ISystemArguments.ClientTypeIndex.DALService, _
           Interfaces.ISystemArguments.ClientTypeIndex.WCFService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

      Case Else
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Local DB code
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case fetchName

          ' Same as the string overload: locally every fetchName fails with False and a message in
          ' errmsg.
          Case Else
            errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

  End Function
#End Region

  Public Function ListAsOutputSubscriptionDataFormats() As List(Of OutputSubscriptionDataFormat)
    ' Passes Nothing as the filter, so Data.CreateCommand receives no filter arguments and no
    ' default deleted-date condition from a FilterArguments instance.
    Return ListAsOutputSubscriptionDataFormats(Nothing)
  End Function

  ''' <summary>
  ''' Same query and loading steps as OutputSubscriptionDataFormats, but it returns the List itself,
  ''' so callers can add to or remove from the result.
  ''' </summary>
  Private Function ListAsOutputSubscriptionDataFormats(ByVal filterArgs As Interfaces.IFilterArguments) As List(Of OutputSubscriptionDataFormat)

    Dim OutputSubscriptionDataFormatList As New List(Of OutputSubscriptionDataFormat)

    Dim sqlSELECT = "SELECT " &
                    " OutputSubscriptionDataFormatId" &
                    ", OutputSubscriptionDataFormatCode" &
                    ", OutputSubscriptionDataFormatDescription" &
                    ", DeletedDate" &
                    ", CreatedDateTime" &
                    ", ConcurTimeStamp" &
                    " FROM [Core].[OutputSubscriptionDataFormat]"
    Dim sqlORDERBY = ""
    Dim datTable As DataTable
    Dim cOutputSubscriptionDataFormat As OutputSubscriptionDataFormat

    Try
      Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDERBY)
        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
      End Using
      For Each datRow As DataRow In datTable.Rows
        cOutputSubscriptionDataFormat = New OutputSubscriptionDataFormat(mSysArgs, mDbTransaction)
        cOutputSubscriptionDataFormat.OpenRecordByDataRow(datRow)
        OutputSubscriptionDataFormatList.Add(cOutputSubscriptionDataFormat)
      Next
      Return OutputSubscriptionDataFormatList

    Catch ex As Exception
      Throw ex
    End Try

  End Function

#Region "   List By Columns"
  ''' <summary>
  ''' Filters on DeletedDate greater than or equal to the given value, with no ClearFilterParameters
  ''' call; DeleteRecord counts a DeletedDate before the server date as deleted, so passing the
  ''' current date selects rows that were not deleted before then.
  ''' </summary>
  Public Function OutputSubscriptionDataFormatsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of OutputSubscriptionDataFormat)
    Dim filters As New OutputSubscriptionDataFormat.FilterArguments
    With filters
      .DeletedDate(">=") = Value
    End With
    Return OutputSubscriptionDataFormats(filters)
  End Function
  ''' <summary>
  ''' Same DeletedDate condition as above, returned as a DataTable through ListAsDataTable, so the
  ''' remote-client branch and the LIST_SQL ordering apply.
  ''' </summary>
  Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
    Dim filters As New OutputSubscriptionDataFormat.FilterArguments
    With filters
      .DeletedDate(">=") = value
    End With
    Return ListAsDataTable(filters)
  End Function
  ''' <summary>
  ''' Same DeletedDate condition, returned as a modifiable List of loaded objects.
  ''' </summary>
  Public Function ListAsOutputSubscriptionDataFormatsByDeletedDate(value As DateTime) As List(Of OutputSubscriptionDataFormat)
    Dim filters As New OutputSubscriptionDataFormat.FilterArguments
    With filters
      .DeletedDate(">=") = value
    End With
    Return ListAsOutputSubscriptionDataFormats(filters)
  End Function
  ''' <summary>
  ''' Same DeletedDate condition applied to the combo list query.
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
    Dim filters As New OutputSubscriptionDataFormat.FilterArguments
    With filters
      .DeletedDate(">=") = value
    End With
    Return FetchListForComboControl(filters)
  End Function
  ''' <summary>
  ''' Counts rather than loads the rows matching the DeletedDate condition.
  ''' </summary>
  Public Function RecordCountByDeletedDate(value As DateTime) As Integer
    Dim filters As New OutputSubscriptionDataFormat.FilterArguments
    With filters
      .DeletedDate(">=") = value
    End With
    Return RecordCount(filters)
  End Function
#End Region

#End Region

#Region " Constructor "

  ''' <summary>
  ''' Sets up nothing: no system arguments, transaction or class settings, so an object built this
  ''' way cannot reach the database through the code in this class until it is otherwise
  ''' initialised.
  ''' </summary>
  Public Sub New()
    ' this logic exist simply so the code analyser does not insist the class has to be stateless which it can not be.
  End Sub

  Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub

  ''' <summary>
  ''' Goes straight to the base constructor and skips NewCommon, so ClassNameAsWords and
  ''' UsesDeletedDate are not set by this class for such an object.
  ''' </summary>
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' The base is initialised first, then the readable class name used in messages and the flag
  ''' telling the base that this table soft-deletes through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Its column list matches mDataTableInit and FieldNames.ToArray; if a column is added, all three
  ''' need it so opened rows line up with the in-memory table.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT " _
        & " OutputSubscriptionDataFormatId" _
        & ", OutputSubscriptionDataFormatCode" _
        & ", OutputSubscriptionDataFormatDescription" _
        & ", DeletedDate" _
        & ", CreatedDateTime" _
        & ", ConcurTimeStamp" _
        & " FROM [Core].[OutputSubscriptionDataFormat]"
  End Function
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      ' A row is created first when none exists, so a dictionary can be applied to an object that
      ' was never opened or added.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Data.RecordDataToDataRow(value, mDataRow)
      ' The key flags are rebuilt from the incoming data: a dictionary carrying Id 7 gives OldId 7
      ' and mbIsNew False, so the next save updates row 7, while Id 0 leads to an insert.
      OldId = ID
      mbIsNew = (CInt(mDataRow("OutputSubscriptionDataFormatId")) = 0)
      ' The deleted flag follows DeletedDate in the same way as the DeletedDate setter, so any
      ' date other than EmptyDateValue marks the record deleted.
      RecordIsDeleted = (DeletedDate <> EmptyDateValue)
    End Set
  End Property

  Protected Overrides Sub mDataTableInit()
    ' create empty data table containing the same columns as the data row being bound
    mDataTable = New DataTable()
    With mDataTable.Columns
      ' The defaults are what AddNew's fresh row starts with: key 0 (new), empty Code and
      ' Description, DeletedDate EmptyDateValue. CreatedDateTime has none, which is why AddNew
      ' sets it and the property getter checks for DBNull.
      .Add(New DataColumn("OutputSubscriptionDataFormatId", GetType(Int32)) With {.DefaultValue = 0})
      .Add(New DataColumn("OutputSubscriptionDataFormatCode", GetType(String)) With {.DefaultValue = ""})
      .Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
      .Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = EmptyDateValue})
      .Add(New DataColumn("CreatedDateTime", GetType(Date)))
      .Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
    End With
  End Sub

#End Region

#Region "   Filter Arguments Class "

  ''' <summary>
  ''' The class can effectively have properties added by derivation. New properties can be overriden using a "shadow" method. This
  ''' allows the class to be used with a compatible interface within the DataObjects.
  ''' </summary>
  ''' <remarks></remarks>
  Partial Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Most callers in this class call ClearFilterParameters right after construction;
    ''' DeleteAllRecords and the DeletedDate list helpers do not, so any default parameter added
    ''' here stays in place for them.
    ''' </summary>
    Public Sub New()
      ' MUST CALL BASE CLASS TO SET UP DEFAULT FIELDS AS SOME
      ' METHODS "BELONGING" TO THE BASE CLASS DON'T WORK IF IT ISN'T DONE
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    ''' <summary>
    ''' The optional operator chooses the comparison; for example ValidateRecordUsingDatabase sets
    ''' Id("&lt;&gt;") to exclude the record being saved. Reading back returns 0 when no Id filter
    ''' is set.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "OutputSubscriptionDataFormatId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "OutputSubscriptionDataFormatId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Output Subscription Data Format Code"
    ''' </summary>
    ''' <param name="arithOperator">Either =,<>,&lt,>,&lt=,>= (or strings equivalents) or SQL operators LIKE, NOT LIKE, IN, NOT IN</param>
    ''' <value>Output Subscription Data Format Code</value>
    ''' <remarks></remarks>
    Public Property OutputSubscriptionDataFormatCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns an empty string when no Code filter has been set.
        Return GetFilterValue(Of String)(TABLE_NAME, "OutputSubscriptionDataFormatCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "OutputSubscriptionDataFormatCode", DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Output Subscription Data Format Description"
    ''' </summary>
    ''' <param name="arithOperator">Either =,<>,&lt,>,&lt=,>= (or strings equivalents) or SQL operators LIKE, NOT LIKE, IN, NOT IN</param>
    ''' <value>Output Subscription Data Format Description</value>
    ''' <remarks></remarks>
    Public Property OutputSubscriptionDataFormatDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is returned when no DeletedDate filter is set, so callers cannot tell
        ' "unset" from an explicit MinValue filter.
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Sets both ends of a DeletedDate window in one call through the base SetDateRange, instead
      ' of two separate operator assignments.
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Used by IsTimeStampCurrent to combine the Id and the loaded stamp into one lookup; reading
    ''' it back returns Nothing when no stamp filter is set.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
  End Class

  Partial Public Class FieldNames
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const OutputSubscriptionDataFormatCode As String = "OutputSubscriptionDataFormatCode"

    ''' <summary>
    ''' Six names in the same order as the SELECT in GetOpenRecordSelect; InitDataRow and
    ''' GetFieldNames both rely on it, and Description is written as a literal equal to
    ''' DISPLAY_FIELDNAME because this class defines no constant for it.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {
        "OutputSubscriptionDataFormatId",
        OutputSubscriptionDataFormatCode,
        "OutputSubscriptionDataFormatDescription",
        DeletedDate,
        CreatedDateTime,
        ConcurTimeStamp
      }
    End Function

  End Class
#End Region

End Class
