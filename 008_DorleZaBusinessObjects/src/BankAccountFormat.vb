#Region "Imports statements"

Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction

#End Region 'Imports statements 

<DataContract()> _
Public Class BankAccountFormat
	Inherits BaseBusinessClass

#Region "Class Member Declarations"

	''' <summary>
	''' This one string is the data row column name, the filter field, the SQL parameter name
	''' and the combo display member. Renaming it changes all of them together.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "BankAccountFormatDescription" 'Field to be used as combo box value

	''' <summary>
	''' Descriptive name of this class
	''' </summary>
	''' <remarks></remarks>
	Public Const ClassNameToText As String = "Bank Account Format"
	Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "List Sql"

	Public Const TABLE_NAME As String = "[dbo].[BankAccountFormat]"
	Private Const LIST_SQL As String =
			"SELECT BankAccountFormatId, " _
			& "BankAccountFormatCode As [Bank Account Format Code], " _
			& "BankAccountFormatDescription As [Bank Account Format Description] " _
			& "FROM [dbo].[BankAccountFormat]"

	Private Const LIST_SQL_ORDER_BY As String =
			" ORDER BY BankAccountFormatDescription"

#End Region 'List Sql

#Region "Validation"

	Public SkipDbUniquesness As Boolean

#End Region	'Validation

#End Region	'Class Member Declarations

#Region "Properties"

#Region "Enumerations"

	''' <summary>
	''' Nz is 1 and Aus is 2 by implicit numbering. Adding a member before them shifts those
	''' values.
	''' </summary>
	Public Enum BankAccountFormatIndex

		''' <summary>
		''' Undefined
		''' </summary>
		''' <remarks></remarks>
		Undefined = 0

		''' <summary>
		''' Nz - CommonBank Acc Format Codes
		''' </summary>
		''' <remarks></remarks>
		Nz

		''' <summary>
		''' Aus
		''' </summary>
		''' <remarks></remarks>
		Aus

	End Enum

#End Region	'Enumerations

#Region "Filter Arguments"

	Public Class FilterArguments
		Inherits BaseFilterArguments


		Public Property [Id] (Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "BankAccountFormatId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TABLE_NAME, "BankAccountFormatId", DbType.Int32, Value, arithOperator)
			End Set
		End Property		'Id

		Public Shadows Property BankAccountFormatCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "BankAccountFormatCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "BankAccountFormatCode", DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Shadows Property BankAccountFormatDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
			End Set
		End Property


		Public Shadows Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub	'DeletedDateRangeSet

		Public Shadows Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub	'CreatedDateTimeRangeSet

		Public Shadows Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
			End Get
			Set(ByVal Value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Every new filter starts with the base class's default DeletedDate parameter.
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class	'FilterArguments

	Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
		REM 'Return table and field name to be used in filters

		Select Case m.Name

			' "ID" matches the property name ID, not the column name. Properties not listed
			' here cannot be used in filter expressions and throw NotSupportedException.
			Case "ID"
				Return "BankAccountFormatId"

			Case "BankAccountFormatCode"
				Return "BankAccountFormatCode"

			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME

			Case "DeletedDate"
				Return "DeletedDate"

			Case "CreatedDateTime"
				Return "CreatedDateTime"

			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"

			Case Else
				Throw New NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))

		End Select

	End Function	'GetPropertysFieldName

#End Region	'Filter Arguments

	Public Class FieldNames

		Public Const Id As String = "BankAccountFormatId"
		Public Const BankAccountFormatId As String = "BankAccountFormatId"
		Public Const BankAccountFormatCode As String = "BankAccountFormatCode"
		Public Const BankAccountFormatDescription As String = "BankAccountFormatDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		''' <summary>
		''' This column list, FieldNames.ToArray and the columns built in mDataTableInit must
		''' name the same fields. Loaded rows are copied column by column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  " _
			&  "BankAccountFormatId, BankAccountFormatCode, BankAccountFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[BankAccountFormat]"

		Public Shared Function ToArray() As String()
			Return New String() {"BankAccountFormatId", "BankAccountFormatCode", "BankAccountFormatDescription", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
		End Function	'ToArray

	End Class	'FieldNames

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function	'CreateInstanceOfFilterArguments

#Region "Metadata"

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' The text shown for a record is its code.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function	'ToString

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(BankAccountFormatCode)
			Return sb.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "BankAccountFormatCode"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return FieldNames.BankAccountFormatId
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return FieldNames.BankAccountFormatId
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

#End Region	'Metadata
	Public Overrides Property ID() As Object
		Get
			' A DBNull id reads as 0, the value that marks an unsaved record.
			Return If(IsDBNull(mDataRow(FieldNames.BankAccountFormatId)), 0, mDataRow(FieldNames.BankAccountFormatId))
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow(FieldNames.BankAccountFormatId) = DBNull.Value
			Else
				mDataRow(FieldNames.BankAccountFormatId) = Value
			End If
		End Set
	End Property

#Region "Field Declarations"

       <System.ComponentModel.DisplayName("Code")>
       <RadPropertyKey(BankAccountFormat.TABLE_NAME, FieldNames.BankAccountFormatCode)>
       <StringLength(50)>
       <Required(ErrorMessage:="Code is required")>
	Public Property BankAccountFormatCode() As String
		Get
			Return mDataRow(FieldNames.BankAccountFormatCode)
		End Get
		Set(ByVal Value As String)
			' VB's Trim returns an empty string for Nothing and strips surrounding spaces. A
			' blank or all-space code therefore fails the IsNullOrEmpty check in
			' ValidateRecord.
			mDataRow(FieldNames.BankAccountFormatCode) = Trim(Value)
		End Set
	End Property

       <System.ComponentModel.DisplayName("Description")>
       <RadPropertyKey(BankAccountFormat.TABLE_NAME, BankAccountFormat.FieldNames.BankAccountFormatDescription)>
       <StringLength(50)>
       <Required(ErrorMessage:="Description is required")>
	Public Property BankAccountFormatDescription() As String
		Get
			Return mDataRow(BankAccountFormat.DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As String)
			mDataRow(BankAccountFormat.DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

       <System.ComponentModel.DisplayName("Deleted Date")>
       <RadPropertyKey(BankAccountFormat.TABLE_NAME, FieldNames.DeletedDate)>
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(ByVal value As DateTime)
			' Nothing (Date.MinValue) is stored as EmptyDateValue. Any other date marks the
			' record deleted, so RecordIsDeleted always tracks this field.
			If value = Nothing Then value = EmptyDateValue
			RecordIsDeleted = value <> EmptyDateValue
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

       <System.ComponentModel.DisplayName("Created Date Time")>
       <RadPropertyKey(BankAccountFormat.TABLE_NAME, FieldNames.CreatedDateTime)>
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' The CreatedDateTime column has no default. A row not made through AddNew or
			' loaded from the table returns Date.MinValue here.
			Return If(IsDBNull(mDataRow(FieldNames.CreatedDateTime)), Nothing, mDataRow(FieldNames.CreatedDateTime))
		End Get
	End Property

       <System.ComponentModel.DisplayName("Concur Time Stamp")>
       <RadPropertyKey(BankAccountFormat.TABLE_NAME, FieldNames.ConcurTimeStamp)>
       <UIHint("HiddenInput")>
       Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			End If
			Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
		End Get
		Set(ByVal value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

#End Region	'Field Declarations

#End Region	'Properties

#Region "Instancing & Initialisation"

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

	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True

	End Sub	'NewCommon

	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function	'GetOpenRecordSelect

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			' OldId is set from the loaded data so that an update and the timestamp check
			' target the row that was read.
			OldId = ID
			' A record whose id is 0 after loading is treated as new, so the next save inserts
			' it. CInt fails if the id arrives as DBNull.
			mbIsNew = (CInt(mDataRow(FieldNames.BankAccountFormatId)) = 0)
			Me.RecordIsDeleted = DeletedDate <> EmptyDateValue
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()
		REM ' New() - Data Table - Initialise

		mDataTable = New DataTable

		With mDataTable

			' Defaults let a fresh row read 0, "" or EmptyDateValue instead of DBNull. The
			' getters for those fields cast without a DBNull test and rely on this.
			Dim errorColumn As New DataColumn(FieldNames.BankAccountFormatId, GetType(Integer))
			errorColumn.DefaultValue = 0
			.Columns.Add(errorColumn)

			errorColumn = New DataColumn(FieldNames.BankAccountFormatCode, GetType(String))
			errorColumn.DefaultValue = ""
			.Columns.Add(errorColumn)

			errorColumn = New DataColumn(BankAccountFormat.DISPLAY_FIELDNAME, GetType(String))
			errorColumn.DefaultValue = ""
			.Columns.Add(errorColumn)

			errorColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
			errorColumn.DefaultValue = EmptyDateValue
			.Columns.Add(errorColumn)

			errorColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
			.Columns.Add(errorColumn)
			errorColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			errorColumn.DefaultValue = Nothing
			.Columns.Add(errorColumn)

		End With	'mDataTable

	End Sub	'mDataTableInit

#End Region	'Instancing & Initialisation

#Region "Record Maintainence"

	Public Overrides Sub AddNew()
		REM 'Default any new record details required here
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

		mDataRow = CreateDataRow()

		mDataRow(FieldNames.CreatedDateTime) = Date.Now
		' New records start active, and the in-memory created time is the local clock.
		mDataRow(FieldNames.DeletedDate) = EmptyDateValue

	End Sub	'AddNew

	Public Overrides Sub Clone()
		REM ' Used to create a deep copy of the current DataObject.
		mbIsNew = True
		OldId = 0
		' The code is kept as is. The duplicate-code check will reject the copy until the code
		' is changed.
		mDataRow(FieldNames.BankAccountFormatId) = 0

		REM 'non unique fields can be copied over 'as is' so no need to change
		REM 'however, add any additional default settings for a new row here
		REM 'non unique field can also be reset here is required 

	End Sub	'Clone

       Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
           Return MyBase.RecordExists(filterArgs)
       End Function	'RecordExists

       Public Overrides Function RecordExists(ByVal value As Object) As Boolean
           REM 'Does a record exist with the primary key equal to value?

           If IsDBNull(value) Then Return False

           Dim filterArgs As New FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .Id("=") = value
           End With
           Return RecordExists(filterArgs)

       End Function	'RecordExists

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		REM 'Object has been Created and has no data in it, 'real data' is entered by adding a row to the 
		REM 'Data Table there is no need to check for existing data, just add a new row directly

		Dim newRow As DataRow = New BankAccountFormat(mSysArgs, mDbTransaction).mDataTable.NewRow
		MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
	End Sub	'InitDataRow

	REM ' GenericFetchList.vb.t4
       Public Overloads Function GetIdByCode(ByVal value As String) As Integer
           REM ' Return the Integer Id from the table for the value specified.   'Code'

           Return GetIdByCode(Of Integer)(value)

       End Function	'GetIdByCode

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function


       Public Overrides Function OpenRecord(value As Object) As IMethodResult
           REM 'Opens record with primary key equal to value
           REM ' NB Should make sure ID is a valid type for primary key

           If CInt(value) = 0 Then
               Return New MethodResult(MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
           End If

           Dim filterArgs As New FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .Id("=") = value
           End With
           Return OpenRecordByFilterArguments(filterArgs)

       End Function	'OpenRecord

       Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
           Return MyBase.OpenRecordByFilterArguments(filterArgs)
       End Function	'OpenRecordByFilterArguments

	Public Function OpenRecordByBankAccountFormatCode(bankAccountFormatCode As String) As IMethodResult

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.BankAccountFormatCode("=") = bankAccountFormatCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)

	End Function	'OpenRecordByBankAccountFormatCode

	Public Function RecordExistsForBankAccountFormatCode(bankAccountFormatCode As String) As Boolean

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.BankAccountFormatCode("=") = bankAccountFormatCode
		End With
		Return RecordExists(filterArgs)

	End Function	'RecordExistsForBankAccountFormatCode


       Public Overrides Function SaveRecord() As IMethodResult
           Return MyBase.SaveRecord()
       End Function	'SaveRecord
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		REM 'Save the current data in the database if no primary key then do insert else do update
		Dim errmsg As MethodResult = New MethodResult
		' Captured before the save because mbIsNew is cleared after a successful insert. The
		' audit and broadcast must still report Insert.
		Dim soloAction As zalbeRexAction = If(mbIsNew, zalbeRexAction.Insert, zalbeRexAction.Update)
		' On client types the save goes through the remote data provider, and none of the
		' local validation below runs.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
				REM ' --- Client Section ---
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, errmsg.ErrorMessage) Then
					REM ' If in the data class all we need is a AcceptChanges if not done in the client side
					If broadCastEvents Then Broadcast(soloAction, ID)
					REM ' --------------------
					errmsg.Result = IMethodResult.MethodResultStatus.Complete
					REM ' --------------------
				Else
					errmsg.Result = IMethodResult.MethodResultStatus.ErrorNotUpdated
					REM ' --------------------
				End If
				Return errmsg
				REM ' --------------------------------------------------------
			Case Else
				REM ' -------------------------------

				REM 'Copy the record data into the database

				Dim errors As List(Of IValidateRecordResult)

				REM ' Assume SaveRecord() has been called for external reasons and persist with the operation
				ReOpenRequired = False

				' Both validation passes run before the HasChanges test. So even an unchanged
				' record costs a duplicate-code query and a timestamp query, and any error
				' returned by either blocks the save.
				errors = ValidateRecord()
				REM 'Can check warnings here
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If
				REM ' --------------------------------------------------------
				If Not HasChanges Then
					Return New MethodResult(MethodResultStatus.Complete)
				End If
				REM ' --------------------------------------------------------
				REM 'Save the current data in the database if no primary key then do insert else do update
				Try
					Dim dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' Zero rows affected means the row was deleted or its timestamp changed
					' between validation and execution. Returning here skips AcceptChanges, so
					' the unsaved edits stay pending for a retry.
					If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
						' Nothing updated
						REM 'Check that record is on file ! ! ! 
						'Another user may have deleted it.
						ReOpenRequired = True
						Return New MethodResult(MethodResultStatus.ErrorNotUpdated)
					Else
						REM ' Get the ID
						If mbIsNew Then mDataRow(FieldNames.BankAccountFormatId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
						REM 'Save TimeStamp if it exists
						If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
						SaveRecordAudit(soloAction)
						mDataRow.AcceptChanges()
						If broadCastEvents Then Broadcast(soloAction, ID)
						' Later updates match on OldId, so it must follow the id just saved.
						' mbIsNew is cleared so the next save builds an UPDATE.
						OldId = ID
						mbIsNew = False
						REM ' --------------------
						errmsg.Result = IMethodResult.MethodResultStatus.Complete
						REM ' --------------------
					End If
				Catch ex As Exception
					' On an exception mbIsNew and OldId are left as they were. A retry of a
					' new record therefore attempts the insert again.
					errmsg = New MethodResult("Error Saving Bank Account Format", ex)
				End Try

				REM ' --------------------------------------------------------
				Return errmsg
				REM ' --------------------------------------------------------
		End Select

	End Function	'SaveRecord

       Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                   Dim errmsg As New MethodResult
                   If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, errmsg.ErrorMessage) Then
                       errmsg.Result = IMethodResult.MethodResultStatus.Complete
                   Else
                       errmsg.Result = IMethodResult.MethodResultStatus.ErrorNotUpdated
                   End If
                   Return errmsg
               Case Else
				Dim lngParentId As Integer = parentId

				Dim filterargs As New BankAccountFormat.FilterArguments
				With filterargs
					Dim lngValue As Integer
					For i As Integer = 0 To checkedValues.Length - 1
						lngValue = checkedValues(i)
						.ClearFilterParameters()
						REM 'Is this record already in the database?
						If Not RecordExists(filterargs) Then
							REM ' No - Add it
							AddNew()
							REM 'Save without broadcasting an update
							Dim result As IMethodResult = SaveRecord(False)
							' The first failed save ends the loop. Rows already added before
							' it are not undone here.
							If result.Result <> IMethodResult.MethodResultStatus.Complete Then
								Return result
							End If
						End If
					Next
					REM ' Remove anything in the database but not in the checked values
					For i As Integer = 0 To unCheckedValues.Length - 1
						lngValue = unCheckedValues(i)
						.ClearFilterParameters()
						.Id("=") = lngValue
						REM 'Is this record in the database?
						If RecordExists(filterargs) Then
							REM 'Yes - Delete it
							MyBase.EnforceDelete = True
							' EnforceDelete stays True on this object after the loop. A later
							' DeleteRecord on the same object will then not take the
							' already-deleted early return.
							Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterargs, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.Complete Then
								Return result
							End If
						End If
					Next
				End With	'filterargs

				Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
           End Select

       End Function	'SaveCheckedListData

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property	'HasChanges

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
		REM ' Return a DB Command for a insert or update of the current record.
		Dim dbCmd As DbCommand
		' The choice follows mbIsNew. SaveRecord passes the same flag as bIsInsert, so the SQL
		' and the stamp direction agree.
		If mbIsNew Then
			dbCmd = CreateInsertDbCommand(myDb)
		Else
			dbCmd = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
		Return dbCmd

	End Function	'SaveRecordDbCommandCreate

	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		REM ' Return a DB Command for a 'Insert' of the current record.
		Dim sb As New StringBuilder
		sb.Append("INSERT INTO " & TABLE_NAME & "(")
		sb.Append(FieldNames.BankAccountFormatCode)
		sb.Append(", " & FieldNames.BankAccountFormatDescription)
		sb.Append(", " & FieldNames.DeletedDate)
		sb.Append(") VALUES(")
		sb.Append(" @" & FieldNames.BankAccountFormatCode)
		sb.Append(", @" & FieldNames.BankAccountFormatDescription)
		sb.Append(", @" & FieldNames.DeletedDate)

		' SCOPE_IDENTITY returns the id made by this INSERT only, not one made elsewhere on
		' the connection. The same SELECT reads back the ConcurTimeStamp the server gave the
		' new row, so an update straight after an insert passes the timestamp check.
		' CreatedDateTime is not in the column list, so the value AddNew put in memory is
		' never written; the stored value is whatever the table supplies.
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE BankAccountFormatId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sb.ToString)

	End Function	'CreateInsertDbCommand

	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		REM ' Return a DB Command for a 'Update' of the current record.

		Dim sb As New StringBuilder
		sb.Append("UPDATE " & TABLE_NAME & " SET ")
		sb.Append(SaveRecordUpdateSQLGet())
		' The update only matches when both the id and the stored timestamp still equal what
		' this object read. If another user has saved the row since, no row is updated and the
		' save returns ErrorNotUpdated with ReOpenRequired set. The trailing SELECT then reads
		' back the new timestamp, so the next save carries it.
		sb.Append(" WHERE " & FieldNames.BankAccountFormatId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
		sb.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.BankAccountFormatId & "=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
		' OldId, not ID, selects the row. Changing ID in memory does not redirect the update
		' to another record.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)		'@WhereId
		Return myDbCommand

	End Function	'CreateUpdateDbCommand

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
		REM ' Add the input parameters for a insert or update for the current record.
		myDb.AddInParameter(myDbCommand, FieldNames.BankAccountFormatCode, DbType.String, BankAccountFormatCode)		'@BankAccountFormatCode
		' The parameter is named from DISPLAY_FIELDNAME, but the SQL text names it from
		' FieldNames.BankAccountFormatDescription. The two constants must stay equal, or the
		' statement will reference an undeclared parameter.
		myDb.AddInParameter(myDbCommand, BankAccountFormat.DISPLAY_FIELDNAME, DbType.String, BankAccountFormatDescription)		'@BankAccountFormatDescription
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)		'@DeletedDate

		REM 'Timestamp Concurrency Field
		Dim paramTimeStamp As SqlClient.SqlParameter
		' The cast ties this to SqlClient. Any other provider's command throws
		' InvalidCastException here. On insert the stamp is output only because a new row has
		' none yet. On update it is InputOutput: the old stamp goes in for the WHERE match and
		' the new one comes back.
		paramTimeStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
		If bIsInsert Then
			paramTimeStamp.Direction = ParameterDirection.Output
		Else
			paramTimeStamp.Direction = ParameterDirection.InputOutput
			paramTimeStamp.Value = ConcurTimeStamp
		End If
		REM ' Add the output parameters for a insert or update for the current record.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub	'SaveRecordDbCommandCreateAddParameters

#Region "Validation"

	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		REM 'Add any server side checks. 
		REM 'Try to avoid code that needs to opens other dataobjects
		REM 'specialised validation should be in other code walls
		With errors
			If String.IsNullOrEmpty(BankAccountFormatCode) Then
				.Add(New ValidateRecordResult(FieldNames.BankAccountFormatCode, "Code must be specified."))
			End If
			If String.IsNullOrEmpty(BankAccountFormatDescription) Then
				.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
			End If

		End With	'errors

		REM 'Can Check Warnings here
		REM 'Note: Warnings can be ignored

		Return errors


	End Function	'ValidateRecord

	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

		REM 'Validate Record - Can be called without calling Base Function to avoid Java Script service side Call
		REM 'Depending on the where the Validation is called from the validate could slow 
		REM 'down a save record when called twice.

		REM 'Add any server side checks.
		REM 'Try to avoid code that needs to opens other dataobjects
		REM 'specialised validation should be in other code walls

		REM 'Add Check that Code is not duplicated
		REM 'is the code on file already
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.BankAccountFormatCode("=") = BankAccountFormatCode
			' Excludes this record itself so that editing it does not count as a duplicate.
			' For a new record ID is 0, which no stored row has, so every row with the same
			' code counts.
			.Id("<>") = ID
			Dim rows As Integer = RecordCount(filterArgs)
			If rows > 0 Then
				errors.Add(New ValidateRecordResult(FieldNames.BankAccountFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If
		End With	'filterArgs

		REM 'Check TimeStamp
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If


	End Sub	'ValidateRecordUsingDatabase

	Public Overrides Function IsTimeStampCurrent() As Boolean
		REM 'Timestamps are unique values that are updated every time a record is changed. 
		REM '
		REM 'When updating a record, the current timestamp in the database is compared 
		REM 'to the timestamp currently stored with the dataobject.
		REM 'If the timestamp is still current the the update can go ahead (and a new 
		REM 'timestamp generated). 


		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' OldId is 0 for a new record, so the check is made against id 0.
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With	'filterArgs
		Return IsTimeStampCurrent(filterArgs)

	End Function	'IsTimeStampCurrent

#End Region	'Validation

#Region "Deletion"

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		REM 'Delete Record
		REM	Return code 
		REM		False = not ok to delete as dependent records exist etc
		REM		True = ok to deleted
		REM WARNING - This code deletes this object and all other child objects
		REM - called from this object - use with CAUTION
		REM - Add any code to delete a child object or any other integrity checks
		REM - before a delete.

		REM 'Can't Delete if Primary Key = 0
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & ClassNameAsWords & " record where BankAccountFormatId has not been specified.")
		End If

		Dim errmsg As IMethodResult
		REM ' Clear this objects contents and return result
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
				errmsg = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, errmsg.ErrorMessage) Then
					REM ' If in the data class all we need is a AcceptChanges if not done in the client side
					If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
					REM	--------------------------------------------
					errmsg.Result = IMethodResult.MethodResultStatus.Complete
					REM	--------------------------------------------
				Else
					REM	--------------------------------------------
					errmsg.Result = IMethodResult.MethodResultStatus.ErrorNotUpdated
					REM	--------------------------------------------
				End If
				Return errmsg
				REM ' --------------------------------------------------------
			Case Else
				REM ' --------------------------------------------------------

				Try

					REM ' Reload the record so we can test warnings etc.
					errmsg = OpenRecord(value)

					REM ' Test if already deleted
					If errmsg.Result = IMethodResult.MethodResultStatus.Complete AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
					End If

					REM ' Exit on error
					If errmsg.Result <> IMethodResult.MethodResultStatus.Complete Then Return errmsg

					REM ' Test the pre-delete and children pre-delete operations
					REM ' NB should include tests for EnforceDelete flag
					errmsg = DeleteRecordOK(value, True)
					REM ' Exit on error
					If errmsg.Result <> IMethodResult.MethodResultStatus.Complete Then Return errmsg

					REM ' Delete the children record(s) of this object
					errmsg = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					REM ' Exit on error
					If errmsg.Result <> IMethodResult.MethodResultStatus.Complete Then Return errmsg

					REM 'All Records with this key, should only be one
					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
					End With	'filterArgs
					Using deleteCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCmd)	'Delete This Record

					End Using	'deleteCmd

					REM ' Update in memory record state
					RecordIsDeleted = True

					REM 'Save Audit record of the deletion
					DeleteRecordAudit()

					REM ' Broadcast actions for Inter-window control.
					If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)

					REM	--------------------------------------------
					Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
					REM	--------------------------------------------

				Catch ex As Exception

					REM 'Check for foreign key violation, and send back a instructive error message if found.
					If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Bank Account Format' Record: " & ex.Message, ex)
					End If

				End Try
				REM ' --------------------------------------------------------
		End Select

	End Function	'DeleteRecord

	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		REM ' Make pre-delete tests for warnings or data dependency errors. 
		REM 'Can also do any pre-delete checking of table within foreign key constraints
		REM 'before we attempt to delete a record.

		REM ' Note that this function, if necessary, is overriden in the business class
		REM ' Returns MethodResult with one of following results
		REM ' -	Complete if delete is OK
		REM '   			MethodResultStatus.Complete
		REM ' - Invalid if delete not possible with ErrorMessage set.
		REM '				MethodResultStatus.Invalid
		REM ' - Invalid and return WarningMessage
		REM '				MethodResultStatus.Invalid

		Dim strTableName As String = ClassNameAsWords
		Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
					REM ' If in the data class all we need is a AcceptChanges if not done in the client side
					methResult.Result = IMethodResult.MethodResultStatus.Complete
				Else
					REM	--------------------------------------------
					methResult.Result = IMethodResult.MethodResultStatus.Invalid
					REM	--------------------------------------------
				End If
				Return methResult
			Case Else

				' No message is set in this branch, so it always ends Complete.
				If Len(methResult.ErrorMessage) > 0 Then REM ' errors should abort the delete
					Return methResult
				End If
				If ignoreWarnings Then REM ' If ignoreWarnings then override the warning condition
					Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
				End If
				If Len(methResult.WarningMessage) > 0 Then REM ' First warning abort delete
					Return methResult
				End If

				REM ' ---------------------------------------------------------------------------------
				methResult.Result = IMethodResult.MethodResultStatus.Complete
				Return methResult
		End Select

	End Function	'DeleteRecordOK

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New BankAccountFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function	'DeleteRecordsByIds

	Public Overrides Function DeleteAllRecords() As IMethodResult
		REM ' Delete all records matching the default filter arguments
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function	'DeleteAllRecords

	''' <summary>
	''' Nothing is deleted here, and the method always returns Complete.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		REM ' value = Primary key value of record to be deleted
		REM ' Will enter here from top level DeleteRecord() so never call with parent record deleted 
		REM ' Assumed DeleteRecordOK has already been run so do not need to cope with enforced deletes etc.

		Dim methresult As IMethodResult

		Try

			REM Delete any child dataobjects here

			methresult = New MethodResult(IMethodResult.MethodResultStatus.Complete)

		Catch ex As Exception
			methresult = New MethodResult("Error deleting child records for Bank Account Format", ex)
		End Try

		Return methresult

	End Function	'DeleteChildren

	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArgs As New FilterArguments
		If EnforceDelete Then

			REM 'Hard Delete (physically delete the record from the database)
			REM 'Hard delete any child table(s) after delete of parent record tables(s)

			With filterArgs
				.ClearFilterParameters()
			End With	'filterArgs
		End If

		Return filterArgs


	End Function	'GetDeleteFilterArguments

	Public Overrides Sub ReActivateRecord(value As Object)
		REM 'NB If ReActivateRecord() does actually reactical the record ie. the record is 
		REM 'Not already active then OK adjust ChildFiles created at the time the parent record was 
		REM 'actually deleted , note that more than one dataobject may be calling ReActivateChildRecords
		REM 'in this hierarchy. 
		REM 'Only adjust child records marked as "deleted" in the period between

		REM 'Check if the file has a deleted date
		If FieldNames.DeletedDate.Length = 0 Then Exit Sub

		' A separate instance is opened and saved, so this object's own row and unsaved edits
		' are left untouched. Failures throw ApplicationException rather than returning a
		' MethodResult.
		Dim parentDB As BankAccountFormat = New BankAccountFormat(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = parentDB.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ApplicationException(result.ErrorMessage)
		End If

		REM 'DeleteDate is now() in client's time zone, so just minus 1 minute 
		REM 'to give the resulting date/time to search for child records to reactivate. 
		REM 'SQL Server handles all time zones and UTC conversion...

		REM 'adjust record
		Dim parentDeletedDate As DateTime = parentDB.DeletedDate.AddMinutes(-1)
		parentDB.DeletedDate = EmptyDateValue

		REM 'save as Me.field contents and mDataTable are different
		result = parentDB.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ApplicationException(result.ErrorMessage)
		End If

		REM 'Reactive Child files if required
		ReActivateChildRecords(value, parentDeletedDate)

	End Sub	'ReActivateRecord

	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
		REM 'Re-Activate any child records 'deleted along with the parent dataobject
	End Sub	'ReActivateChildRecords

#End Region	'Deletion

#End Region	'Record Maintainence

#Region "Collection Methods"

	REM 'Methods That return Many BankAccountFormat Items

#Region "BankAccountFormats"

	Public Function BankAccountFormats() As IQueryable(Of BankAccountFormat)
		Return BankAccountFormats(New FilterArguments)
	End Function	'BankAccountFormats

	REM 'Private returns a strongly-typed collection BankAccountFormat
	REM 'based on the supplied filter arguments.
	Private Function BankAccountFormats(filterArgs As IFilterArguments) As IQueryable(Of BankAccountFormat)
		REM 'Private returns a Typed IQueryable collection of BankAccountFormats
		REM 'based on the supplied filter arguments.

		Dim datCollection As New List(Of BankAccountFormat)

		REM 'Get ID from datatable

		Dim sSqlSelect As String = "SELECT " _
					& " " & FieldNames.BankAccountFormatId & ""
		sSqlSelect = sSqlSelect & ", " & FieldNames.BankAccountFormatCode & ", " & FieldNames.BankAccountFormatDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ""
		sSqlSelect = sSqlSelect & " FROM " & TABLE_NAME

		' No ORDER BY is given, so the collection order is not fixed.
		Dim sSqlOrderBy As String = ""
		Dim dt As DataTable
		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlOrderBy)
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using	'dbCommand

		Dim row As DataRow
		Dim dat As BankAccountFormat
		For Each row In dt.Rows
			' Each row becomes its own instance that shares this object's transaction.
			dat = New BankAccountFormat(mSysArgs, mDbTransaction)
			dat.OpenRecordByDataRow(row)

			datCollection.Add(dat)

		Next

		' The result is an in-memory array, so any LINQ applied to it runs after every
		' matching row has been fetched.
		Return datCollection.ToArray.AsQueryable

	End Function	'BankAccountFormats

#Region "ByMethods"

#End Region	'ByMethods

#End Region	'BankAccountFormats

#Region "List Public Methods"

#Region "List Public Table ..."

	Public Overrides Function ListAsDataTable() As DataTable
		REM ' Returns all rows from table based only on the inherited filter 
		REM ' (most likely to be DeletedDate).

		Return ListAsDataTable(New FilterArguments)

	End Function	'ListAsDataTable

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		REM ' Returns all rows from table based only on the specifed filters 
		REM ' (most likely to be DeletedDate).


		Dim sSql As String
		Dim sSqlOrderBy As String
		Dim sSqlGroupBy As String
		Dim sWhere As String

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient

				' On client types the filter goes to the data provider as is, and the
				' OptionalStringArgument check below is not applied locally.
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else

				' Only the default list is built. VB compares Nothing equal to "", so Nothing
				' selects it too, and any other value throws SystemException.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sSql = LIST_SQL
						sSqlOrderBy = LIST_SQL_ORDER_BY
						sSqlGroupBy = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				sWhere = Data.CreateWhereFromArrayList(filterArgs)

				Using dbcommTl As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sSqlOrderBy, sSqlGroupBy)
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommTl)
				End Using	'dbcommTl

		End Select

	End Function	'ListAsDataTable


#End Region	'List Public Table ...

#Region "List Public Combo ..."

	Public Overrides Function FetchListForComboControl() As DataTable
		REM ' Returns all rows from table.  
		REM ' Used to show a combolist for user selection purposes
		REM ' Sort order uses Descriptor, if no Descriptor sort by PrimaryKey

		Return FetchListForComboControl(New FilterArguments)

	End Function	'FetchListForComboControl

	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		REM ' Returns all rows from table.  
		REM ' Used to provide a list for user selection purposes
		REM ' Sort order uses Descriptor, if no Descriptor sort by PrimaryKey

		Dim sSql As String, orderBy As String, groupBy As String, sWhere As String

		' filterArgs must not be Nothing; unlike FetchList, this method does not replace it.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBy = ""
				orderBy = ""
				' The combo list exposes the id as [ID] and the code as [Code], sorted by
				' code.
				sSql = "SELECT " _
					& " [dbo].[BankAccountFormat].BankAccountFormatId As [ID], " _
					& "[dbo].[BankAccountFormat].BankAccountFormatCode" _
					& " AS [Code]" _
					& " FROM [dbo].[BankAccountFormat]"

				orderBy = " ORDER BY [dbo].[BankAccountFormat].BankAccountFormatCode ASC"

               Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		sWhere = Data.CreateWhereFromArrayList(filterArgs)

		REM ' Use the generated code function
		Return FetchListForComboControl(filterArgs, sSql, sWhere, orderBy, groupBy)

	End Function	'FetchListForComboControl

	REM 'Test to determine if record is unique or if it exists twice in the data table.
	REM 'Test is run by base class before items are added to a combo box.
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		REM ' Note: If returns false, the item will be ignored in the FetchListForComboControl
		REM 'Returns false if the "value/key" combination is not found in the datatable. 
		REM' This will only occur if the "FetchListForComboControl" contains more than one column.

		Dim key() As String = {FieldNames.BankAccountFormatCode}
		' Rows are tested for uniqueness on the code alone, mapped to the list's column names.
		key = GetMappedFieldNames(key)
		REM ' If subset is not unique, another row already exists that is a duplicate. 
		Return Data.IsRecordUniqueInDataTable(datTable, row, key)

	End Function	'FetchListTestUnique

#End Region	'List Public Combo ...

#End Region	'List Public Methods

#Region "Special Methods"

	REM 'Default way to FetchList Method, Control is given to the individual Dataobject
	REM 'by an override of the Default FetchList Method.
	REM 'No parameters passed.

	REM 'Automatically generated methods now accept filterargs.optionalstringargument 
	REM 'As a hints as to which method to use.

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		' An empty ORDER BY leaves the row order to the database.
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

       REM 'Extended way to FetchList Method, Control is given to the individual Dataobject
       REM 'by an override of the Default FetchList Method.
       REM 'Accepts filterargs.
       Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
           ' Nothing is replaced with a fresh filter, which carries the default DeletedDate
           ' parameter.
           If filterArgs Is Nothing Then filterArgs = New FilterArguments
           Dim sSql As String, sWhere As String, sSqlGroupBy As String
           Select Case filterArgs.OptionalStringArgument
               Case ""		'Call code at GenericFetchList.vb.t4
                   sSql = "SELECT [dbo].[BankAccountFormat].BankAccountFormatId AS [ID], [dbo].[BankAccountFormat].BankAccountFormatCode AS [Code], [dbo].[BankAccountFormat].BankAccountFormatDescription AS [Description], [dbo].[BankAccountFormat].DeletedDate AS [Deleted Date], [dbo].[BankAccountFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[BankAccountFormat] "
                   sSqlGroupBy = ""
               Case Else
                   Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           sWhere = Data.CreateWhereFromArrayList(filterArgs)
           Return FetchList(filterArgs, sSql, sWhere, orderBySql, sSqlGroupBy)

       End Function	'FetchList

       Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType

               'Client-Server
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

               Case Else

				' No dataset names are handled locally, so every call in this branch throws.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                   End Select

           End Select

       End Function	'FetchDataSet

       Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

           REM ' Override in parent Dataobject to add data processing for update Calls from clients.
           REM ' Eg. FetchList (size) or "ArgsToIntegerList" in JSon string
           REM ' Return True if supported here
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else
				' No method names are handled locally, so every call in this branch returns
				' False with errmsg set.
				Select Case methodName
					Case Else
                           REM ' Specified method not supported. Output error and Return False.	
                           errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                           Return False
                   End Select

           End Select
       End Function    'PerformGenericOperation

       Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
           REM ' Override to add processing for the specified Dataset.
           REM ' Return True if supported here
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

               Case Else
                   ' No fetch names are handled locally, so every call in this branch returns
                   ' False with errMsg set.
                   Select Case fetchName
                       Case Else
                           REM ' Specified method not supported. Output error and Return False.	
                           errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                           Return False
                   End Select
           End Select
       End Function    'PerformGenericOperation


#End Region	'Special Methods


#Region "List As Object Public Methods"

#Region "List As Business Class"

	Public Function ListAsBankAccountFormats() As List(Of BankAccountFormat)
		REM ' Returns all rows from table based only on the inherited filter 
		REM ' (most likely to be DeletedDate).

		Return ListAsBankAccountFormats(Nothing)

	End Function	'ListAsBankAccountFormats

	REM 'Private returns all items in collection 
	REM 'based on the supplied filter arguments.
	REM ' Base Function
	Private Function ListAsBankAccountFormats(filterArgs As IFilterArguments) As List(Of BankAccountFormat)

		Dim objCollection As New List(Of BankAccountFormat)
		REM 'Get Primary Keys from datatable

		Dim sSqlSelect As String = "SELECT " _
							& " " & FieldNames.BankAccountFormatId & ""
		sSqlSelect = sSqlSelect & ", " & FieldNames.BankAccountFormatCode & ", " & FieldNames.BankAccountFormatDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ""
		sSqlSelect = sSqlSelect & " FROM " & TABLE_NAME

		Dim sSqlOrderBy As String = ""
		Dim dt As DataTable
		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlOrderBy)
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using	'dbCommand

		Dim row As DataRow
		Dim datBankAccountFormat As BankAccountFormat
		For Each row In dt.Rows
			datBankAccountFormat = New BankAccountFormat(mSysArgs, mDbTransaction)
			datBankAccountFormat.OpenRecordByDataRow(row)
			objCollection.Add(datBankAccountFormat)
		Next

		Return objCollection

	End Function	'ListAsBankAccountFormats

#End Region	'List As Business Class

#Region "List As Business Class - Additional"

#Region "ByMethods - Maintenance"

#Region "ListAsBankAccountFormatsByDeletedDate"

	Public Function BankAccountFormatsByDeletedDate(value As Date) As IQueryable(Of BankAccountFormat)
		REM 'Public returns a strongly-typed IQueryable collection of BankAccountFormats
		REM 'based on the supplied filter arguments.

		Dim filterArgs As New FilterArguments
		' The filter is inclusive: it keeps rows whose DeletedDate is on or after value.
		filterArgs.DeletedDate(">=") = value
		Return BankAccountFormats(filterArgs)

	End Function	'BankAccountFormatsByDeletedDate

	REM 'ListAsDataTable
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		REM 'based on the supplied filter arguments.

		Dim filterArgs As New FilterArguments
		' The filter keeps rows whose DeletedDate is on or after value, inclusive.
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)

	End Function	'ListAsDataTableByDeletedDate

	REM 'ListAsRecords
	Public Function ListAsBankAccountFormatsByDeletedDate(value As Date) As List(Of BankAccountFormat)
		REM 'based on the supplied filter arguments.

		Dim filterArgs As New FilterArguments
		' The filter keeps rows whose DeletedDate is on or after value, inclusive.
		filterArgs.DeletedDate(">=") = value
		Return ListAsBankAccountFormats(filterArgs)

	End Function	'ListAsBankAccountFormatsByDeletedDate


	REM 'FetchListForComboControl
	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		REM 'based on the supplied filter arguments.

		Dim filterArgs As New FilterArguments
		' The filter keeps rows whose DeletedDate is on or after value, inclusive.
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)

	End Function	'FetchListForComboControlByDeletedDate

	REM 'RecordCount
	Public Function RecordCountByDeletedDate(value As Date) As Integer

		Dim filterArgs As New FilterArguments
		' The filter keeps rows whose DeletedDate is on or after value, inclusive.
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)

	End Function	'RecordCountByDeletedDate


#End Region	'ListAsBankAccountFormatsByDeletedDate


#End Region	'ByMethods - Maintenance

#End Region	'List As Business Class - Additional

#End Region	'List As Object Public Methods

#End Region	'Collection Methods
   End	Class	'BankAccountFormat
