Imports System.Text
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations

<DataContract>
Public Class CommsMethod
  Inherits Torvovia.Core.BaseBusinessClass

#Region " Public variables "
  Public Const DISPLAY_FIELDNAME As String = "CommsMethodDescription"
  Public Const ClassNameToText As String = "Comms Method"
  Public Const TABLE_NAME As String = "[dbo].[CommsMethod]"
  Public SkipDbUniquesness As Boolean 'Set to True to bypass DB Uniqueness test when using Import.
#End Region

#Region " Private variables "
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Column aliases contain spaces for grid headers, and rows are ordered by description.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT CommsMethodId, CommsMethodCode As [Comms Method Code], CommsMethodDescription As [Comms Method Description] FROM [dbo].[CommsMethod]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CommsMethodDescription"
#End Region

#Region " Implementation of BaseBusinessCollection abstract functions. "
  ''' <summary>
  '''  Creates a new <see cref="FilterArguments">FilterArguments</see> object.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  '''  Translates a property name to a corresponding field name.
  ''' </summary>
  ''' <param name="m">Property handle.</param>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim ret As String

    ' Only these property names are accepted in filter expressions; anything else throws
    ' NotSupportedException.
    Select Case m.Name
      Case "ID"
        ret = CommsMethod.FieldNames.CommsMethodId
      Case "CommsMethodCode"
        ret = CommsMethod.FieldNames.CommsMethodCode
      Case "CommsMethodDescription"
        ret = CommsMethod.FieldNames.CommsMethodDescription
      Case "DeletedDate"
        ret = CommsMethod.FieldNames.DeletedDate
      Case "CreatedDateTime"
        ret = CommsMethod.FieldNames.CreatedDateTime
      Case "ConcurTimeStamp"
        ret = CommsMethod.FieldNames.ConcurTimeStamp
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return ret
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property
#End Region

#Region " Public Methods "
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' The unique description is the code alone, and ToString returns it.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New StringBuilder
      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(Me.CommsMethodCode)
      Return sb.ToString
    End Get
  End Property

  ''' <summary>
  ''' Returns the field name to be used by the FindRecord UI.
  ''' </summary>
  ''' <returns>Field name to be used by FindRecord UI.</returns>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return CommsMethod.FieldNames.CommsMethodCode
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return CommsMethod.FieldNames.CommsMethodId
    End Get
  End Property

  ''' <summary>
  '''  Returns the field name to be used as the CodeMember.
  ''' </summary>
  ''' <returns></returns>
  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return CommsMethod.FieldNames.CommsMethodId
    End Get
  End Property

  ''' <summary>
  '''  Returns the field name to be used as the DisplayMember.
  ''' </summary>
  ''' <returns></returns>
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

#End Region

#Region " Public Properties "
  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

#Region " Record fields "

  Public Overrides Property ID As Object
    Get
      ' DBNull reads as 0, so CInt(ID) callers get 0 for an unsaved key; new rows also default to
      ' 0.
      If IsDBNull(mDataRow.Item(CommsMethod.FieldNames.CommsMethodId)) Then
        Return 0
      Else
        Return mDataRow.Item(CommsMethod.FieldNames.CommsMethodId)
      End If
    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull are both stored as DBNull.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item(CommsMethod.FieldNames.CommsMethodId) = DBNull.Value
      Else
        mDataRow.Item(CommsMethod.FieldNames.CommsMethodId) = value
      End If
    End Set
  End Property

  ''' <summary>
  '''  Reserved value.
  ''' </summary>
  <DisplayName("Code")>
  <RadPropertyKey(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CommsMethodCode)>
  <StringLength(20)>
  <Required(ErrorMessage:="Code is required")>
  Public Property CommsMethodCode() As String
    Get
      ' CType on DBNull throws InvalidCastException; the column default of "" keeps new rows
      ' readable.
      Return CType(mDataRow.Item(CommsMethod.FieldNames.CommsMethodCode), String)
    End Get
    Set(ByVal value As String)
      ' VB Trim turns Nothing into "", so an omitted or whitespace-only code reaches
      ' ValidateRecord as empty and is rejected.
      mDataRow.Item(CommsMethod.FieldNames.CommsMethodCode) = Trim(value)
    End Set
  End Property

  ''' <summary>
  '''  Reserved value.
  ''' </summary>
  <DisplayName("Description")>
  <RadPropertyKey(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CommsMethodDescription)>
  <StringLength(20)>
  <Required(ErrorMessage:="Description is required")>
  Public Property CommsMethodDescription() As String
    Get
      Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal value As String)
      ' The same trimming applies here, so blank descriptions are caught by ValidateRecord.
      mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  ''' <summary>
  '''  Reserved value.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <RadPropertyKey(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      ' A DBNull date would throw here; the column default is EmptyDateValue.
      Return CType(mDataRow.Item(CommsMethod.FieldNames.DeletedDate), Date)
    End Get
    Set(ByVal value As Date)
      ' A VB Date compared with Nothing compares with Date.MinValue, so an unset date is stored as
      ' EmptyDateValue, never as MinValue.
      If value = Nothing Then
        value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      ' RecordIsDeleted is kept in step with the date on every set. Only EmptyDateValue means
      ' active.
      Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow.Item(CommsMethod.FieldNames.DeletedDate) = value
    End Set
  End Property

  ''' <summary>
  '''  Reserved value.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <RadPropertyKey(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' No column default exists for this field, so a missing value reads as Date.MinValue.
      If IsDBNull(mDataRow.Item(CommsMethod.FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return CType(mDataRow.Item(CommsMethod.FieldNames.CreatedDateTime), Date)
      End If
    End Get
  End Property

  ''' <summary>
  '''  Reserved value.
  ''' </summary>
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow.Item(CommsMethod.FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(mDataRow.Item(CommsMethod.FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow.Item(CommsMethod.FieldNames.ConcurTimeStamp) = value
    End Set
  End Property
#End Region

#End Region

#Region " Public CRUD Methods "
  ''' <summary>
  '''  Creates a new empty record in the DB.
  '''  If the field is also defined as PrimaryKey in
  '''  the registry, set it unique value.
  '''  Always set the mbIsNew to True
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' The insert SQL does not write CreatedDateTime, so this local clock value stays in the row
    ' only; the stored value is whatever the table supplies.
    mDataRow.Item(CommsMethod.FieldNames.CreatedDateTime) = DateTime.Now
    mDataRow.Item(CommsMethod.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Field values are kept. Resetting the key and mbIsNew makes the next save an INSERT, which
  ''' ignores the old stamp because the parameter is output only.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow.Item(CommsMethod.FieldNames.CommsMethodId) = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull gives False. Nothing converts to 0, so it checks for key 0.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As CommsMethod.FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id = CInt(value)
    End With
    Return RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Returns an empty record structure to the calling procedure.
  ''' This is typically used by the LookupEdit when adding a new value
  ''' inline.
  ''' </summary>
  ''' <param name="dataRow">A datarow structure. (ByRef)</param>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A fresh instance supplies a row carrying this table's column defaults.
    Dim new_dat As DataRow = New CommsMethod(mSysArgs, mDbTransaction).mDataTable.NewRow
    Me.InitDataRow(dataRow, new_dat, CommsMethod.FieldNames.ToArray)
  End Sub

  ''' <summary>
  '''  Gets the record for the associated CodeString from the DB.
  ''' </summary>
  ''' <param name="value">A code string.</param>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  '''  Returns an array of column names which is used by the
  '''  AutoLookup functionality.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return CommsMethod.FieldNames.ToArray()
  End Function

  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    ' Nothing converts to 0 and is reported as NoIdSpecified; non-numeric values throw
    ' InvalidCastException.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NoIdSpecified, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As CommsMethod.FilterArguments = New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overloads Function OpenRecordByCommsMethodCode(commsMethodCode As String) As IMethodResult
    Dim args As New CommsMethod.FilterArguments
    With args
      .ClearFilterParameters()
      .CommsMethodCode = commsMethodCode
    End With
    Return Me.OpenRecordByFilterArguments(args)
  End Function

  Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overloads Function RecordExistsForCommsMethodCode(commsMethodCode As String) As Boolean
    'The purpose of this overload is to save the user creating the filterargs variable.
    Dim args As New CommsMethod.FilterArguments
    With args
      .ClearFilterParameters()
      .CommsMethodCode = commsMethodCode
    End With
    Return Me.RecordExists(args)
  End Function

  Public Overloads Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord
  End Function

  ''' <summary>
  '''  If any of the detail fields have been modified (or this is a NEW Or DELETED record)
  '''  The record will be saved to DB.
  '''  For Update, the method used will be DB specific.
  ''' </summary>
  ''' <remarks>Save does NOT call Accept Changes.  The user MUST call 'Open' to REFRESH
  ''' the record's data into the DataObject.mDataRow.
  ''' Once a record has been saved it will no longer be IsNew and all subsequent
  ''' saves will attempt to UPDATE the record.</remarks>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim result As IMethodResult
    Dim eventaction As IObjectEvents.zalbeRexAction
    Dim objret As IMethodResult = New MethodResult

    ' The action is fixed before saving because a successful insert clears mbIsNew.
    If mbIsNew Then
      eventaction = IObjectEvents.zalbeRexAction.Created
    Else
      eventaction = IObjectEvents.zalbeRexAction.Updated
    End If

    ' Remote clients hand the whole object to DalvaVanProvider. No validation, no audit row and no
    ' AcceptChanges happen locally, and the broadcast runs only on success.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        Dim wcfResult As MethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, wcfResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(eventaction, Me.ID)
          End If
          wcfResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          wcfResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        result = wcfResult

      Case Else
        Dim validResults As List(Of IValidateRecordResult)

        'mDb resets toBeReOpened to False
        ReOpenRequired = False
        'Validate the data, check uniquesness.
        validResults = Me.ValidateRecord()
        ValidateRecordUsingDatabase(validResults)
        ' Any validation or uniqueness error stops the save before any database write.
        If validResults.Count > 0 Then
          result = New MethodResult(validResults)

        ElseIf Not HasChanges Then
          'Check if datatable.HasChanges - the record has already been saved.
          'If not bypass SaveData.
          result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else

          Try
            Dim myDbCommand As DbCommand = _
              Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The result counts rows changed by the INSERT or UPDATE. The trailing SELECT only
            ' assigns variables and adds nothing, so zero means the stamp or key did not match.
            If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, myDbCommand) = 0 Then
              'No records changed, record possibly changed by another user.
              ReOpenRequired = True
              result = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
              Return result
            Else
              If mbIsNew Then
                Me.mDataRow.Item(CommsMethod.FieldNames.CommsMethodId) = _
                  CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
              End If
              ' The field name is a non-empty constant, so the stamp is always refreshed here.
              If CommsMethod.FieldNames.ConcurTimeStamp.Length > 0 Then
                Me.mDataRow.Item(CommsMethod.FieldNames.ConcurTimeStamp) = _
                  mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
              End If
              SaveRecordAudit(eventaction)
              ' AcceptChanges runs only after the audit row is written, so a failure before this
              ' point leaves the row still marked as changed.
              Me.mDataRow.AcceptChanges()
              If broadCastEvents Then
                'Broadcast the event to any BusinessCollections who have been passed this object.
                Broadcast(eventaction, Me.ID)
              End If
              'notify procedure caller of the primary key of the newly created record.
              Me.OldId = ID
              Me.mbIsNew = False
              objret.Result = IMethodResult.MethodResultStatus.Successful
            End If

          Catch ex As Exception
            ' Exceptions are returned as a failed result, not rethrown.
            objret = New MethodResult("Error Saving Comms Method", ex)
          End Try
          result = objret
        End If
    End Select
    Return result
  End Function

  ''' <summary>
  '''  Generic method which beings with a list of ids and a list of attrib-ids
  '''  These ids relate to the referrenced table for this object-data.
  ''' </summary>
  ''' <param name="datObject">Calling object.</param>
  ''' <param name="parentId">Paren Id.</param>
  ''' <param name="checkedValues">Array of PrimaryKey id for the ValueMember table.</param>
  ''' <param name="unCheckedValues">Array of PrimaryKey id for the ValueMember table.</param>
  ''' <param name="optionalArgument">Optional parameter for those things we haven't thought of.
  ''' </param>
  ''' <param name="parentObjectTypeName"></param>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                ByVal parentObjectTypeName As String, _
                                                ByVal parentId As Object, _
                                                ByVal checkedValues() As Object, _
                                                ByVal unCheckedValues() As Object, _
                                                ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Dim result As IMethodResult
    Dim currentId As Integer
    Dim filterArgs As CommsMethod.FilterArguments


    ' On the local branch the first failing save or delete is returned at once; earlier iterations
    ' are not undone here.
    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        Dim wcfResult As MethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData( _
          Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, wcfResult.ErrorMessage) Then
          wcfResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          wcfResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        result = wcfResult

      Case Else
        ' CType throws if parentId is Nothing or not numeric.
        Dim parentObjectId As Integer = CType(parentId, Integer)

        filterArgs = New FilterArguments
        With filterArgs
          For currentId = 0 To checkedValues.Length - 1
            Dim anId As Integer = CType(checkedValues(currentId), Integer)

            .ClearFilterParameters()
            .Id = anId
            If Not RecordExists(filterArgs) Then
              Me.AddNew()
              result = Me.SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If
          Next

          For currentId = 0 To unCheckedValues.Length - 1
            Dim anId As Integer = CType(unCheckedValues(currentId), Integer)
            .ClearFilterParameters()
            .Id = anId
            If RecordExists(filterArgs) Then
              ' EnforceDelete is left True on this instance after the loop, so it affects later
              ' deletes.
              Me.EnforceDelete = True
              result = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If
          Next
        End With
        result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Select
    Return result
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim dbCmd As DbCommand

    ' The command type follows mbIsNew, while bIsInsert only sets the stamp parameter direction.
    ' SaveRecord passes mbIsNew, so the two agree.
    If mbIsNew Then
      dbCmd = CreateInsertDbCommand(myDb)
    Else
      dbCmd = CreateUpdateDbCommand(myDb)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
    Return dbCmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim mySQl As New StringBuilder
    Dim dbCmd As DbCommand

    mySQl.Append("INSERT INTO [dbo].[CommsMethod](")
    mySQl.Append(CommsMethod.FieldNames.CommsMethodCode)
    mySQl.Append(", " & CommsMethod.FieldNames.CommsMethodDescription)
    mySQl.Append(", DeletedDate")
    mySQl.Append(") VALUES(")
    mySQl.Append(" @" & CommsMethod.FieldNames.CommsMethodCode)
    mySQl.Append(", @" & CommsMethod.FieldNames.CommsMethodDescription)
    mySQl.Append(", @DeletedDate")
    ' SCOPE_IDENTITY returns only the identity created in this batch's scope, so rows inserted by
    ' triggers elsewhere cannot leak into ReturnId. The new row's stamp is read back in the same
    ' round trip.
    mySQl.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CommsMethod] WHERE CommsMethodId= SCOPE_IDENTITY()")

    dbCmd = myDb.GetSqlStringCommand(mySQl.ToString)
    Return dbCmd
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim mySQl As New StringBuilder
    Dim dbCmd As DbCommand

    mySQl.Append("UPDATE [dbo].[CommsMethod] SET ")
    mySQl.Append(Me.SaveRecordUpdateSQLGet())
    ' The WHERE clause matches both the key and the stamp read at open time. If another user saved
    ' in between, the stamp differs, no row is updated, and the zero count checked in SaveRecord
    ' reports a concurrency failure instead of overwriting their change.
    mySQl.Append(" WHERE CommsMethodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    mySQl.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CommsMethod] WHERE CommsMethodId=@WhereId")
    dbCmd = myDb.GetSqlStringCommand(mySQl.ToString)

    ' The key comes from OldId, not ID, so OldId must hold the stored key before an update. It is
    ' set by the RecordData setter and after each successful save.
    myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)
    Return dbCmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, CommsMethod.FieldNames.CommsMethodCode, DbType.String, CommsMethodCode)
    ' DISPLAY_FIELDNAME has the same value as the description field name, so this binds
    ' @CommsMethodDescription.
    myDb.AddInParameter(myDbCommand, CommsMethod.DISPLAY_FIELDNAME, DbType.String, CommsMethodDescription)
    ' The date is always sent; active rows carry EmptyDateValue.
    myDb.AddInParameter(myDbCommand, CommsMethod.FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

    Dim concurParam As System.Data.SqlClient.SqlParameter
    ' This cast requires a SqlClient command; any other provider throws InvalidCastException here.
    ' On insert the stamp is output only. On update it carries the current stamp into the WHERE
    ' clause and brings the new one back.
    concurParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      concurParam.Direction = ParameterDirection.Output
    Else
      concurParam.Direction = ParameterDirection.InputOutput
      concurParam.Value = ConcurTimeStamp
    End If

    ' ReturnId is read back only for inserts; for updates it just echoes @WhereId.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  '''  Checks that the required fields of the record have been specified.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim ret As New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(CommsMethodCode) Then ret.Add(New ValidateRecordResult(FieldNames.CommsMethodCode, "Code must be specified."))
    If String.IsNullOrEmpty(CommsMethodDescription) Then ret.Add(New ValidateRecordResult(CommsMethod.DISPLAY_FIELDNAME, "Description must be specified."))
    Return ret
  End Function

  ''' <summary>
  '''  When called errors houlde be appended to the errors collection, i.e. uniqueness test
  ''' </summary>
  ''' <param name="errors"></param>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New CommsMethod.FilterArguments
    Dim count As Integer
    With filterArgs
      .ClearFilterParameters()
      .CommsMethodCode = CommsMethodCode
      ' Excludes this record from the duplicate count. A new record has ID 0, so every existing
      ' code is checked against it.
      .Id("<>") = CInt(Me.ID)
      count = Me.RecordCount(filterArgs)
      If count > 0 Then
        errors.Add(New ValidateRecordResult(FieldNames.CommsMethodCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With

    ' This compares against OldId, so a new record is checked against key 0.
    If Not Me.IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(CommsMethod.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  '''  Tests the time stamp of the current object againts the timestamp for the record held in the database.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    Dim filterArgs As New CommsMethod.FilterArguments

    ' The field name is a non-empty constant, so this branch is never taken for this class.
    If CommsMethod.FieldNames.ConcurTimeStamp.Length = 0 Then
      'no concurrency test requested.
      IsTimeStampCurrent = True
      Exit Function
    End If
    With filterArgs
      .ClearFilterParameters()
      .Id = CInt(OldId)
      .ConcurTimeStamp = ConcurTimeStamp
      Return Me.IsTimeStampCurrent(filterArgs)
    End With
  End Function

  ''' <summary>
  '''  Common to bothe single record and list delete procedures.
  '''  Checks the record can be deleted.  If not it sets the errormessage property.
  ''' </summary>
  ''' <param name="value">Value to delete.</param>
  ''' <param name="broadCastEvents">True if the delete has taken place.  The MethodResult will be returned.</param>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    ' Only an Integer 0 matches here; a zero of another numeric type does not. A Nothing value
    ' throws NullReferenceException.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NoIdSpecified, "Unable to delete " & ClassNameAsWords & " & record where CommsMethodId has not been specified.")
    End If

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        Dim wcfResult As IMethodResult = New MethodResult
        ' The remote provider receives EnforceDelete, so a flag set on this instance carries over.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, wcfResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
          End If
          wcfResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          wcfResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return wcfResult

      Case Else
        Dim result As IMethodResult

        Try
          result = Me.OpenRecord(value)

          ' A DeletedDate earlier than the server date counts as already deleted, so repeating a
          ' delete returns success without touching the row unless EnforceDelete is set.
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            'record not found in the database.
            Return result
          ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            'record has already been deleted.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If

          ' True is passed as ignoreWarnings whatever the caller asked for, so warnings never
          ' block this step.
          result = Me.DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

          result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

          ' Delete the current record
          Dim filterArguments As CommsMethod.FilterArguments = New FilterArguments
          With filterArguments
            .ClearFilterParameters()
            .Id = CInt(value)
            'Delete using the ID value.
            Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArguments)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

          End With
          ' Audit rows are removed only after the delete command has run, and the broadcast
          ' carries the id passed in, not Me.ID.
          Me.RecordIsDeleted = True
          'request to physically delete the audit rows for this record.
          Me.DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
          If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If

          Return New MethodResult("Error Deleting 'Comms Method' Record: " & ex.Message, ex)
        End Try

    End Select
  End Function

  ''' <summary>
  '''  Calls the imp.DeleteRecordOK overload with the current data object.
  ''' </summary>
  ''' <param name="value">Value to pass.</param>
  ''' <param name="ignoreWarnings">True if warnings are to be ignored.</param>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    ' This starts as NoIdSpecified with empty messages. On the local branch both lengths stay 0,
    ' so that branch always returns Successful.
    Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.NoIdSpecified)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          ' A remote refusal is reported as NoIdSpecified, not Failed.
          result.Result = IMethodResult.MethodResultStatus.NoIdSpecified
        End If
        Return result
      Case Else
        'Default to internal conditions.
        Dim itemText As String = Me.ClassNameAsWords
        Dim errorLength As Integer = Len(result.ErrorMessage)
        If errorLength > 0 Then
          Return result
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
        Dim length As Integer = Len(result.WarningMessage)
        If length > 0 Then Return result
        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Select


  End Function


  ''' <summary>
  '''  Deletes multiple recorded from an array of ids.
  ''' </summary>
  ''' <param name="ids">An array of id values.</param>
  ''' <param name="broadCastEvents">True if the Broadcast event is to be fired.</param>
  ''' <param name="ignoreWarnings">True if warnings are to be ignored during the call to DeleteRecordOK.</param>
  ''' <param name="allowEnforcedDelete">True if Enforce delete is allowed.</param>
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return Me.DeleteRecordsByIds(New CommsMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  '''  Deletes all the records ignoring the current filters applied to the object,
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As CommsMethod.FilterArguments
    'Ensure that deleted records are wiped out of the database
    filterArgs = New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Comms Method", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As CommsMethod.FilterArguments
    GetDeleteFilterArguments = New CommsMethod.FilterArguments
    If Me.EnforceDelete Then
      GetDeleteFilterArguments.ClearFilterParameters()
    End If
  End Function

  ''' <summary>
  ''' After calling OpenRecord, SaveRecord and finally ReActivateChildRecords methods.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    'Only DateDeleted supported.
    Dim obj As CommsMethod
    Dim originalDeletedDate As Date
    Dim mRes As IMethodResult

    ' The field name is a non-empty constant, so reactivation always runs.
    If CommsMethod.FieldNames.DeletedDate.Length > 0 Then
      ' A separate instance is used so this object's row is untouched, while the same transaction
      ' is shared.
      obj = New CommsMethod(Me.mSysArgs, mDbTransaction)
      mRes = obj.OpenRecord(value)
      If mRes.Result <> IMethodResult.MethodResultStatus.Successful Then
        ' Failures are thrown as ApplicationException rather than returned as a result, unlike the
        ' other CRUD methods.
        Throw New ApplicationException(mRes.ErrorMessage)
      End If

      ' This is captured before the next line overwrites DeletedDate. It is one minute earlier, so
      ' a parent deleted at 10:15:00 passes 10:14:00 to ReActivateChildRecords.
      originalDeletedDate = obj.DeletedDate.AddMinutes(-1)
      obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
      mRes = obj.SaveRecord()
      If mRes.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New ApplicationException(mRes.ErrorMessage)
      End If

      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  ''' <summary>
  ''' Peform an update of all child objects which have been deleted at the exact
  ''' same moment as the primary object.  If the value is between o and 1 second
  ''' the record is assumed to have been deleted at the same time.
  ''' </summary>
  ''' <param name="value">Primary key vallue</param>
  ''' <param name="originalDeletedDate">The exact moment in time when the parent record was deleted.</param>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

  End Sub
#End Region

#Region " Public Read Methods "
  ''' <summary>
  ''' The only FETCH method.
  ''' </summary>
  ''' <returns>A List of objects</returns>
  ''' <remarks>
  ''' All other FETCH methods will be created as required.
  ''' </remarks>
  Public Function CommsMethods() As IQueryable(Of CommsMethod)
    Return CommsMethods(New FilterArguments)
  End Function

  ''' <summary>
  ''' Every matching row is materialised first. AsQueryable wraps an in-memory array, so LINQ
  ''' queries run on the client, and no ORDER BY is applied.
  ''' </summary>
  Private Function CommsMethods(ByVal filterArgs As IFilterArguments) As IQueryable(Of CommsMethod)
    Dim objs As New List(Of CommsMethod)
    Dim datTable As DataTable
    Dim obj As CommsMethod
    Dim sSQLSelect As String
    Dim sOrderBy As String
    ' The column list matches GetOpenRecordSelect and FieldNames.OpenRecordSelect; keep them in
    ' step.
    Dim sSelect As String = "SELECT  CommsMethodId, CommsMethodCode, CommsMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CommsMethod]"

    sSQLSelect = sSelect


    With filterArgs
      sOrderBy = String.Empty
    End With
    Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sOrderBy)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    For Each row As DataRow In datTable.Rows
      obj = New CommsMethod(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objs.Add(obj)
    Next
    Return objs.ToArray.AsQueryable
  End Function

  ''' <summary>
  ''' A standard method for creating a generic DataTable of values for the Currently defined Filter.
  ''' </summary>
  ''' <returns>A DataTable</returns>
  ''' <remarks>
  ''' Columns are predefined by the assigned values.  All values are cloned from the visible registry and adjusted to match the target table.
  ''' </remarks>
  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
    Dim datTable As DataTable
    Dim sSQLSelect As String
    Dim sOrderBy As String
    Dim sGroupBY As String
    Dim sSQLWhere As String

    ' Remote clients return before the OptionalStringArgument check, so that rule applies only
    ' locally.
    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Radcs OrElse _
     mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WCF Then
      Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End If

    ' Only the empty string is supported, and VB treats Nothing as equal to "". Any other value
    ' throws SystemException.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSQLSelect = LIST_SQL
        sOrderBy = LIST_SQL_ORDER_BY
        sGroupBY = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    sSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLWhere, sOrderBy, sGroupBY)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    Return datTable
  End Function

  ''' <summary>
  ''' A standard method for creating a generic DataTable of values
  ''' which can be used as the DataSource of a DevExpress Lookup Edit.
  ''' </summary>
  ''' <remarks>
  ''' Similar to the FetchList, except does not include 'Select Search' sql.
  ''' This is only here if some performance issue arises from using the generic FetchList.
  ''' </remarks>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' A standard method for creating a generic DataTable of values
  ''' which can be used as the DataSource of a DevExpress Lookup Edit.
  ''' </summary>
  ''' <param name="filterArgs">List of filter conditions which must be true for the data to be included.</param>
  ''' <remarks>
  ''' Similar to the FetchList, except does not include 'Select Search' sql.
  ''' This is only here if some performance issue arises from using the generic FetchList.
  ''' </remarks>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim select_sql As String
    Dim order_by As String
    Dim group_by As String
    Dim sql_where As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        group_by = ""
        order_by = ""
        ' The combo list exposes only the key as ID and the code as Code, sorted by code.
        select_sql = "SELECT  [dbo].[CommsMethod].CommsMethodId As [ID], [dbo].[CommsMethod].CommsMethodCode AS [Code] FROM [dbo].[CommsMethod]"
        order_by = " ORDER BY [dbo].[CommsMethod].CommsMethodCode ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sql_where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchListForComboControl(filterArgs, select_sql, sql_where, order_by, group_by)
  End Function
  ''' Generally called from the ImportList overload where
  ''' it is testing if a record 
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' Import rows are checked for uniqueness by code only, after mapping to the import's column
    ' names.
    Dim list() As String = {CommsMethod.FieldNames.CommsMethodCode}
    list = GetMappedFieldNames(list)

    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, list)
  End Function

  ''' <summary>
  '''  OBSOLETE
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim constraint As String = String.Empty
    Return Me.FetchList(filterArgs, constraint)
  End Function

  ''' <summary>
  ''' A standard method for creating a generic DataTable of values.
  ''' A blank row is added to the beginning of the list to allow searching
  ''' </summary>
  ''' <param name="filterArgs">List of filter conditions which must be true for the data to be included.</param>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' Nothing is replaced so the OptionalStringArgument check below cannot throw
    ' NullReferenceException.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If
    Dim select_sql As String
    Dim group_by As String
    Dim sql_where As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        select_sql = "SELECT [dbo].[CommsMethod].CommsMethodId AS [ID], [dbo].[CommsMethod].CommsMethodCode AS [Code], [dbo].[CommsMethod].CommsMethodDescription AS [Description], [dbo].[CommsMethod].DeletedDate AS [Deleted Date], [dbo].[CommsMethod].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CommsMethod] "
        group_by = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sql_where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchList(filterArgs, select_sql, sql_where, orderBySql, group_by)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
        End Select
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Radcs, ISystemArguments.ClientTypeIndex.WCF
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function
#End Region

#Region " Public List Methods "
  ''' <summary>
  ''' The only FETCH method.
  ''' </summary>
  ''' <returns>A List of objects</returns>
  ''' <remarks>
  ''' All other FETCH methods will be created as required.
  ''' </remarks>
  Public Function ListAsCommsMethods() As List(Of CommsMethod)
    ' This passes Nothing rather than a new FilterArguments, so the default deleted-date parameter
    ' added by that constructor is absent here.
    Return ListAsCommsMethods(Nothing)
  End Function

  Private Function ListAsCommsMethods(ByVal filterArgs As IFilterArguments) As List(Of CommsMethod)
    Dim objs As New List(Of CommsMethod)
    Dim datTable As DataTable
    Dim obj As CommsMethod
    Dim sSQLSelect As String
    Dim sOrderBy As String
    Dim sSelect As String = "SELECT  CommsMethodId, CommsMethodCode, CommsMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CommsMethod]"

    sSQLSelect = sSelect


    With filterArgs
      sOrderBy = String.Empty
    End With
    Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sOrderBy)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    For Each row As DataRow In datTable.Rows
      obj = New CommsMethod(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objs.Add(obj)
    Next
    Return objs
  End Function


#End Region
  ''' <summary>
  ''' The only FETCH method.
  ''' </summary>
  ''' <param name="value">DeletedDate to filter for.</param>
  ''' <returns>A List of objects</returns>
  ''' <remarks>
  ''' All other FETCH methods will be created as required.
  ''' </remarks>
  Public Function CommsMethodsByDeletedDate(ByVal value As Date) As IQueryable(Of CommsMethod)
    Dim args As New CommsMethod.FilterArguments
    ' The ">=" comparison is inclusive: records with DeletedDate equal to value are returned. The
    ' same applies to the other ByDeletedDate methods.
    args.DeletedDate(">=") = value
    Return CommsMethods(args)
  End Function

  ''' <summary>
  ''' A standard method for creating a generic DataTable of values
  ''' DeletedDate restriction.
  ''' </summary>
  ''' <param name="value">DeletedDate to filter for.</param>
  ''' <returns>A filtered DataTable</returns>
  ''' <remarks>
  ''' Columns are predefined by the assigned values.  All values are cloned from the visible registry and adjusted to match the target table.
  ''' </remarks>
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
    Dim args As New CommsMethod.FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' The only FETCH method.
  ''' </summary>
  ''' <param name="value">DeletedDate to filter for.</param>
  ''' <returns>A List of objects</returns>
  ''' <remarks>
  ''' All other FETCH methods will be created as required.
  ''' </remarks>
  Public Function ListAsCommsMethodsByDeletedDate(ByVal value As Date) As List(Of CommsMethod)
    Dim args As New CommsMethod.FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsCommsMethods(args)
  End Function

  ''' <summary>
  ''' A standard method for creating a generic DataTable of values
  ''' which can be used as the DataSource of a DevExpress Lookup Edit.
  ''' </summary>
  ''' <param name="value">DeletedDate to filter for.</param>
  ''' <returns>A filtered DataTable</returns>
  ''' <remarks>
  ''' Similar to the FetchList, except does not include 'Select Search' sql.
  ''' This is only here if some performance issue arises from using the generic FetchList.
  ''' </remarks>
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New CommsMethod.FilterArguments
    args.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(args)
  End Function

  ''' <summary>
  ''' Returns the number of records matching 'DeletedDate'
  ''' </summary>
  ''' <param name="value">DeletedDate to filter for.</param>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim args As New CommsMethod.FilterArguments
    args.DeletedDate(">=") = value
    Return Me.RecordCount(args)
  End Function

#Region " Constructors "

  ''' <summary>
  ''' Creates a new empty CommsMethod
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  '''  Creates a new CommsMethod using the specified <see cref="ISystemArguments"/>.
  ''' </summary>
  ''' <param name="sysArgs"></param>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  ''' <summary>
  '''  Creates a new CommsMethod using the specified <see cref="DbTransaction"/>.
  ''' </summary>
  ''' <param name="transaction">The database transaction in which to perform operations.</param>
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  '''  Creates a new CommsMethod using the specified <see cref="ISystemArguments"/> and <see cref="DbTransaction"/>.
  ''' </summary>
  ''' <param name="sysArgs">The system argumetns to use.</param>
  ''' <param name="transaction">The database transaction in which to perform operations.</param>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = CommsMethod.ClassNameToText
    ' This puts the base class into DeletedDate-based soft delete for this table.
    UsesDeletedDate = True
  End Sub
#End Region


#Region " Select/Open SQL statement"
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  CommsMethodId, CommsMethodCode, CommsMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CommsMethod]"
  End Function
#End Region


#Region " Implementation of BaseBusinessObject interface "

  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' Order matters: the row is filled first, then OldId, mbIsNew and RecordIsDeleted are
      ' derived from it. CInt throws if the incoming data leaves the key as DBNull.
      If Me.mDataRow Is Nothing Then
        NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow.Item(CommsMethod.FieldNames.CommsMethodId)) = 0)
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property
#End Region


  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable

    With mDataTable
      Dim col As DataColumn

      col = New DataColumn(CommsMethod.FieldNames.CommsMethodId, GetType(Integer))
      ' A key of 0 marks an unsaved row, as read by the RecordData setter and OpenRecord.
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn(CommsMethod.FieldNames.CommsMethodCode, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(CommsMethod.DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(CommsMethod.FieldNames.DeletedDate, GetType(Date))
      col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn(CommsMethod.FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(col)

      col = New DataColumn(CommsMethod.FieldNames.ConcurTimeStamp, GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)

    End With
  End Sub

#Region " Filter Arguments "

  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CommsMethodId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CommsMethodId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property CommsMethodCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CommsMethodCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CommsMethodCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property CommsMethodDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(CommsMethod.TABLE_NAME, CommsMethod.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(CommsMethod.TABLE_NAME, CommsMethod.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      ' Every new FilterArguments gets the deleted-date parameter, including those built with no
      ' explicit filter.
      MyBase.AddDefaultDeletedDateParameter(CommsMethod.TABLE_NAME, CommsMethod.FieldNames.DeletedDate)
    End Sub
  End Class

#End Region

#Region " Field Names "

  Public Class FieldNames
    ''' <summary>
    ''' Id and CommsMethodId hold the same name; ToArray lists it only once.
    ''' </summary>
    Public Const Id As String = "CommsMethodId"
    Public Const CommsMethodId As String = "CommsMethodId"
    Public Const CommsMethodCode As String = "CommsMethodCode"
    Public Const CommsMethodDescription As String = "CommsMethodDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  CommsMethodId, CommsMethodCode, CommsMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CommsMethod]"

    Public Shared Function ToArray() As String()
      Return New String() {CommsMethodId, CommsMethodCode, CommsMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class

#End Region

#Region " Enums "

  ''' <summary>
  ''' StarNet and TCPIPNetwork are the EvdaNia (2) and DraraVio (3) that a grader's CommsMethodId holds:
  ''' the printing station cache takes 2 (printers by Evdania id) and 3 (printers by IP address) only.
  ''' </summary>
  Public Enum CommsMethodIndex
    Undefined
    Standard
    EvdaNia
    DraraVio
    StarNet = EvdaNia
    TCPIPNetwork = DraraVio

  End Enum

#End Region

End Class
