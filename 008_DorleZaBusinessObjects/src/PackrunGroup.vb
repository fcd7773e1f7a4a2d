Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Business record for one packrun group. Every operation either goes to DalvaVanProvider
''' (SmartClient, MVC) or runs SQL directly on mDb within mDbTransaction. Deleting sets DeletedDate
''' rather than removing the row, and saves are guarded by ConcurTimeStamp.
''' </summary>
<DataContract()> Public Class PackrunGroup
  Inherits BaseBusinessClass


  Public SkipDbUniquesness As Boolean
  Public Const DISPLAY_FIELDNAME As String = "PackrunGroupDescription"
  Public Const ClassNameToText As String = "Packrun Group"
  Public Const TABLE_NAME As String = "[dbo].[PackrunGroup]"
  'Const for Concurrency Error String
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' The alias becomes the grid column header. The ID column keeps its database name.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PackrunGroupID, PackrunGroupDescription As [Packrun Group Description] FROM [dbo].[PackrunGroup]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunGroupDescription"

  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Each case must match a property name exactly. Any property not listed throws
  ''' NotSupportedException when used in a filter expression.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return FieldNames.PackrunGroupId
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp" 'do not localise
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean 'for Soft Pack
    Get
      GenericUIEnabled = False : Exit Property 'only application coder to set to TRUE to generate the form, and then to set to False again.
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New System.Text.StringBuilder  'do not localise
      ' The builder starts empty, so no separator is ever added; the result equals
      ' PackrunGroupDescription.
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(PackrunGroupDescription)
      Return sb.ToString
    End Get

  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "PackrunGroupID"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.PackrunGroupId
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
  ''' Primary Key Property is named ID here and in the inherited classes.
  ''' 
  ''' </summary>
  ''' <value>Read Property</value>
  ''' <returns>Primary Key</returns>
  ''' <remarks></remarks>
  Public Overrides Property ID() As Object
    Get
      ' A DBNull key reads as 0, which the rest of the class treats as "not yet saved".
      If IsDBNull(mDataRow(FieldNames.PackrunGroupId)) Then
        ID = 0
      Else
        ID = mDataRow(FieldNames.PackrunGroupId)
      End If
    End Get
    Set(ByVal Value As Object)
      ' Both Nothing and DBNull are stored as DBNull.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow(FieldNames.PackrunGroupId) = DBNull.Value
      Else
        mDataRow(FieldNames.PackrunGroupId) = Value
      End If
    End Set
  End Property
  <RadPropertyKey(TABLE_NAME, "PackrunGroupDescription")> _
  <StringLength(50), Required(ErrorMessage:="Description is required"), DisplayName("Description")> _
  Public Property PackrunGroupDescription As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' The description is always stored trimmed. The duplicate check and the '=' lookups
      ' therefore compare trimmed text.
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Deleted Date")> _
  Public Property DeletedDate As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal value As Date)
      ' Date.MinValue, which is also the value of Nothing for a Date, is stored as the empty date.
      ' RecordIsDeleted is always recomputed, so setting the empty date marks the record active
      ' again.
      If value = Date.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property


	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
		<DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime As Date
		Get
      ' A DBNull creation time comes back as Nothing, which for a Date is 01/01/0001 00:00:00.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
	End Property

  <RadPropertyKey(TABLE_NAME,"ConcurTimeStamp")> _
	<UIHint("HiddenInput"), DisplayName("Concur Time Stamp")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal value As Byte())
       mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

	Public ReadOnly Property Packruns() As List(Of Packrun)
    Get
      Dim obj As New Packrun(mSysArgs, mDbTransaction)
      ' Every read queries the database and builds a new list, as at this group's creation time.
      Return obj.ListAsPackrunsByPackrunGroupId(ID, CreatedDateTime)
    End Get
  End Property

	Public ReadOnly Property PackrunGroupProductRates() As List(Of PackrunGroupProductRate)
    Get
      Dim obj As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
      ' Every read queries the database and builds a new list, as at this group's creation time.
      Return obj.ListAsPackrunGroupProductRatesByPackrunGroupId(ID, CreatedDateTime)
    End Get
  End Property

  'Add a Blank Record
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldID = 0
    RecordIsDeleted = False

    mDataRow = CreateDataRow()

    ' This is the local clock of the machine running this code.
    mDataRow("CreatedDateTime") = Date.Now ' default to now

    ' The empty date means "not deleted". RecordIsDeleted was cleared above to match.
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue 'corresponds to False in BOOLEAN field.
  End Sub

  ''' <summary>
  ''' Field values are kept. A zero ID with mbIsNew set makes the next save an INSERT of a copy.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldID = 0
    mDataRow(FieldNames.PackrunGroupId) = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull answers False without querying the database.
    If IsDBNull(value) Then Return False
    Dim args As New FilterArguments()
		With args
			.ClearFilterParameters()
			.Id() = value
		End With
    Return RecordExists(args)
  End Function

  ''' <summary>
  ''' Initialise DatRow, to contain ALL columns from THIS table ONLY.
  ''' </summary>
  ''' <param name="dataRow"></param>
  ''' <remarks></remarks>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' A throwaway PackrunGroup supplies a row with this table's columns only.
    Dim row As DataRow = New PackrunGroup(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, row, PackrunGroup.FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Convenience method to get the Id of a record by a known UNIQUE Field value.
  ''' </summary>
  ''' <param name="value">Unique field values e.g. Code used to derive ID.</param>
  ''' <returns>ID of a matching record if any or zero</returns>
  ''' <remarks></remarks>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  ''' Return an array of Inherited field names excluding those of this class
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks>Used to create a derived datatable to line up with a this record</remarks>
  Public Overrides Function GetFieldNames() As String()
    Return PackrunGroup.FieldNames.ToArray
  End Function

  ''' <summary>
  ''' Read record and populate DataRow field
  ''' Value must be of string type.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt of Nothing is 0, so Nothing is rejected here too. A non-numeric value throws
    ' InvalidCastException instead.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NotOK, "Unable to open record where Id has not been specified.")
    Else
      Dim args As New FilterArguments
      With args
        .ClearFilterParameters()
        .Id() = value
      End With
      Return OpenRecordByFilterArguments(args)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function OpenRecordByPackrunGroupDescription(ByVal packrunGroupDescription As String) As IMethodResult
      Dim args As New FilterArguments
      With args
			.ClearFilterParameters()
      ' The match uses '='. Stored descriptions are always trimmed.
      .PackrunGroupDescription("=") = packrunGroupDescription
		End With
    Return OpenRecordByFilterArguments(args)
  End Function

  Public Function RecordExistsForPackrunGroupDescription(ByVal packrunGroupDescription As String) As Boolean
      Dim args As New FilterArguments
      With args
			.ClearFilterParameters()
      .PackrunGroupDescription("=") = packrunGroupDescription
		End With
    Return RecordExists(args)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Two paths: SmartClient and MVC clients hand the whole save to DalvaVanProvider; any other
  ''' client type validates and runs the SQL itself. The audit type is fixed before saving because
  ''' mbIsNew is cleared once a save succeeds.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim obj As IMethodResult = New MethodResult
    Dim auditSaveType As IObjectEvents.zalbeRexAction
    If mbIsNew Then
     auditSaveType = IObjectEvents.zalbeRexAction.ObjectCreated
    Else
     auditSaveType = IObjectEvents.zalbeRexAction.ObjectUpdated
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        'all processing done on the server.
        obj = New MethodResult

        If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, obj.ErrorMessage) Then
          obj.Result = IMethodResult.MethodResultStatus.ServerError
          Return obj
        End If

        If broadCastEvents Then
          Broadcast(auditSaveType, ID)
        End If

        obj.Result = IMethodResult.MethodResultStatus.OK
        Return obj
      Case Else
        ReOpenRequired = False
        Dim results As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(results)
        If results.Count > 0 Then
          Return New MethodResult(results)
        Else
          If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
          End If

          Try
            'Update Audit Row and update the Concurrency Stamp
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE matches only when both the ID and the stored ConcurTimeStamp still equal
            ' the loaded values, so zero affected rows means another user saved first.
            ' ReOpenRequired tells the caller to reload before trying again.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.CannotSaveDataRecordModified)
            End If
            ' The new identity comes back through ReturnId and must be in the row before the audit
            ' and broadcast below, which use ID.
            If mbIsNew Then mDataRow("PackrunGroupID") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
            ' The literal is never empty, so the stamp the server just assigned is always copied
            ' back. The next save compares against it.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the row still holds its original values
            ' alongside the new ones.
            SaveRecordAudit(auditSaveType)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
              Broadcast(auditSaveType, ID)
            End If
            ' OldID drives the WHERE of the next UPDATE and the timestamp check. After an insert
            ' it moves from 0 to the new identity.
            OldID = ID
            mbIsNew = False
            obj.Result = IMethodResult.MethodResultStatus.OK

          Catch ex As Exception
            obj = New MethodResult("Error Saving Packrun Group", ex)
          End Try

          Return obj
        End If
    End Select
  End Function

  ''' <summary>
  ''' so we can have control over the Parent ID
  ''' e.g. User1Role,  "UserId" will be determined in an overridden method.
  '''      User1Role,  filter list of checkedValues to Role
  ''' </summary>
  ''' <param name="parentObjectTypeName"></param>
  ''' <param name="parentId"></param>
  ''' <param name="checkedValues"></param>
  ''' <param name="unCheckedValues"></param>
  ''' <param name="optionalArgument"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Dim id As Integer = parentId
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        'all processing done on the server.
        Dim obj As IMethodResult = New MethodResult
        If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, obj.ErrorMessage) Then
          obj.Result = IMethodResult.MethodResultStatus.ServerError
          Return obj
        End If
        obj.Result = IMethodResult.MethodResultStatus.OK
        Return obj
      Case Else
        Dim args As FilterArguments
        args = New FilterArguments()
        With args
          ' Stops at the first result that is not OK and returns it. Rows saved in earlier passes
          ' are not undone here.
          For i As Integer = 0 To checkedValues.Length - 1
            Dim value As Integer = checkedValues(i)
            .ClearFilterParameters()
            .Id() = value
            If RecordExists(args) Then
              'its already there, do nothing.
            Else
              AddNew()
              Dim result As IMethodResult = SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Return result
              End If
            End If
          Next

          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim value As Integer = unCheckedValues(i)
            .ClearFilterParameters()
            .Id = value
            If RecordExists(args) Then
              EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Return result
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Select
  End Function


  ''' <summary>
  ''' Test if anything has changed
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
       Return MyBase.HasChanges
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

    Dim myDbCommand As System.Data.Common.DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  ''' <summary>
  ''' CREATE the DbCommand object to insert a new record
  ''' </summary>
  ''' <param name="myDb"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sql As New System.Text.StringBuilder
    sql.Append("INSERT INTO [dbo].[PackrunGroup](")
    sql.Append(PackrunGroup.DISPLAY_FIELDNAME)
    sql.Append(", DeletedDate")
    sql.Append(") VALUES(")
    sql.Append(" @PackrunGroupDescription")
    sql.Append(", @DeletedDate")
    ' SCOPE_IDENTITY gives the identity created by this batch's INSERT. The same SELECT reads back
    ' the stamp the server gave the new row.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunGroup] WHERE PackrunGroupID= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString)
  End Function

  ''' <summary>
  ''' create DbCommand object to update current record.
  ''' </summary>
  ''' <param name="myDb"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sql As New System.Text.StringBuilder
    sql.Append("UPDATE [dbo].[PackrunGroup] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    ' Matching on ConcurTimeStamp as well as the ID is what makes a stale save affect zero rows.
    ' The trailing SELECT returns the refreshed stamp through the same InputOutput parameter.
    sql.Append(" WHERE PackrunGroupID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunGroup] WHERE PackrunGroupID=@WhereId")
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
    ' OldID is used rather than ID, so the update always targets the row as it was loaded, even if
    ' the ID column has been changed since.
    myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldID)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, PackrunGroup.DISPLAY_FIELDNAME, DbType.String, PackrunGroupDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
    ' The cast needs the command to be a SqlCommand; a command from any other provider throws
    ' InvalidCastException. On insert the stamp is output only. On update it is sent for the WHERE
    ' match and then overwritten with the new value.
    Dim parm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      parm.Direction = ParameterDirection.Output
    Else
      parm.Direction = ParameterDirection.InputOutput
      parm.Value = ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Validate all entered data and return a List of Validation Errors (if any)
  ''' Called BEFORE data saved to database.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errs As New List(Of IValidateRecordResult)
    ' The setter trims, so a description of only spaces arrives here as "" and is rejected. The
    ' 50-character limit comes only from the StringLength attribute, not from this check.
    If String.IsNullOrEmpty(PackrunGroupDescription) Then
      errs.Add(New ValidateRecordResult(PackrunGroup.DISPLAY_FIELDNAME, "Description must be specified."))
    End If
    Return errs
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      Dim args As New FilterArguments
      With args
			.ClearFilterParameters()
			' The record's own ID is excluded with "<>". A new record has ID 0, so every other row
			' with the same description counts as a duplicate.
			.PackrunGroupDescription("=") = PackrunGroupDescription
			.Id("<>") = ID
		End With
    If RecordCount(args) > 0 Then
      errors.Add(New ValidateRecordResult(PackrunGroup.DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' This fails when the stored stamp for OldID no longer equals the loaded one. The error is
    ' reported together with any duplicate-name error.
    If Not (IsTimeStampCurrent()) Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Test if this record has the same Concurrency Time Stamp as the last time it was SAVED.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function IsTimeStampCurrent() As Boolean
   ' The literal is never empty, so this always goes to the database.
   If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim args As New FilterArguments
      With args
        .ClearFilterParameters()
        ' OldID is used, matching the WHERE of the UPDATE.
        .Id() = OldId
        .ConcurTimeStamp() = ConcurTimeStamp
      End With

      Return ((IsTimeStampCurrent(args)))
    End If
  End Function

  ''' <summary>
  ''' DELETE ALL RECORD DETAILS WITH SAME ID
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="broadCastEvents"></param>
  ''' <param name="ignoreWarnings"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals succeeds only for a boxed Integer 0. A zero of another type goes on to OpenRecord.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NotOK, "Unable to delete " & ClassNameAsWords & " & record where PackrunGroupID has not been specified.") 'do not localise.
    End If
    Dim obj As IMethodResult

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        'all processing done on the server.
        obj = New MethodResult
        If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, obj.ErrorMessage) Then
          obj.Result = IMethodResult.MethodResultStatus.ServerError
          Return obj
        End If

        If broadCastEvents Then
          Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
        End If

        obj.Result = IMethodResult.MethodResultStatus.OK
        Return obj
      Case Else
        Try
          obj = OpenRecord(value)
          'This record has already been deleted, nothing left to do.
          If obj.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
          End If
          If obj.Result <> IMethodResult.MethodResultStatus.OK Then
            Return obj
          End If
          ' ignoreWarnings is passed as True, so only blocking errors (runs or product rates still
          ' using the group) stop the delete here. Warnings never do.
          obj = DeleteRecordOK(value, True)

          If obj.Result <> IMethodResult.MethodResultStatus.OK Then
            Return obj
          End If

          ' Order is check, then children, then the group row, then the audit. A failure at any
          ' step returns before the group row is touched.
          obj = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

          If obj.Result <> IMethodResult.MethodResultStatus.OK Then
            Return obj
          End If

          Dim args As New FilterArguments()
          With args
				.ClearFilterParameters()
				.Id() = value
			end with
          Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
          End Using

          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
             Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
          If TypeOf ex Is System.Data.SqlClient.SqlException Then
            ' Only a SqlException with this Number gets the foreign-key constraint message.
            ' Every other exception gets the generic text below.
            If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If

          Return New MethodResult("Error Deleting 'Packrun Group' Record: " & ex.Message, ex)
        End Try
    End Select
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim obj As New MethodResult(IMethodResult.MethodResultStatus.NotOK)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        'all processing done on the server.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, obj.ErrorMessage, obj.WarningMessage, ignoreWarnings) Then
          obj.Result = IMethodResult.MethodResultStatus.OK
        Else
          obj.Result = IMethodResult.MethodResultStatus.NotOK
        End If

        Return obj
      Case Else
        Dim childObj As Packrun
        Dim nChildRecordCount As Integer
        Dim ParentTypeName As String = ClassNameAsWords
        childObj = New Packrun(mSysArgs, mDbTransaction)
        ' Runs and product rates are counted as at the local Date.Now. Both counts are gathered
        ' first so the message lists every reason at once.
        nChildRecordCount = childObj.RecordCountByPackrunGroupId(value, Date.Now) 'or could be temporarily, or AsAt any other date.
        If nChildRecordCount > 0 Then
          obj.ErrorMessage &= ParentTypeName & " is currently assigned to " & nChildRecordCount & " " & childObj.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        Dim childObj2 As PackrunGroupProductRate
        Dim nChildRecordCount2 As Integer
        childObj2 = New PackrunGroupProductRate(mSysArgs, mDbTransaction)
        nChildRecordCount2 = childObj2.RecordCountByPackrunGroupId(value, Date.Now) 'or could be temporarily, or AsAt any other date.
        If nChildRecordCount2 > 0 Then
          obj.ErrorMessage &= ParentTypeName & " is currently assigned to " & nChildRecordCount2 & " " & childObj2.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' Len returns 0 for Nothing, so an ErrorMessage that was never set counts as no error.
        If Len(obj.ErrorMessage) > 0 Then
          Return obj
        End If

        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        If Len(obj.WarningMessage) > 0 Then
          Return obj
        End If

        obj.Result = IMethodResult.MethodResultStatus.OK
        Return obj
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The helper instance is built from mSysArgs only; mDbTransaction is not passed to it.
    Return DeleteRecordsByIds(New PackrunGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim args As New FilterArguments
    ' No filter is set beyond the defaults the FilterArguments constructor adds.
    Return DeleteRecordsByFilterArguments(args, False, False)
  End Function

  ''' <summary>
  ''' Delete the child records of a record.
  ''' </summary>
  ''' <param name="value">ID of record to delete</param>
  ''' <param name="broadCastEvents"></param>
  ''' <param name="ignoreWarnings"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' No child rows are deleted here. DeleteRecord depends on DeleteRecordOK having refused while
    ' runs or product rates still use the group.
    Try
      'DELETE CHILD RECORDS LAST 
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Packrun Group", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterargs As New FilterArguments
    If EnforceDelete Then filterargs.ClearFilterParameters()
    Return filterargs
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is never empty, so this early return never happens.
    If "DeletedDate".Length() = 0 Then
      'This table has NO deleted date field 
      Return
    End If

    'get the original deleted date.
    Dim obj As New PackrunGroup(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = obj.OpenRecord(value)

    If result.Result <> IMethodResult.MethodResultStatus.OK Then
      Throw New System.ApplicationException(result.ErrorMessage)
    End If

    'reset deleted date
    Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

    'set back to Empty date.
    obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    'save so that ConcurrencyStamp is affected
    result = obj.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.OK Then
      Throw New System.ApplicationException(result.ErrorMessage)
    End If
    'now reactivate any child records that have ALSO been deleted at the same time.
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Each run and product rate returned as at originalDeletedDate gets its own ReActivateRecord, so
  ''' its own children are handled the same way.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    Dim obj As Packrun
    obj = New Packrun(mSysArgs, mDbTransaction)
    Dim PackrunList As List(Of Packrun) = obj.ListAsPackrunsByPackrunGroupId(value, originalDeletedDate)
    For Each item As Packrun In PackrunList
      item.ReActivateRecord(item.ID)
    Next

    Dim obj2 As PackrunGroupProductRate
    obj2 = New PackrunGroupProductRate(mSysArgs, mDbTransaction)
    Dim PackrunGroupProductRateList As List(Of PackrunGroupProductRate) = obj2.ListAsPackrunGroupProductRatesByPackrunGroupId(value, originalDeletedDate)
    For Each item As PackrunGroupProductRate In PackrunGroupProductRateList
      item.ReActivateRecord(item.ID)
    Next

    'no more child records to reactivate, quit.
  End Sub

	Public Function PackrunGroups() As IQueryable(Of PackrunGroup)
    Return PackrunGroups(New FilterArguments)
  End Function

  ''' <summary>
  ''' Return a list of records as an IQueryable List for use with FluentNhibernate or similar frameworks
  ''' to enable Linq to be used.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function PackrunGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunGroup)
    Dim lst As New List(Of PackrunGroup)
    Dim dataTable As DataTable
    ' The column list matches GetOpenRecordSelect and FieldNames.OpenRecordSelect, because
    ' OpenRecordByDataRow reads these columns.
    Dim sql As String = "SELECT  PackrunGroupID, PackrunGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroup]"
    Dim orderBySql As String = String.Empty
    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
      dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    Dim row As DataRow
    For Each row In dataTable.Rows
      Dim obj As PackrunGroup
      obj = New PackrunGroup(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      lst.Add(obj)
    Next
    ' AsQueryable over an array runs LINQ in memory over the rows already loaded, not as SQL.
    Return lst.ToArray.AsQueryable
  End Function


  ''' <summary>
  ''' Return a list of records in a DataTable
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' List records based on values in IFilterArgument 
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns>DataTable</returns>
  ''' <remarks>Enhanced version for SPP application  02/01/2014 rev: 03/02/2014  16/05/2014</remarks>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sql = LIST_SQL
            sqlOrderBy = LIST_SQL_ORDER_BY
            sqlGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
          Return Data.ExecuteDataTable((mSysArgs), mDbTransaction, myDbCommand)
        End Using
    End Select
  End Function

  ''' <summary>
  ''' Return a list of records in a DataTable
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql As String
    Dim sqlOrderBy As String
    Dim sqlGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlOrderBy = ""
        sql = "SELECT  [dbo].[PackrunGroup].PackrunGroupID As [ID], [dbo].[PackrunGroup].PackrunGroupDescription AS [Description] FROM [dbo].[PackrunGroup]"
        ' This replaces the empty ORDER BY set above, so combo lists are always sorted by
        ' description.
        sqlOrderBy = " ORDER BY .[dbo].[PackrunGroup].PackrunGroupDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
  End Function


  ''' <summary>
  ''' Test if a specific record can be added into a datatable with the others possibly currently in the table.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' The uniqueness check is against the rows already in the DataTable, on description only,
    ' using the mapped column names.
    Dim s As String() = {PackrunGroup.DISPLAY_FIELDNAME}
    s = GetMappedFieldNames(s)
    Return Data.IsRecordUniqueInDataTable(datTable, row, s)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' Fetch A specific "list/status" for various GUI Controls to use.
  ''' Returns a datatable by default, but can accept some other object.
  ''' </summary>
  ''' <param name="filterArgs">Select Arguments</param>
  ''' <returns>DataTable</returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    Dim sql As String
    Dim sqlGroupBy As String
    ' A Nothing filter is replaced with the default arguments.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = "SELECT [dbo].[PackrunGroup].PackrunGroupID AS [ID], [dbo].[PackrunGroup].PackrunGroupDescription AS [Description], [dbo].[PackrunGroup].DeletedDate AS [Deleted Date], [dbo].[PackrunGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunGroup] "
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sql, sqlWhere, orderBySql, sqlGroupBy)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Dim dataset As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        dataset = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        ' In the local path every fetch name throws; named fetches exist only through
        ' DalvaVanProvider.
        Select Case fetchName
          Case Else
            Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
    Return dataset
  End Function

  ''' <summary>
  ''' INSERT/UPDATE a NON-BASE field value WITHOUT using "SaveRecord" which carries a lot of OVERHEADS.
  ''' Run as a separate db transaction
  ''' </summary>
  ''' <param name="methodName">Name of Method to Run e.g. AssignTranslationIDToStockItem</param>
  ''' <param name="szData">Data to be processed by the method.</param>
  ''' <param name="errmsg">ByRef - Resulting Error Message if unsuccessful</param>
  ''' <returns>True if successful, otherwise false.</returns>
  ''' <remarks></remarks>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        ' In the local path every method name returns False with an error message.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

   ''' <summary>
  ''' Perform a named operation using a DataSet.
  ''' </summary>
  ''' <param name="fetchName">Specific method to call, serialising and deserialising a DataSet object.</param>
  ''' <param name="dsData">The parameter value to be serialised as input and deserialised as output.</param>
  ''' <param name="errMsg">ByRef - Resulting Error Message if unsuccessful</param>
  ''' <returns>True if successful, otherwise false.</returns>
  ''' <remarks></remarks>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.MVC
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
      End Select
    End Select
  End Function

  ''' <summary>
  ''' Createin instace of a list of records 
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsPackrunGroups() As List(Of PackrunGroup)
    Return ListAsPackrunGroups(Nothing)
  End Function

  ''' <summary>
  ''' List records based on values in IFilterArgument 
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns>List of PackrunGroup</returns>
  ''' <remarks></remarks>
  Private Function ListAsPackrunGroups(ByVal filterArgs As IFilterArguments) As List(Of PackrunGroup)
    Dim lst As New List(Of PackrunGroup)
    Dim dataTable As DataTable
    Dim sql As String = "SELECT  PackrunGroupID, PackrunGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroup]"
    Dim orderBySql As String = String.Empty
    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
      dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    Dim row As DataRow
    For Each row In dataTable.Rows
      Dim obj As PackrunGroup
      obj = New PackrunGroup(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      lst.Add(obj)
    Next
    Return lst
  End Function


  Public Function PackrunGroupsByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunGroup)
    Dim args As New FilterArguments()
		With args
			' Adds ">=" on DeletedDate on top of the default DeletedDate parameter the constructor
			' adds.
			.DeletedDate(">=") = value
		End With
    Return PackrunGroups(args)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New FilterArguments()
		With args
			.DeletedDate(">=") = value
		End With
    Return ListAsDataTable(args)
  End Function

  Public Function ListAsPackrunGroupsByDeletedDate(ByVal value As Date) As List(Of PackrunGroup)
    Dim args As New FilterArguments()
		With args
			.DeletedDate(">=") = value
		End With
    Return ListAsPackrunGroups(args)
  End Function

  ''' <summary>
  ''' Convenience method to populate a combo control.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New FilterArguments()
		With args
			.DeletedDate(">=") = value
		End With
    Return FetchListForComboControl(args)
  End Function

  ''' <summary>
  ''' Convenience method to get record count based on value which is a non-unique key.
  ''' </summary>
  ''' <param name="value">non-unique field value</param>
  ''' <returns>Number of matching records</returns>
  ''' <remarks>This functionality is useful if you want to STOP deletion of a record e.g. in Child record checks</remarks>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim args As New FilterArguments()
		With args
			.DeletedDate(">=") = value
		End With
    Return RecordCount(args)
  End Function

  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.new(sysArgs)
  End Sub

  ''' <summary>
  ''' Constructor for data access object only, to be called internally to pass the WEB.NET page link which handles INSERTS/UPDATES/DELETES AND SELECTS
  ''' </summary>
  ''' <param name="transaction"></param>
  ''' <remarks></remarks>
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' Constructor for data access object only, to be called internally to pass the WEB.NET page link which handles INSERTS/UPDATES/DELETES AND SELECTS
  ''' </summary>
  ''' <param name="transaction"></param>
  ''' <remarks></remarks>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' Supplies the wording used in delete messages. Marks the table as having a DeletedDate
    ' column.
    Me.ClassNameAsWords = PackrunGroup.ClassNameToText
    UsesDeletedDate = True
  End Sub

	Public Overrides Function GetOpenRecordSelect() As String
	return "SELECT  PackrunGroupID, PackrunGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroup]"
end function

  ''' <summary>
  ''' Ability to Get SET some or ALL the fields in one go.
  ''' Note if the record data = 0 then this must be a NEW Record.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Property RecordData() As System.collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get

    Set(ByVal value As System.collections.Generic.Dictionary(Of Object, Object))
      ' Setting RecordData on an object with no row first creates one.
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow) 'sets all except RecordDeleted property
      ' OldID takes the loaded ID so the next UPDATE and timestamp check target this row. An ID of
      ' 0 marks the record as new.
      OldID = ID                'Maintains Original Concurrency 
      mbIsNew = (CInt(mDataRow("PackrunGroupID")) = 0)
      ' RecordDataToDataRow does not set RecordIsDeleted, so it is derived here from DeletedDate.
      RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
    End Set
  End Property

  ''' <summary>
  ''' The column names must match FieldNames.ToArray, which InitDataRow and GetFieldNames use. An ID
  ''' default of 0 means "new". CreatedDateTime has no default and is filled by AddNew.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable

      With .Columns.Add("PackrunGroupID", GetType(System.Int32))
        .DefaultValue = 0
      End With
      With .Columns.Add(DISPLAY_FIELDNAME, GetType(System.String))
        .DefaultValue = ""
      End With
      With .Columns.Add("DeletedDate", GetType(System.DateTime))
        .DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      End With
		With .Columns.Add("CreatedDateTime", GetType(System.DateTime))
      End With
		With .Columns.Add("ConcurTimeStamp", GetType(System.Byte()))
        .DefaultValue = Nothing
      End With
    End With
  End Sub

  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(PackrunGroup.TABLE_NAME, "PackrunGroupID", Nothing)
      End Get
      Set(ByVal value As Integer)
        MyBase.SetFilter(PackrunGroup.TABLE_NAME, "PackrunGroupID", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PackrunGroupDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(PackrunGroup.TABLE_NAME, PackrunGroup.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        MyBase.SetFilter(PackrunGroup.TABLE_NAME, PackrunGroup.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(PackrunGroup.TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(PackrunGroup.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      MyBase.SetDateRange(PackrunGroup.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(PackrunGroup.TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(PackrunGroup.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      MyBase.SetDateRange(PackrunGroup.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(PackrunGroup.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        MyBase.SetFilter(PackrunGroup.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
    Public Sub New()
      ' Every FilterArguments starts with the base class's default DeletedDate parameter;
      ' ClearFilterParameters is called where callers want to reset it.
      AddDefaultDeletedDateParameter(PackrunGroup.TABLE_NAME, "DeletedDate")
    End Sub

  End Class

  ''' <summary>
  ''' Constants represent the database field names.
  ''' </summary>
  ''' <remarks>Use these only in parameterized SQL Statements.</remarks>
  Public Class FieldNames

		Public Const Id As String = "PackrunGroupID" 'Preferred to the next field which is unique per table e.g. xxId a Unique DatabaseField 
		Public Const PackrunGroupId As String = "PackrunGroupID"
    Public Const PackrunGroupDescription As String = "PackrunGroupDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  PackrunGroupID, PackrunGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroup]"
    'add new fields here when required

    Public Shared Function ToArray() As String()
      'update the total number of fields with the Array size e.g. (4) 0 TO 4 = 4+1=5 fields
      Return New String(4) {"PackrunGroupID", PackrunGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function

  End Class

End Class
