Imports System.Drawing
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Adapters
Imports DorleZa.Interfaces
Imports DorleZa.Models


Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports System.Runtime.Serialization
Imports DorleZa.RegistryWrappers
''' <summary>
''' Business object over one DataRow of [dbo].[OrderVersionReason]. DeletedDate marks soft deletion
''' (EmptyDateValue means active), and ConcurTimeStamp guards updates against concurrent edits.
''' </summary>
<DataContract()> Public Class OrderVersionReason
Inherits BaseBusinessClass
 
  ''' <summary>
  ''' This is also the description column's name in SQL, in the DataRow and in parameter names.
  ''' Changing it renames all of them.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME = "OrderVersionReasonDescription" 
  Public Const ClassNameToText As String = "Order Version Reason"
  ''' <summary>
  ''' The bracketed name is pasted into SQL text and used as the table key for filter parameters.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[OrderVersionReason]" 

  ''' <summary>
  ''' Optional parameter for some databases such as ms_Access.  ADO has to do a foreign key load for ms_Access, this flag is used to skip the uniquess check during that phase
  ''' </summary>
  ''' <remarks></remarks>
  Public SkipDbUniquesness As Boolean 

  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."    
  ''' <summary>
  ''' The aliases are the column headings list screens show. No WHERE is included because
  ''' CreateCommand adds the filter.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT OrderVersionReasonId, OrderVersionReasonCode As [Order Version Reason Code], OrderVersionReasonDescription As [Order Version Reason Description] FROM [dbo].[OrderVersionReason]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderVersionReasonDescription" 

	''' <summary>
	''' Maps a property to its column for filter expressions. Any property not listed throws
	''' NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Dim sFieldName As String
		Select Case m.Name
			Case Is = "ID" : sFieldName = "OrderVersionReasonId"
			Case Is = "OrderVersionReasonCode" : sFieldName = "OrderVersionReasonCode"
			Case Is = DISPLAY_FIELDNAME : sFieldName = DISPLAY_FIELDNAME
			Case Is = "DeletedDate" : sFieldName = "DeletedDate"
			Case Is = "CreatedDateTime" : sFieldName = "CreatedDateTime"
			Case Is = "ConcurTimeStamp" : sFieldName = "ConcurTimeStamp"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		GetPropertysFieldName = sFieldName
	End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Returns a textual representation that identifies this business object.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function
  ''' <summary>
  ''' The result is the code alone, and ToString returns this as well.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get 
      Dim s As New StringBuilder
      If s.Length > 0 Then
        s.Append(", ")
      End If 
      s.Append(OrderVersionReasonCode)
      Return s.ToString
    End Get
  End Property
  Public Overrides ReadOnly Property FindMember() As String
    Get 
      Return "OrderVersionReasonCode"
    End Get
  End Property
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "OrderVersionReasonId"
		End Get
	End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get 
      Return "OrderVersionReasonId"
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get 
      Return OrderVersionReason.DISPLAY_FIELDNAME 
    End Get
  End Property
  Public Overrides ReadOnly Property TableName() As String
    Get 
      Return OrderVersionReason.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
 ''' Exposes the ID as an object so as IBusinessObjects are bound to controls correctly - even when these may be bound to integer or guid IDs
 ''' </summary>
 ''' <value></value>
 ''' <returns></returns>
 ''' <remarks></remarks>
  Public Overrides Property ID() As Object
        Get
      ' DBNull is reported as 0. OpenRecord, DeleteRecord and RecordData all treat 0 as "no Id".
      Return If(IsDBNull(mDataRow(FieldNames.OrderVersionReasonId)), 0, mDataRow(FieldNames.OrderVersionReasonId))
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reads back as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow(OrderVersionReason.FieldNames.OrderVersionReasonId) = DBNull.Value
            Else
        mDataRow(OrderVersionReason.FieldNames.OrderVersionReasonId) = Value
            End If
        End Set
    End Property

	<DisplayName("Code"), RadPropertyKey(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.OrderVersionReasonCode), StringLength(10), Required(ErrorMessage:="Code is required")>
	Public Property OrderVersionReasonCode() As String
		Get
			Return CType(mDataRow(OrderVersionReason.FieldNames.OrderVersionReasonCode), String)
		End Get
		Set(ByVal value As String)
			' Trim turns Nothing into "" and strips outer spaces. The 10-character limit and the
			' duplicate-code check therefore apply to the trimmed code.
			mDataRow(OrderVersionReason.FieldNames.OrderVersionReasonCode) = Trim(value)
		End Set
	End Property

	<DisplayName("Description"), RadPropertyKey(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.OrderVersionReasonDescription), StringLength(50), Required(ErrorMessage:="Description is required")>
	Public Property OrderVersionReasonDescription() As String
		Get
			Return CType(mDataRow(OrderVersionReason.DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal value As String)
			mDataRow(OrderVersionReason.DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

        ''' <summary>
        ''' Set to Current Date value to flag record as deleted.  In a delete scenario, the record will be updated and marked as deleted by setting the date/time to the current value.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
	<DisplayName("Deleted Date"), RadPropertyKey(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return CType(mDataRow(OrderVersionReason.FieldNames.DeletedDate), DateTime)
		End Get
        Set(value As DateTime)
            ' DateTime.MinValue and Constants.EmptyDateValue both mean "not deleted".
            ' RecordIsDeleted is kept in step with every assignment, including reactivation.
            If value = DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(OrderVersionReason.FieldNames.DeletedDate) = value
        End Set
	End Property

	<DisplayName("Created Date Time"), RadPropertyKey(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' An unset creation time returns DateTime.MinValue instead of throwing on DBNull.
			Return If(IsDBNull(mDataRow(OrderVersionReason.FieldNames.CreatedDateTime)), CType(Nothing, DateTime), CType(mDataRow(OrderVersionReason.FieldNames.CreatedDateTime), DateTime))
		End Get
	End Property

	<DisplayName("Concur Time Stamp"), RadPropertyKey(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
      ' An unset stamp returns Nothing, as on a record not yet saved.
      Return If(IsDBNull(mDataRow(OrderVersionReason.FieldNames.ConcurTimeStamp)), CType(Nothing, Byte()), CType(mDataRow(OrderVersionReason.FieldNames.ConcurTimeStamp), Byte()))
		End Get
        Set(value As Byte())
            mDataRow(OrderVersionReason.FieldNames.ConcurTimeStamp) = value
        End Set
	End Property

''' <summary>
''' mbIsNew selects the INSERT path, and OldId 0 marks no loaded Id. CreateDataRow runs before the
''' two dates are set so they are not overwritten by column defaults.
''' </summary>
Public Overrides Sub AddNew()
  mbIsNew = True
  Me.OldId = 0
  Me.RecordIsDeleted = False
  mDataRow = CreateDataRow()
  ' This time is held only in the row. The INSERT column list does not include CreatedDateTime.
  mDataRow(OrderVersionReason.FieldNames.CreatedDateTime) = DateTime.Now
  ' New records start active. This matches the column default in mDataTableInit.
  mDataRow(OrderVersionReason.FieldNames.DeletedDate) = Constants.EmptyDateValue
End Sub

''' <summary>
''' Field values are kept, but Id 0 and mbIsNew make the next save an INSERT. Its ConcurTimeStamp
''' parameter is output only, so the copied stamp is not sent.
''' </summary>
Public Overrides Sub Clone()
  mbIsNew = True
  Me.OldId = 0
  mDataRow(OrderVersionReason.FieldNames.OrderVersionReasonId) = 0
End Sub

''' <summary>
''' Verify whether a record exists in this table based on the filter arguments combinations.
''' </summary>
''' <param name="filterArgs"></param>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
  Return MyBase.RecordExists(filterArgs)
End Function

  ''' <summary>
  ''' Test if record exists for a given Id.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull returns before CType, which would throw on it.
		If IsDBNull(value) Then
			Return False
		End If
		Dim filterArgs As New OrderVersionReason.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CType(value, Integer)
      Return RecordExists(filterArgs)
    End With
  End Function

''' <summary>
''' Instantiates and sets vaues for a data row for the current business object from given business class with 'equivalent fields' or at least the same cmd text column/criteria
''' </summary>
''' <param name="dataRow"></param>
''' <remarks></remarks>
Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
  ' A new instance's table supplies an empty row with this class's columns and defaults.
  Dim filterDataRow As DataRow = New OrderVersionReason(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
  InitDataRow(dataRow, filterDataRow, FieldNames.ToArray)
End Sub

''' <summary>
''' Given a particular value, performs a search in specified field and returns a record ID (key)
''' </summary>
''' <param name="value"></param>
''' <returns></returns>
''' <remarks>Implemented specifically to circumvent requirement by ISingleKey objects to be searched by criteria only by code</remarks>
Public Function GetIdByCode(value As String) As Integer
  Return MyBase.GetIdByCode(Of Integer)(value)
End Function

Public Overrides Function GetFieldNames() As String()
  Return FieldNames.ToArray
End Function

Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' CInt(Nothing) is 0, so a missing value is refused here as well. DBNull or non-numeric
		' text throws instead.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, "Unable to open record where Id has not been specified.")
		End If

		Dim filterArgs As New OrderVersionReason.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CType(value, Integer)
			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
''' <summary>
''' The code is matched exactly with "=". Stored codes are trimmed, so pass a trimmed value.
''' </summary>
Public Function OpenRecordByOrderVersionReasonCode(ByVal orderVersionReasonCode As String) As IMethodResult
Dim filterArgs As New OrderVersionReason.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.OrderVersionReasonCode("=") = orderVersionReasonCode
			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function
Public Function RecordExistsForOrderVersionReasonCode(ByVal orderVersionReasonCode As String) As Boolean
Dim filterArgs As New OrderVersionReason.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.OrderVersionReasonCode("=") = orderVersionReasonCode
			Return RecordExists(filterArgs)
		End With
	End Function

  ''' <summary>
  ''' Save the loaded record into the Db Server.
  ''' </summary>
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

''' <summary>
''' Override for Save to db functionality for this business class.  Inserts or updates as necessary.
''' </summary>
Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

  Dim retResult As IMethodResult = New MethodResult

  ' The event kind is taken before saving because a successful save clears mbIsNew.
  Dim eventKey As IObjectEvents.zalbeRexAction 
  If mbIsNew Then
    eventKey = IObjectEvents.zalbeRexAction.AddNew
  Else
    eventKey = IObjectEvents.zalbeRexAction.Saved
  End If

  With Me

    ' On Server and SingleTierClient the provider does the whole save and its result is returned.
    ' Validation, the change test and the SQL below run only for other client types.
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
        Dim serverResult As New MethodResult
        If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage) = True Then
          If broadCastEvents Then Me.Broadcast(eventKey, Me.ID)
          serverResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          serverResult.Result = IMethodResult.MethodResultStatus.FailedAtClientTier
        End If
        Return serverResult
    End Select

    ' Reset Reopen variable becuase record may not be saved until successfull data entry
    .ReOpenRequired = False

    ' Field checks and database checks (duplicate code, stale timestamp) are both collected before
    ' any write. Any error returns them all without touching the table.
    Dim errorList As List(Of IValidateRecordResult) = Me.ValidateRecord()
    Me.ValidateRecordUsingDatabase(errorList)
    If errorList.Count > 0 Then
      Return New MethodResult(errorList)
    End If

    ' With nothing changed this returns Successful without a database call, so no audit and no
    ' broadcast take place.
    If HasChanges = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If

    Try
      Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(.mDb, .mbIsNew)

      ' Zero rows affected means the UPDATE's id-plus-timestamp match failed. ReOpenRequired tells
      ' the caller to reload before editing again.
      If Data.ExecuteNonQuery(.mSysArgs, .mDbTransaction, dbCommand) = 0 Then
        .ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordOutOfDate)
      Else
        ' A new record's identity comes only from the ReturnId output parameter. Before this line
        ' the row still holds Id 0.
        If .mbIsNew Then .mDataRow(FieldNames.OrderVersionReasonId) = CInt(.mDb.GetParameterValue(dbCommand, "ReturnId"))
        If OrderVersionReason.FieldNames.ConcurTimeStamp.Length > 0 Then .mDataRow(OrderVersionReason.FieldNames.ConcurTimeStamp) = .mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
        ' The audit runs before AcceptChanges, while the DataRow still holds both its original and
        ' its changed values.
        .SaveRecordAudit(eventKey)
        .mDataRow.AcceptChanges()

        If broadCastEvents Then Me.Broadcast(eventKey, Me.ID)

        ' OldId and mbIsNew are updated only after the write succeeds. A later save then becomes
        ' an UPDATE keyed on this Id.
        .OldId = .ID
        .mbIsNew = False
        retResult.Result = IMethodResult.MethodResultStatus.Successful
      End If

    Catch ex As Exception
      ' Exceptions are returned inside the result and not rethrown.
      retResult = New MethodResult("Error Saving Order Version Reason", ex)
    End Try

    Return retResult

  End With

End Function

Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
  Select Case Me.mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
      Dim serverResult As New MethodResult
      If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, serverResult.ErrorMessage) = True Then
        serverResult.Result = IMethodResult.MethodResultStatus.Successful
      Else
        serverResult.Result = IMethodResult.MethodResultStatus.FailedAtClientTier
      End If
      Return serverResult
  End Select

  '-----------------------------------------------------------------------------
  ' "THIS CODE REPLACES redundant code that I was getting in CheckListGeneric "
  '
  ' When checked fields are unchecked set either delete now flag or set default
  ' field values as per specified to be deleted.
  '-----------------------------------------------------------------------------

  Dim result As IMethodResult
	Dim mainId As Integer = CInt(parentId)

  Dim filterArgs As New OrderVersionReason.FilterArguments

  With filterArgs

		'>----------------------------------------
		' Process Checked Items
		'>-----------------------------------------
		Dim idx As Integer
		For idx = 0 To checkedValues.Length - 1
			Dim subId As Integer = CInt(checkedValues(idx))
			.ClearFilterParameters()
			If RecordExists(filterArgs) = False Then
				AddNew()
				result = SaveRecord(False)
				If result.Result <> IMethodResult.MethodResultStatus.Successful Then
					Return result
				End If
			End If
		Next

		'>-------------------------------------------
		' Process Items Unchecked
		'>-------------------------------------------
		For idx = 0 To unCheckedValues.Length - 1
			Dim subId As Integer = CInt(unCheckedValues(idx))
			.ClearFilterParameters()
			.Id("=") = subId
			If RecordExists(filterArgs) Then
				Me.EnforceDelete = True
				result = DeleteRecordsByFilterArguments(filterArgs, False, True)
				If result.Result <> IMethodResult.MethodResultStatus.Successful Then
					Return result
				End If
			End If
		Next
  End With

  Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

''' <summary>
''' Determines whether an insert or update operation is required for save, then creates the sql command for the save operation
''' </summary>
''' <remarks></remarks>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
  Dim myDbCommand As DbCommand
  ' Insert or update is chosen from mbIsNew. bIsInsert only sets the direction of the timestamp
  ' parameter, so callers must pass the same flag, as SaveRecord does.
  If Me.mbIsNew Then
    myDbCommand = Me.CreateInsertDbCommand(myDb)
  Else
    myDbCommand = Me.CreateUpdateDbCommand(myDb)
  End If
  Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
  Return myDbCommand   
End Function

''' <summary>
''' Provides sql insert string command (with parameter placeholders) for the current business object.  
''' </summary>
''' <param name="myDb"></param>
''' <returns></returns>
''' <remarks></remarks>
Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

  Dim strSql As New StringBuilder 
  strSql.Append("INSERT INTO [dbo].[OrderVersionReason](")
		strSql.Append(FieldNames.OrderVersionReasonCode)
		strSql.Append(", " & OrderVersionReason.DISPLAY_FIELDNAME)
		strSql.Append(", " & OrderVersionReason.FieldNames.DeletedDate)
		strSql.Append(") VALUES(")
		strSql.Append(" @" & OrderVersionReason.FieldNames.OrderVersionReasonCode)
		strSql.Append(", @" & OrderVersionReason.DISPLAY_FIELDNAME)
		strSql.Append(", @" & OrderVersionReason.FieldNames.DeletedDate)
  ' This runs in the same batch as the INSERT. SCOPE_IDENTITY returns the identity made in this
  ' scope, and the server-generated ConcurTimeStamp is read back into the output parameters that
  ' SaveRecord copies into the row.
  strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" &
    " FROM [dbo].[OrderVersionReason]" &
    " WHERE OrderVersionReasonId= SCOPE_IDENTITY()")


  Return myDb.GetSqlStringCommand(strSql.ToString)
End Function

''' <summary>
''' Provides sql update string command (with parameter placeholders) for the current business object.  
''' </summary>
''' <param name="myDb"></param>
''' <returns></returns>
''' <remarks></remarks>
Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
  Dim strSql As New StringBuilder
  strSql.Append("UPDATE [dbo].[OrderVersionReason] SET ")
  strSql.Append(Me.SaveRecordUpdateSQLGet)
  ' Matching on ConcurTimeStamp as well as the Id means a row changed by someone else since it was
  ' loaded matches nothing. ExecuteNonQuery then returns 0 and SaveRecord reports RecordOutOfDate
  ' instead of overwriting the other change.
  strSql.Append(" WHERE OrderVersionReasonId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
  ' ReturnId is set to WhereId so one output parameter serves both insert and update. The new
  ' ConcurTimeStamp is read back so the next save's WHERE matches the row as it now stands.
  strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVersionReason] WHERE OrderVersionReasonId=@WhereId")

  Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
  ' WhereId takes OldId, the Id the record was loaded with, rather than the current ID column.
  ' SaveRecord sets OldId only after a successful write.
  myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
  Return dbCommand
End Function

''' <summary>
''' Saves mapped field names and values.
''' </summary>
''' <param name="myDbCommand"></param>
''' <remarks>Note that the insert as generated for this table also saves default values specified in the metadata DefaultValue value for this table/field</remarks>
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		' Parameter names equal the column names, matching the @placeholders in the INSERT text.
		myDb.AddInParameter(myDbCommand, FieldNames.OrderVersionReasonCode, DbType.String, OrderVersionReasonCode)
		myDb.AddInParameter(myDbCommand, OrderVersionReason.DISPLAY_FIELDNAME, DbType.String, OrderVersionReasonDescription)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		' DirectCast to SqlCommand throws InvalidCastException for any other provider, so saving
		' needs a SQL Server Database. On insert the stamp is output only. On update it carries
		' the loaded stamp for the WHERE and returns the new one.
		With DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
			If bIsInsert Then
				.Direction = ParameterDirection.Output
			Else
				.Direction = ParameterDirection.InputOutput
				.Value = Me.ConcurTimeStamp
			End If
		End With
		' Read back by SaveRecord for new records only.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

End Sub

''' <summary>
''' Performs validation on each individual record field and returns collection of validation error(s)
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

  Dim errorList As New List(Of IValidateRecordResult)

  ' The setters trim, so a code or description made only of spaces arrives here as "" and fails.
  If String.IsNullOrEmpty(Me.OrderVersionReasonCode) Then errorList.Add(New ValidateRecordResult(FieldNames.OrderVersionReasonCode, "Code must be specified."))
  If String.IsNullOrEmpty(Me.OrderVersionReasonDescription) Then errorList.Add(New ValidateRecordResult(OrderVersionReason.DISPLAY_FIELDNAME, "Description must be specified."))

  Return errorList

End Function

  ''' <summary>
  ''' Check record validity using existing database information
  ''' </summary>
  ''' <param name="errors">Error list to add validation errors to</param>
  ''' <remarks></remarks>
 	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		Dim filterArgs As New OrderVersionReason.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' Duplicate on Code   
			.OrderVersionReasonCode("=") = Me.OrderVersionReasonCode
			' Excluding the record's own Id stops an existing record counting itself when it is
			' saved again. A new record has Id 0.
			.Id("<>") = CInt(Me.ID)
			If Me.RecordCount(filterArgs) > 0 Then
				' The message points users to deleted records because a soft-deleted record may
				' hold the same code.
				errors.Add(New ValidateRecordResult(FieldNames.OrderVersionReasonCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If

			' Concurrency / timestamp check
			If Me.IsTimeStampCurrent = False Then
				errors.Add(New ValidateRecordResult(OrderVersionReason.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
			End If
		End With

	End Sub

''' <summary>
''' Ensure that the current record time stamp is still current in the database
''' </summary>
''' <remarks></remarks>
Public Overloads Overrides Function IsTimeStampCurrent() As Boolean
  If OrderVersionReason.FieldNames.ConcurTimeStamp.Length = 0 Then
    Return True
  End If

  Dim filterArgs As New OrderVersionReason.FilterArguments
  With filterArgs
    .ClearFilterParameters()
    .Id("=") = CInt(Me.OldId)
    .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    Return IsTimeStampCurrent(filterArgs)
  End With

End Function
  
#Region "Delete step 1"

  ''' <summary>
  ''' Start point for deleting a record public API (exposed to consumers). - directs to inherited generic function.
  ''' </summary>
  ''' <param name="value">ID to delete</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals compares the type as well, so only a boxed Integer 0 is caught here. Nothing throws
    ' NullReferenceException.
    If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, "Unable to delete " & Me.ClassNameAsWords & " & record where OrderVersionReasonId has not been specified.")
		End If

    Dim dmrResult As IMethodResult

    ' On Server and SingleTierClient the provider performs the delete. The open, permission, child
    ' and delete steps below run only for other client types.
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
        dmrResult = New MethodResult
        If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, dmrResult.ErrorMessage) = True Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.PreDelete, value)
          dmrResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          dmrResult.Result = IMethodResult.MethodResultStatus.FailedAtClientTier
        End If
        Return dmrResult
    End Select

    Try

      ' Attempt to reopen the designated record ready for deletion...
      dmrResult = Me.OpenRecord(value)
      If dmrResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction)) And (Me.EnforceDelete = False) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      End If
      If dmrResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return dmrResult
      End If

      ' Test if the delete should be permitted ...
      dmrResult = Me.DeleteRecordOK(value, True)
      If dmrResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return dmrResult
      End If

      ' Delete any Child Objects ...
			dmrResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
      If dmrResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return dmrResult
      End If

      ' Delete this object instance ...
      Dim filterArgs As New OrderVersionReason.FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CType(value, Integer)
				Using d As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
					Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, d)
				End Using
			End With
      ' RecordIsDeleted, the audit and the broadcast follow only after the delete command has run
      ' without an exception.
      Me.RecordIsDeleted = True
      Me.DeleteRecordAudit()
      If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.PreDelete, value)
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

			If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
				'SQL db-level Relational Integrity Error so let's make the message a bit more 
				'preferable/readable for the consumer.
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
			Return New MethodResult("Error Deleting 'Order Version Reason' Record: " & ex.Message, ex)
		End Try

  End Function

    ''' <summary>
    ''' Tests whether or not it is permissible to delete the current business object.  Does not test for any child/joined objects.
    ''' </summary>
    ''' <param name="value">Id of record in question</param>
    ''' <param name="ignoreWarnings">Flag set to indicate whether or not to return messages for warnings or just errors</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as FailedValidation and becomes Successful only through the checks
        ' below. Any error message blocks. A warning blocks only when ignoreWarnings is False.
        Dim dmrResult As New MethodResult(IMethodResult.MethodResultStatus.FailedValidation)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, dmrResult.ErrorMessage, dmrResult.WarningMessage, ignoreWarnings) = True Then
                    dmrResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    dmrResult.Result = IMethodResult.MethodResultStatus.FailedValidation
                End If
                Return dmrResult
        End Select

        Dim ClassName As String = Me.ClassNameAsWords

        If Len(dmrResult.ErrorMessage) > 0 Then
            Return dmrResult
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
        If Len(dmrResult.WarningMessage) > 0 Then
            Return dmrResult
        End If
        dmrResult.Result = IMethodResult.MethodResultStatus.Successful
        Return dmrResult

    End Function


#End Region

#Region "Delete step 2"

  ''' <summary>
  ''' Delete Multiple records based on a collection of Id's.
  ''' </summary>
  ''' <param name="ids">Collection of Id to delete</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New OrderVersionReason(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

    ''' <summary>
    ''' Delete all records for this table in immediate mode without checking for prerequisites
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New OrderVersionReason.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Try
      ' delete optional child items
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Order Version Reason", ex)
    End Try

  End Function

  Private Function GetDeleteFilterArguments() As OrderVersionReason.FilterArguments
		Dim filterArgs As New OrderVersionReason.FilterArguments()
		' If warning level is to ignore warnings then execute straight delete
		If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

#End Region

#Region "reactivate a record"

  ''' <summary>
  ''' Flags a soft deleted record as active and takes into account any timeframe limitations when doing so.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub ReActivateRecord(value As Object)
    If Not "DeletedDate".Length = 0 Then
      ' A separate instance does the work, so this object's loaded values and flags are left
      ' untouched. Open and save failures are thrown as InvalidOperationException carrying the
      ' result's message.
      Dim recordToReinstate As New OrderVersionReason(Me.mSysArgs, Me.mDbTransaction)
      Dim result As IMethodResult = recordToReinstate.OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New InvalidOperationException(result.ErrorMessage)
      End If
      ' Fetch deleted date, subtract a minute and save this date for child reactivation, use local variable to avoid 
      ' circular reference.  (Also enable updating record even if it has been deleted longer that current nuDeleteWarnDays number of days
      Dim originalDeletedDate As DateTime = recordToReinstate.DeletedDate.AddMinutes(-1)
      recordToReinstate.DeletedDate = Constants.EmptyDateValue
      ' SaveRecord runs the usual validation. A duplicate code or a stale timestamp stops the
      ' reactivation with an exception.
      result = recordToReinstate.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New InvalidOperationException(result.ErrorMessage)
      End If
      ' Clever mechanism to reactivate deleted children that were deleted at the same time
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
' reactivate optional child items

  End Sub

#End Region

#Region "Fetch Methods"
  ''' <summary>
  ''' Fetches a record set of type OrderVersionReason based on specified filter arguments passed in.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function OrderVersionReasons() As IQueryable(Of OrderVersionReason)
    Return OrderVersionReasons(New OrderVersionReason.FilterArguments)
  End Function

	''' <summary>
	''' The results are built in memory, so LINQ applied to the returned IQueryable runs over the
	''' array and not in SQL. An empty orderBySql leaves the row order to the database.
	''' </summary>
	Private Function OrderVersionReasons(ByVal filterArgs As IFilterArguments) As IQueryable(Of OrderVersionReason)

		Dim list As New List(Of OrderVersionReason)

		' process return and put into collection  
		Dim dTable As DataTable
		Dim selectSql As String = "SELECT  " &
      FieldNames.OrderVersionReasonId & ", " &
      FieldNames.OrderVersionReasonCode & ", " &
      FieldNames.OrderVersionReasonDescription & ", " &
      FieldNames.DeletedDate & ", " &
      FieldNames.CreatedDateTime & ", " &
      FieldNames.ConcurTimeStamp &
      " FROM " & OrderVersionReason.TABLE_NAME
		Dim orderBySql As String = String.Empty
		Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSql, orderBySql)
      dTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
    End Using

		Dim dRow As DataRow
		Dim dBusObj As OrderVersionReason
		For Each dRow In dTable.Rows
      dBusObj = New OrderVersionReason(Me.mSysArgs, Me.mDbTransaction)
      dBusObj.OpenRecordByDataRow(dRow)
      list.Add(dBusObj)
		Next

		Return list.ToArray.AsQueryable
	End Function

	''' <summary>
	''' Lists all of the records for the current business object and returns results as DataTable for performance purposes and other possible exception cases
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New OrderVersionReason.FilterArguments)
  End Function
  ''' <summary>
  ''' Either fetch a list of all OrderVersionReasons or performs a lookup using specified filter arguments.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    ' Added delegation to callers data object when in client tier
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
        Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select
		Dim selectSql As String
    Dim orderBySql As String
    Dim groupBySql As String
    ' Only an empty argument is supported, and VB string comparison treats Nothing as "". Any
    ' other value throws NotImplementedException.
    Select Case filterArgs.OptionalStringArgument
      Case "" ' No parameters passed in
        selectSql = LIST_SQL
        orderBySql = LIST_SQL_ORDER_BY
        groupBySql = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

    End Select
    Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSql, Data.CreateWhereFromArrayList(filterArgs), orderBySql, groupBySql)
      Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
    End Using
	End Function
    ''' <summary>
    ''' Lists all of the records for the current business object and returns results as DataTable that is filtered for valid records to be used as data source for combo or list box controls
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New OrderVersionReason.FilterArguments)
    End Function
  ''' <summary>
  ''' Fetches a collection of individual fields of type string for list based controls such as combobox that may be bound to a datasource.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    Dim selectSql, groupBySql, orderBySql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
				groupBySql = "" 
				orderBySql = "" 
				selectSql = "SELECT " & _
      " [dbo].[OrderVersionReason].OrderVersionReasonId" & _
      " As [ID], [dbo].[OrderVersionReason].OrderVersionReasonCode AS [Code]" & _
      " FROM [dbo].[OrderVersionReason]"
				orderBySql = " ORDER BY [dbo].[OrderVersionReason].OrderVersionReasonCode ASC"

				selectSql = "SELECT " & _
      " [dbo].[OrderVersionReason].OrderVersionReasonId" & _
      " As [ID], [dbo].[OrderVersionReason].OrderVersionReasonDescription AS [OrderVersionReasonDescription]" & _
      " FROM [dbo].[OrderVersionReason]"

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

  End Function

  ''' <summary>
  ''' Test if a given data row represents a unique item within the given datatable.  Returns true if there is another record in the table
  ''' with identitical values.  Overload to either return mapped field names and/or cater for additional parameters within the where clause
  ''' of the filter commands in the calling function.
  ''' </summary>
  ''' <param name="datTable">Table in question</param>
  ''' <param name="row">Row to verify as unique</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' Uniqueness is judged on the code alone, as in the duplicate check in
    ' ValidateRecordUsingDatabase.
    Dim fieldNames() As String = {"OrderVersionReasonCode"}
    fieldNames = GetMappedFieldNames(fieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
  End Function

#End Region

#Region "Fetch List"
  ''' <summary>
  ''' Lists OrderVersionReason classes based on current filter arguments and returns this as a collection of base classes
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

	''' <summary>
	''' Lists OrderVersionReason classes based on current filter arguments and returns this as a collection of base classes
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
  Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    ' A missing filter is replaced by a new FilterArguments, which brings the default DeletedDate
    ' parameter with it.
    If filterArgs Is Nothing Then filterArgs = New OrderVersionReason.FilterArguments
    Dim selectSql, groupBySql, whereSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
				selectSql = "SELECT " & OrderVersionReason.TABLE_NAME & "." & OrderVersionReason.FieldNames.OrderVersionReasonId & " AS [" & "ID" & "], " & OrderVersionReason.TABLE_NAME & "." & OrderVersionReason.FieldNames.OrderVersionReasonCode & " AS [" & "Code" & "], " & OrderVersionReason.TABLE_NAME & "." & OrderVersionReason.DISPLAY_FIELDNAME & " AS [" & "Description" & "], " & OrderVersionReason.TABLE_NAME & "." & OrderVersionReason.FieldNames.DeletedDate & " AS [" & "Deleted Date" & "], " & OrderVersionReason.TABLE_NAME & "." & OrderVersionReason.FieldNames.ConcurTimeStamp & " AS [" & "Concur Time Stamp" & "]" & " FROM " & OrderVersionReason.TABLE_NAME & " "

        groupBySql = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

    End Select
    whereSql = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

  End Function

  ''' <summary>
  ''' Acts as a placeholder for any DataSet fetches which can be added to as required.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    ' Outside the server tiers no named fetch exists, so every fetchName throws
    ' NotImplementedException.
    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
        Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
    End Select

  End Function
#End Region

#Region "Perform Generic Operations"

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    ' perform any other custom operations here...

    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
        Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    ' Outside the server tiers every method name is refused, returning False with errmsg set.
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
        Return False
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case Me.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.SingleTierClient
        Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
        Return False
    End Select

  End Function


#End Region

#Region "Convertors"

  ''' <summary>
  ''' Lists class data and returns this as a collection of derived classes cast as their base type (IBusinessObject).
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsOrderVersionReasons() As List(Of OrderVersionReason)
    ' No FilterArguments are built here, unlike OrderVersionReasons(). The default DeletedDate
    ' parameter added by the FilterArguments constructor is therefore not supplied.
    Return ListAsOrderVersionReasons(Nothing)
  End Function

	Private Function ListAsOrderVersionReasons(ByVal filterArgs As IFilterArguments) As List(Of OrderVersionReason)

		Dim list As New List(Of OrderVersionReason)
    Dim dTable As DataTable

    Dim selectSql As String = "SELECT  " &
      FieldNames.OrderVersionReasonId & ", " &
      FieldNames.OrderVersionReasonCode & ", " &
      FieldNames.OrderVersionReasonDescription & ", " &
      FieldNames.DeletedDate & ", " &
      FieldNames.CreatedDateTime & ", " &
      FieldNames.ConcurTimeStamp &
      " FROM " & OrderVersionReason.TABLE_NAME
    Dim orderBySql As String = String.Empty

    Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSql, orderBySql)
      dTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
    End Using

    Dim dRow As DataRow
    Dim dBusObj As OrderVersionReason
    For Each dRow In dTable.Rows
      dBusObj = New OrderVersionReason(Me.mSysArgs, Me.mDbTransaction)
      dBusObj.OpenRecordByDataRow(dRow)
      list.Add(dBusObj)
    Next

    Return list

  End Function
    ''' <summary>
    ''' Lists all properties selected, ensures only unique rows are returned for the properties selected
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsOrderVersionReasonsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of OrderVersionReason)
        Dim list As New List(Of OrderVersionReason)
        Dim dTable As DataTable
        dTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim dRow As DataRow
        Dim dBusObj As OrderVersionReason
        For Each dRow In dTable.Rows
            dBusObj = New OrderVersionReason(Me.mSysArgs, Me.mDbTransaction)
            dBusObj.OpenRecordByDataRow(dRow)
            list.Add(dBusObj)
        Next
        Return list

    End Function
#End Region

#Region "Fetch Methods by DeletedDate"

  ''' <summary>
  ''' List the OrderVersionReason based on "greater than or equal to" DeletedDate date and return results as a collection of derived classes cast as 
  ''' their base type (IBusinessObject).
  ''' </summary>
  ''' <param name="value">Search argument for criteria</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function OrderVersionReasonsByDeletedDate(ByVal value As Date) As IQueryable(Of OrderVersionReason)
    Dim filterArgs As New OrderVersionReason.FilterArguments
    With filterArgs
      ' ">=" includes records whose DeletedDate equals the given value.
      .DeletedDate(">=") = value
      Return OrderVersionReasons(filterArgs)
    End With
  End Function

  ''' <summary>
  ''' Lists all of the records for this OrderVersionReason based on "greater than or equal to" DeletedDate date argument.
  ''' </summary>
  ''' <param name="value">Serache argument for greater than or equal to DeletedDate</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New OrderVersionReason.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
      Return ListAsDataTable(filterArgs)
    End With
  End Function

  Public Function ListAsOrderVersionReasonsByDeletedDate(ByVal value As Date) As List(Of OrderVersionReason)
    Dim filterArgs As New OrderVersionReason.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
      Return ListAsOrderVersionReasons(filterArgs)
    End With
  End Function

  ''' <summary>
  ''' Fetches collection of individual strings field of type string based on "greater than or equal to" DeletedDate date for list based controls 
  ''' such as combo box that may be bound to a datasource.
  ''' </summary>
  ''' <param name="value">Serach varible for greater than or equal to DeletedDate</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New OrderVersionReason.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
      Return FetchListForComboControl(filterArgs)
    End With
  End Function

  ''' <summary>
  ''' Retrieves the current count of records based on ">=" DeletedDate filter applies.
  ''' </summary>
  ''' <param name="value">Value by which to test Greater Than or Equal To </param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New OrderVersionReason.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
      Return RecordCount(filterArgs)
    End With
  End Function

#End Region

#Region "Constructors"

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
  ''' Overload for tasks that need to be done any time a new object has been instantiated in constructor
  ''' </summary>
  ''' <param name="sysArgs"></param>
  ''' <remarks></remarks>
  Protected Overloads Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    ' This tells the base class that records of this table are flagged through DeletedDate.
    UsesDeletedDate = True
  End Sub

#End Region

#Region "Field Properties"

  ''' <summary>
  ''' Each filter property is keyed by table and column. The index argument picks the comparison
  ''' operator, for example Id("&lt;&gt;") = 5. A getter returns 0, "", DateTime.MinValue or Nothing
  ''' when no filter is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <Xml.Serialization.XmlIgnore()> _
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.OrderVersionReasonId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.OrderVersionReasonId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property OrderVersionReasonCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.OrderVersionReasonCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.OrderVersionReasonCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property OrderVersionReasonDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(OrderVersionReason.TABLE_NAME, OrderVersionReason.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(OrderVersionReason.TABLE_NAME, OrderVersionReason.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.DeletedDate, DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        Me.SetFilter(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      Me.SetDateRange(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.DeletedDate, fromDate, toDate)
    End Sub 

    <Xml.Serialization.XmlIgnore()> _
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.CreatedDateTime, DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        Me.SetFilter(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      Me.SetDateRange(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub 

    <Xml.Serialization.XmlIgnore()> _
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        Me.SetFilter(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Every new instance starts with the default DeletedDate parameter, so filters built from it
    ''' carry that condition unless cleared.
    ''' </summary>
    Public Sub New()
            ' Apply a default setting to the Default filter = the DeletedDate field must equal nothing date 
            MyBase.AddDefaultDeletedDateParameter(OrderVersionReason.TABLE_NAME, OrderVersionReason.FieldNames.DeletedDate)
    End Sub

  End Class

  ''' <summary>
  ''' The constants must equal the table's column names. ToArray lists them in the same order as the
  ''' columns in mDataTableInit.
  ''' </summary>
  Public Class FieldNames
    ' Define class-level constants for commonly referred to fields.
    Public Const Id = "OrderVersionReasonId"
    Public Const OrderVersionReasonId = "OrderVersionReasonId"
    Public Const OrderVersionReasonCode = "OrderVersionReasonCode"
    Public Const OrderVersionReasonDescription = "OrderVersionReasonDescription"
    Public Const DeletedDate = "DeletedDate"
    Public Const CreatedDateTime = "CreatedDateTime"
    Public Const ConcurTimeStamp = "ConcurTimeStamp"
    ''' <summary>
    ''' The base audit uses this select to read the record's full row.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  " &
      OrderVersionReason.FieldNames.OrderVersionReasonId & ", " &
      OrderVersionReason.FieldNames.OrderVersionReasonCode & ", " &
      OrderVersionReason.FieldNames.OrderVersionReasonDescription & ", " &
      OrderVersionReason.FieldNames.DeletedDate & ", " &
      OrderVersionReason.FieldNames.CreatedDateTime & ", " &
      OrderVersionReason.FieldNames.ConcurTimeStamp &
      " FROM " & OrderVersionReason.TABLE_NAME
    Public Shared Function ToArray() As String()
      Return {"OrderVersionReasonId", OrderVersionReason.FieldNames.OrderVersionReasonCode, OrderVersionReason.FieldNames.OrderVersionReasonDescription, OrderVersionReason.FieldNames.DeletedDate, OrderVersionReason.FieldNames.CreatedDateTime, OrderVersionReason.FieldNames.ConcurTimeStamp}
    End Function
  End Class

#End Region



#Region "GetOpenRecordSelect Method"
	''' <summary>
	''' Implementation of the virtual GetOpenRecordSelect base class.  Receives the main SQL Select for the Open Record 
	''' function.  This is used in the base classes SaveRecordAudit method  for creating an audit record using the 
	''' same basic recordset (on insert) which is then used to create a delta recordset and pass the
	''' description into the NewAudit class.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Public Overrides Function GetOpenRecordSelect() As String
    Return OrderVersionReason.FieldNames.OpenRecordSelect
  End Function

#End Region

#Region "Record Data"

  ''' <summary>
  ''' Retrieves and sets records details as a stream of values from/to the current data row.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      ' RecordDataToDataRow writes the row directly and bypasses the property setters. OldId,
      ' mbIsNew and RecordIsDeleted are therefore rebuilt here, and OldId must be taken before the
      ' new-record test.
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      ' An Id of 0 marks the record as new, so the next save is an INSERT.
      mbIsNew = CInt(mDataRow(FieldNames.OrderVersionReasonId)) = 0
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue) 
    End Set
  End Property

#End Region

#Region "TableAttributes"
  ''' <summary>
  ''' Implementation of the DataTableInit this method defines the structure
  ''' of the internal DataTable within the business class.  The mDataTable
  ''' holds the database live record.  It is initialized with the NewData and
  ''' OpenRecord methods.  It is also tested for any changes in the RecordChanged
  ''' method.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn

      ' Id defaults to 0 so a fresh row counts as new and unsaved.
      col = New DataColumn(OrderVersionReason.FieldNames.OrderVersionReasonId, GetType(System.Int32))
			col.DefaultValue = 0
			.Columns.Add(col)

			' The string defaults of "" keep the property getters from casting DBNull.
			col = New DataColumn(OrderVersionReason.FieldNames.OrderVersionReasonCode, GetType(System.String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn(OrderVersionReason.DISPLAY_FIELDNAME, GetType(System.String))
			col.DefaultValue = ""
			.Columns.Add(col)

			' New rows default to active.
			col = New DataColumn(OrderVersionReason.FieldNames.DeletedDate, GetType(System.DateTime))
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			' No default is set, so the value stays DBNull until AddNew sets it, and the getter
			' handles that.
			col = New DataColumn(OrderVersionReason.FieldNames.CreatedDateTime, GetType(System.DateTime))
			.Columns.Add(col)

			col = New DataColumn(OrderVersionReason.FieldNames.ConcurTimeStamp, GetType(System.Byte()))
			' A DefaultValue of Nothing becomes DBNull, which the getter returns as Nothing.
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub

#End Region

End Class
