Option Strict On
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Reflection

<DataContract()>
Public Class MarketStoreTaxInvoiceFormat
	Inherits Torvovia.Core.BaseBusinessClass

	''' <summary>
	''' This is both the DisplayMember and the real description column name. Renaming it changes
	''' the SQL, the DataRow column and the filter.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "MarketStoreTaxInvoiceDescription"
	Public Const ClassNameToText As String = "Market Store Tax Invoice Format"
	Public Const TABLE_NAME As String = "[dbo].[MarketStoreTaxInvoiceFormat]"

	Public SkipDbUniquesness As Boolean

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Columns are aliased to readable headings, while the Id keeps its column name for
	''' binding.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT MarketStoreTaxInvoiceFormatId, MarketStoreTaxInvoiceCode As [Market Store Tax Invoice Code], MarketStoreTaxInvoiceDescription As [Market Store Tax Invoice Description] FROM [dbo].[MarketStoreTaxInvoiceFormat]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MarketStoreTaxInvoiceDescription"

#Region " Class Construction "

	Public Sub New()
		MyBase.New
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
		Me.ClassNameAsWords = ClassNameToText
		' Deletion is recorded in DeletedDate, and the default FilterArguments hide such rows.
		Me.UsesDeletedDate = True
	End Sub

#End Region

#Region " Filter Arguments "

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

#Region " Table Filters "

		''' <summary>
		''' arithOperator defaults to "=". For example, Id("&lt;&gt;") = 5 excludes row 5, which
		''' is how ValidateRecordUsingDatabase skips the current record.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketStoreTaxInvoiceFormatId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.MarketStoreTaxInvoiceFormatId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property MarketStoreTaxInvoiceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketStoreTaxInvoiceCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.MarketStoreTaxInvoiceCode, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property MarketStoreTaxInvoiceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value() As Byte)
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

#End Region

#Region " Construction "

		Public Sub New()
			MyBase.New()
			' Every new FilterArguments starts by excluding deleted rows. Callers that must
			' see them call ClearFilterParameters.
			AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub

#End Region

	End Class

#End Region

#Region " Property Keys "

	''' <summary>
	''' Maps property names to column names for filter expressions. The match is case-sensitive,
	''' and any property not listed throws NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name

			Case "ID"
				Return "MarketStoreTaxInvoiceFormatId"
			Case "MarketStoreTaxInvoiceCode"
				Return "MarketStoreTaxInvoiceCode"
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

#End Region

#Region " Base Class Override: " 

#Region " GenericUIEnabled "
	''' <summary>
	''' This record is not offered to the generic editing UI.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property
#End Region

#Region " ToString "
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function
#End Region

#Region " UniqueDescription "
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New System.Text.StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(Me.MarketStoreTaxInvoiceCode)
			Return sb.ToString
		End Get
	End Property
#End Region

#Region " FindMember "

	''' <summary>
	''' Lookups by code use this member. Together with UniqueDescription, this makes the code
	''' the record's identifying text.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return "MarketStoreTaxInvoiceCode"
		End Get
	End Property

#End Region

#Region " PrimaryKeyFieldName "
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.MarketStoreTaxInvoiceFormatId
		End Get
	End Property
#End Region

#Region " ValueMember "
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.MarketStoreTaxInvoiceFormatId
		End Get
	End Property
#End Region

#Region " DisplayMember "
	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
#End Region

#Region " TableName "
	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property
#End Region

#Region " ObjectHasBeenUpdated "
	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property
#End Region

#End Region

#Region " Properties: "

#Region " ID "
	Public Overrides Property ID As Object
		Get
			' DBNull reads as 0 so callers can use CInt without a null check. An Id of 0 is
			' treated throughout as "not specified" or "not yet saved".
			If IsDBNull(mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId)) Then Return 0
			Return mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId)
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter returns as 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId) = DBNull.Value
			Else
				mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId) = value
			End If
		End Set
	End Property
#End Region

#Region " Database Fields "

	<DisplayName("Market Store Tax Invoice Code"), RadPropertyKey(TABLE_NAME, "MarketStoreTaxInvoiceCode")>
	<System.ComponentModel.DataAnnotations.StringLength(20)>
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Market Store Tax Invoice Code is required")>
	Public Property MarketStoreTaxInvoiceCode As String
		Get
			Return CStr(mDataRow(FieldNames.MarketStoreTaxInvoiceCode))
		End Get
		Set(ByVal value As String)
			' The VB Trim function turns Nothing into "", so a missing code reaches
			' ValidateRecord as an empty string.
			mDataRow(FieldNames.MarketStoreTaxInvoiceCode) = Trim(value)
		End Set
	End Property

	<DisplayName("Market Store Tax Invoice Description"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
	<System.ComponentModel.DataAnnotations.StringLength(50)>
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Market Store Tax Invoice Description is required")>
	Public Property MarketStoreTaxInvoiceDescription As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal value As String)
			' As with the code, Nothing becomes "" and surrounding spaces are dropped before
			' length and required checks.
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	<DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			Return CDate(mDataRow(FieldNames.DeletedDate))
		End Get
		Set(ByVal value As Date)
			' Date's Nothing is Date.MinValue, and it is stored as EmptyDateValue. Any other
			' date marks the record deleted.
			If value = Nothing Then value = Constants.EmptyDateValue
			Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	<DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
       Public ReadOnly Property CreatedDateTime As Date
           Get
               ' A DBNull becomes Nothing, which is Date.MinValue. This column has no default in
               ' mDataTableInit, so only AddNew or a database load fill it.
               If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
               Return CDate(mDataRow(FieldNames.CreatedDateTime))
           End Get
       End Property

       <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			' An unsaved record has no timestamp, so the getter returns Nothing until the
			' first save reads one back.
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
			Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
		End Get
		Set(ByVal value() As Byte)
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

#End Region

#End Region

#Region " Record Creation / Cloning "
	Public Overrides Sub AddNew()
		MyBase.mbIsNew = True
		Me.OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = Me.CreateDataRow
		' The local clock is used here. The insert does not send this column, so the saved
		' value comes from the database.
		mDataRow(FieldNames.CreatedDateTime) = Date.Now
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
	End Sub

       ''' <summary>
       ''' Field values are kept while both Id and OldId are zeroed, so the next save inserts a
       ''' copy instead of updating the source row.
       ''' </summary>
       Public Overrides Sub Clone()
		mbIsNew = True
		Me.OldId = 0
		mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId) = 0
	End Sub

#End Region

#Region " RecordExists "

	''' <summary>
	''' Returns TRUE if a record matching a criteria exists on the database
	''' </summary>
	''' <returns></returns>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Overrides Function RecordExists(value As Object) As Boolean

		' DBNull is taken to mean no record. Nothing passes on, and CInt turns it into 0.
		If IsDBNull(value) Then Return False
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters          'by Default, filters DELETE records out; but this default can be turned OFF.
			.Id("=") = CInt(value)	'PRIMARY KEY
		End With
		Return RecordExists(args)

	End Function

#End Region

#Region " InitDataRow "

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A row from a new instance's table carries the column defaults set in mDataTableInit.
		Dim d As DataRow = (New MarketStoreTaxInvoiceFormat(mSysArgs, Me.mDbTransaction)).mDataTable.NewRow
		Me.InitDataRow(dataRow, d, FieldNames.ToArray)
	End Sub

#End Region

#Region " GetIdByCode "

	Public Function GetIdByCode(value As String) As Integer
           Return MyBase.GetIdByCode(Of Integer)(value)
       End Function

#End Region

#Region " GetFieldNames "

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

#End Region

#Region " OpenRecord "

	Public Overrides Function OpenRecord(value As Object) As IMethodResult

		' CInt of Nothing is 0, so a missing Id is refused here. A non-numeric value throws.
		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters          'by Default, filters DELETE records out; but this default can be turned OFF.
			.Id("=") = CInt(value)	'PRIMARY KEY
		End With
		' The deleted filter was cleared above, so soft-deleted records open too. DeleteRecord
		' and ReActivateRecord depend on that.
		Return Me.OpenRecordByFilterArguments(args)

	End Function

	Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

#Region "  Non-PrimaryKey Fetches  "
	'use as many parameters as you need - and call them from the 'OpenRecordByFilterArguments(args)' overload method.
	Function OpenRecordByMarketStoreTaxInvoiceCode(ByVal marketStoreTaxInvoiceCode As String) As IMethodResult
		Dim args As New FilterArguments
		With args
			' A lookup by code also finds soft-deleted records.
			.ClearFilterParameters
			.MarketStoreTaxInvoiceCode("=") = marketStoreTaxInvoiceCode
		End With
		Return OpenRecordByFilterArguments(args)
	End Function
#End Region

	Function RecordExistsForMarketStoreTaxInvoiceCode(ByVal marketStoreTaxInvoiceCode As String) As Boolean
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters
			.MarketStoreTaxInvoiceCode("=") = marketStoreTaxInvoiceCode
		End With
		Return RecordExists(args)
	End Function

#End Region

#Region " SaveRecord "


	Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
		Return MyBase.SaveRecord
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

		Dim result As IMethodResult = New MethodResult
		Dim objectEvent As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.ObjectCreated, IObjectEvents.zalbeRexAction.ObjectUpdated)

		' WinForms and Web clients hand the save to the data provider. Only other client types
		' validate and run SQL in this class.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Dim idResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, idResult.ErrorMessage) Then
					If broadCastEvents Then Broadcast(objectEvent, ID)
					idResult.Result = IMethodResult.MethodResultStatus.Successful
				Else
					idResult.Result = IMethodResult.MethodResultStatus.GenericError
				End If
				Return idResult

			Case Else
				Dim errors As List(Of IValidateRecordResult)

				'***************************************************************************************
				'**
				'**	Here we have a unique opportunity to 'fix' a record before pushing it to the 
				'**	validation and thence to the database.
				'**
				'***************************************************************************************
				Me.ReOpenRequired = False

				'***************************************************************************************
				'**
				'**	Perform standard validation
				'**
				'***************************************************************************************
				errors = Me.ValidateRecord
				Me.ValidateRecordUsingDatabase(errors)
				' Validation errors stop the save first. A record with no changes then returns
				' Successful without touching the database.
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				ElseIf HasChanges = False Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				Else

					'***************************************************************************************
					'**
					'**	Save record to database
					'**
					'***************************************************************************************
					Try
						Using dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

						' The update's WHERE clause also matches on ConcurTimeStamp, so zero
						' rows affected means another user saved the row after it was loaded.
						' The caller gets RecordDirty and ReOpenRequired tells it to reload
						' before trying again.
						If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
							Me.ReOpenRequired = True
							Return New MethodResult(IMethodResult.MethodResultStatus.RecordDirty)
						End If

						' The new Id is read from the ReturnId output parameter, and only for
						' inserts. An update keeps its Id.
						If mbIsNew Then mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))	'Return the newly assigned Id to the calling object
						' The fresh timestamp must be stored, or the next update's WHERE
						' clause would compare against the old one and report RecordDirty.
						If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
						SaveRecordAudit(objectEvent)
						' AcceptChanges clears the row's modified state, so HasChanges is
						' False until the next edit. SaveRecordAudit runs before it.
						mDataRow.AcceptChanges()
						If broadCastEvents Then Broadcast(objectEvent, ID)
						' OldId and mbIsNew are only moved forward after a successful write.
						' The next save is then an UPDATE keyed on this Id.
						Me.OldId = ID
						mbIsNew = False
						result.Result = IMethodResult.MethodResultStatus.Successful
						End Using

					Catch ex As Exception
						' Any exception becomes an error result instead of propagating to the
						' caller.
						result = New MethodResult(String.Concat("Error Saving Market Store Tax Invoice Format"), ex)

					End Try

					Return result
				End If
		End Select

	End Function


	Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Dim result = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.GenericError
				End If
				Return result

			Case Else
				Dim id As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments()
				With filterArgs
					'*****************************************************
					'**	Send OK - either a new record created or pre-existing record
					'**	Thus, IF record does not exist for PARENT and CHILD for the CHECKED VALUES UNDER THIS FRAME
					'**	THEN create the record.
					'*****************************************************
					For i As Integer = 0 To checkedValues.Length - 1
						Dim idChild As Integer = CInt(checkedValues(i))
						.ClearFilterParameters	'by Default, filters DELETE records out; but this default can be turned OFF.
						If Me.RecordExists(filterArgs) Then
							'DO NOTHING - RECORD EXISTS
						Else
							Me.AddNew()
							Dim saveResult = Me.SaveRecord(False)
							' The first failed save returns at once. Rows saved earlier in the
							' loop are not undone here.
							If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return saveResult	'EXIT
						End If
					Next i

					'*****************************************************
					'**	Send NOT MARKED - either pre-existing record needing to be deleted or simply does not exist and nothing to do.
					'**	Thus, IF record DOES exist for PARENT and CHILD for a given UNCHECKED VALUES UNDER THIS FRAME
					'**	THEN delete the record.
					'*****************************************************
					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim idChild As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters	'by Default, filters DELETE records out; but this default can be turned OFF.
						.Id("=") = idChild
						If Me.RecordExists(filterArgs) Then
							' EnforceDelete stays True on this instance after the loop ends.
							Me.EnforceDelete = True
							Dim deleteresult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
							If deleteresult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteresult
						Else
							'DO NOTHING - RECORD DOES NOT OR NO LONGER EXISTS
						End If
					Next i
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		End Select

	End Function

#End Region

#Region " HasChanges "

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	'Core function to determine whether a DataRow has been modified is testing whether DataRow.HasChanges = True
	'We must avoid having any code in the DataObject property accessor code that causes
	'data to be written to the properties specific database column.

#End Region

#Region " SaveRecordDbCommandCreate "

	'Method contains specific database delta code to insert or update a DataObject record.

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

		Dim myDbCommand As DbCommand

		' SaveRecord passes mbIsNew as bIsInsert, so the command text and the parameter
		' directions agree.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

		'	AUTO INSERT
		Dim sql As New StringBuilder
		sql.Append("INSERT INTO " & TABLE_NAME & "(")
		sql.Append("" & FieldNames.MarketStoreTaxInvoiceCode)
		sql.Append(", " & FieldNames.MarketStoreTaxInvoiceDescription)
		sql.Append(", " & FieldNames.DeletedDate)
		sql.Append(") VALUES(")
		sql.Append(" @" & FieldNames.MarketStoreTaxInvoiceCode)
		sql.Append(", @" & FieldNames.MarketStoreTaxInvoiceDescription)
		sql.Append(", @" & FieldNames.DeletedDate)
		' SCOPE_IDENTITY returns the identity made by this INSERT's own scope, so the new Id
		' and its server-generated timestamp come back in the same round trip. CreatedDateTime
		' and ConcurTimeStamp are not in the column list, so the database supplies them and
		' the value set in AddNew is not written.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.MarketStoreTaxInvoiceFormatId & "= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sql.ToString)

	End Function

	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

		'	AUTO UPDATE:   Provides a default field by field update method.  Replace with a stored proc to improve performance
		Dim sql As New StringBuilder
		sql.Append("UPDATE " & TABLE_NAME & " SET ")
		sql.Append(SaveRecordUpdateSQLGet)
		' The row is matched on both OldId and the timestamp loaded with it. A stale timestamp
		' matches nothing, and the zero row count is what SaveRecord reports as RecordDirty.
		sql.Append(" WHERE " & FieldNames.MarketStoreTaxInvoiceFormatId & " = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
		' This runs even when the update matched nothing, and reads the row's current
		' timestamp back into @ConcurTimeStamp. @ReturnId is given @WhereId so the same output
		' parameter works for inserts and updates.
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.MarketStoreTaxInvoiceFormatId & "=@WhereId")
		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' WhereId is OldId, not ID, so the update targets the row as it was loaded or last
		' saved. After Clone, OldId is 0.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, FieldNames.MarketStoreTaxInvoiceCode, DbType.String, MarketStoreTaxInvoiceCode)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, MarketStoreTaxInvoiceDescription)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		' The DirectCast means this only works when the command is a SqlCommand. On insert the
		' timestamp is output only; on update it carries the loaded value into the WHERE
		' clause and brings the new value back out.
		With DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
			If bIsInsert Then							'Handle output parameters
				.Direction = ParameterDirection.Output
			Else
				.Direction = ParameterDirection.InputOutput
				.Value = ConcurTimeStamp
			End If
		End With
		' ReturnId is added for both inserts and updates, because both SQL batches assign it.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

#End Region

#Region " ValidateRecord "

	'Validation occurs in two stages:  Stage 1 = Field by field; Stage 2 = inter-record validation
	'Validation of the object when compared against the database occurs where the ConcurTimeStamp column
	'does not match the database saved record. This imples that the record has been modified by another user
	'when the following Update is issued.

	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		'***************************************************************************************
		'**
		'**	Perform field by field validation
		'**
		'***************************************************************************************

		If String.IsNullOrEmpty(Me.MarketStoreTaxInvoiceCode) Then errors.Add(New ValidateRecordResult(FieldNames.MarketStoreTaxInvoiceCode, "Market Store Tax Invoice Code must be specified." ))
		If String.IsNullOrEmpty(Me.MarketStoreTaxInvoiceDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Market Store Tax Invoice Description must be specified." ))

		Return errors

	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		'***************************************************************************************
		'**
		'**	Next perform Record Validation versus entire DactaSet (ie vers other records)
		'**
		'***************************************************************************************

		'***************************************************************************************
		'**
		'**	Ensure unique code
		'**
		'***************************************************************************************
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters
			.MarketStoreTaxInvoiceCode("=") = Me.MarketStoreTaxInvoiceCode
			' The record's own Id is excluded so that re-saving a record does not count as a
			' duplicate. Clearing the filters first lets soft-deleted rows count too, which is
			' why the message suggests reactivating them.
			.Id("<>") = CInt(Me.ID)		'Use for standard primary key
		End With
		If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.MarketStoreTaxInvoiceCode, "A record with this Market Store Tax Invoice Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

		'***************************************************************************************
		'**
		'**	Ensure Time Stamp is current
		'**
		'***************************************************************************************
		If Me.IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

	End Sub

	' Overriding this function, is the only way to get true Concur behavior, as we want to test against OldId, rather than ID field.
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters
			' The timestamp is checked against OldId with the deleted filter cleared, so a
			' soft-deleted row is still compared.
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With
		Return MyBase.IsTimeStampCurrent(args)
	End Function

#End Region

#Region " DeleteRecord "

	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		'DELETE SUPPLIED RECORD
		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.MarketStoreTaxInvoiceFormatId & " has not been specified.")

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Dim result = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.GenericError
				End If
				Return result

			Case Else

				Try
					Dim result As IMethodResult

					'Step 1:   Open the record that is going to be deleted.
					result = Me.OpenRecord(value)

                       'Step 2:   Check if the record is not a deleted record.  Only proceed if IS deleted. Enforced deletion removes even undeleted records.
                       If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                       'Step 3:  Open the record to be deleted to ensure a record exists to delete.
                       If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                       'Step 4:	Create sample record here, as identifier needs to be loaded into forien primary key to match against incomming FK requesting deletion.
                       result = Me.DeleteRecordOK(value, True)
                       ' A result that is not Successful (an error, or a warning not ignored)
                       ' stops the delete before any children or rows are touched.
                       If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                       'Step 3:  Delete Children of the record
                       result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                       If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                       'Step 4:  Perform any related Audit actions PRIOR to non-audit related deletes.
                       Dim args As New FilterArguments
                       With args
                           'Standard delete
                           .ClearFilterParameters
                           ' The deleted-date filter is cleared so that the row can be targeted
                           ' by Id alone, including when it is already soft-deleted.
                           .Id("=") = CInt(value)
                       End With

					'Step 8:  Perform the delete
					Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(args)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
					End Using

					'Step 9:  Successful
					Me.RecordIsDeleted = True
					DeleteRecordAudit()
					' value is broadcast rather than ID, so listeners get the Id that was
					' asked for.
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

				Catch ex As Exception
					' A SqlException with this Number gets its message built by
					' CreateForeignKeyConstraintErrorMessage. Every other exception is
					' reported with its own message.
					If TypeOf (ex) Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
						'Refer to Microsoft KnowledgeBase Article - 7004900294. 
						'    See http://www.microsoft.com/technet/support/ee/transform.aspx?ProdName=SQL+Server&ProdVer=2000.00-sql2000&EvtSrc=MSSQLServer&EvtID=546&LCID=1033
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Market Store Tax Invoice Format' Record: " & ex.Message, ex)
					End If
				End Try
		End Select

	End Function

	''' <summary>
	''' Method to test whether any FK constraints exist before the current record is deleted
	''' </summary>
	''' <param name="value"></param>
	''' <param name="ignoreWarnings">Only test if the passed value has a valid data type</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		' The result starts as RecordNotFound. The provider call fills in ErrorMessage and
		' WarningMessage.
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.RecordNotFound
				End If
				Return result

			Case Else
				'SAFEGUARD THAT CAN BE IGNORED BY SETTING - Ignore Warnings AND ignoreWarnings - set to TRUE
				If Len(result.ErrorMessage) > 0 Then
					'CANNOT DELETE ANYMORE AND CANNOT IGNORE CONDITION
					Return result
				ElseIf ignoreWarnings = True Then
					'PERMISSION GIVEN TO DELETE
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				ElseIf Len(result.WarningMessage) > 0 Then
					'Warn User
					Return result
				Else
					'SAVE OK
					result.Result = IMethodResult.MethodResultStatus.Successful
					Return result
				End If

		End Select

	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' The instance passed on is built without mDbTransaction.
		Return DeleteRecordsByIds(New MarketStoreTaxInvoiceFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Method to Perminately Delete all Records.  Should only be used in Data Migration Utilities, or if the DataObject includes a Company
	''' Key and has been specifically provided for company specific data.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
		' ClearFilterParameters is not called, so the default deleted-date parameter from the
		' FilterArguments constructor is still present.
		Dim args As New FilterArguments
		Return DeleteRecordsByFilterArguments(args, False, False)
	End Function

	''' <summary>
	''' Method to Delete child records if there are any
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		Try
			' There are no child tables, so this always succeeds.
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Market Store Tax Invoice Format", ex)
		End Try

	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim args As New FilterArguments
		If Me.EnforceDelete Then
			args.ClearFilterParameters      'by Default, filters DELETE records out; but this default can be turned OFF.
		End If
		Return args
	End Function

#End Region

#Region " Re-Activate Deleted Record "

	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If FieldNames.DeletedDate.Length = 0 Then Exit Sub
		' A separate instance on the same transaction does the reopen and save, so this
		' object's own row is left as it is.
		Dim bfo As New MarketStoreTaxInvoiceFormat(mSysArgs, Me.mDbTransaction)
		Dim result As IMethodResult = bfo.OpenRecord(value)
               ' Failures here are thrown as ApplicationException rather than returned as a
               ' result.
               If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
               ' One minute is taken off the deleted date so that the children's search can catch
               ' rows stamped just before the parent. For example, a deletion at 10:30:00 gives
               ' 10:29:00.
               Dim softDeleteDate As Date = bfo.DeletedDate.AddMinutes(-1)
               ' Setting the empty date also clears RecordIsDeleted through the DeletedDate
               ' setter.
               bfo.DeletedDate = Constants.EmptyDateValue
               result = bfo.SaveRecord()
               If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
               ReActivateChildRecords(value, softDeleteDate)
       End Sub

       ''' <summary>
       ''' Call to Re-Activate any child records that share the same deleted time stamp as the parent
       ''' </summary>
       ''' <param name="value"></param>
       ''' <param name="originalDeletedDate"></param>
       ''' <remarks></remarks>
       Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
       End Sub

#End Region

#Region " ListAsBusinessClass/Collection "

	Public Function MarketStoreTaxInvoiceFormats() As IQueryable(Of MarketStoreTaxInvoiceFormat)
		' The default filter arguments leave out soft-deleted records.
		Return MarketStoreTaxInvoiceFormats(New FilterArguments)
	End Function

	Private Function MarketStoreTaxInvoiceFormats(filterArgs As IFilterArguments) As IQueryable(Of MarketStoreTaxInvoiceFormat)

		Dim arFullList As New List(Of MarketStoreTaxInvoiceFormat)
		Dim datTable As DataTable
		Dim datBF As MarketStoreTaxInvoiceFormat
		Dim dcTable As String = "SELECT  MarketStoreTaxInvoiceFormatId, MarketStoreTaxInvoiceCode, MarketStoreTaxInvoiceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
		Dim dcWhere As String = String.Empty

		Using dbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, dcTable, dcWhere)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each row As DataRow In datTable.Rows
			datBF = New MarketStoreTaxInvoiceFormat(mSysArgs, Me.mDbTransaction)
			datBF.OpenRecordByDataRow(row)
			arFullList.Add(datBF)
		Next

		' The list is already materialised, so LINQ over this IQueryable runs in memory, not
		' in SQL.
		Return arFullList.ToArray.AsQueryable

	End Function

#End Region

#Region " ListAsDataTable "

	'ListAsDataTable returns a simple, ready to use, sql Select call that includes a filtering Parameter, Sort Expression,
	'else relying on Developers default.

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				'***************************************************************************************
				'**
				'**	Parse the 'filterArgs.OptionalStringArgument' for instructions as to which stored proc is to be used.
				'**
				'***************************************************************************************

				Dim sql As String
				Dim orderBySql As String
				Dim groupBySql As String

				' In VB, Nothing compares equal to "", so an unset OptionalStringArgument
				' picks the default query. Any other value throws.
				Select Case filterArgs.OptionalStringArgument
					Case "" 'function
						sql = LIST_SQL
						orderBySql = LIST_SQL_ORDER_BY
						groupBySql = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				Dim dcWhere As String = Data.CreateWhereFromArrayList(filterArgs)

				Using cm As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, dcWhere, orderBySql, groupBySql)
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cm)
				End Using

		End Select

	End Function

#End Region

#Region " FetchListForComboControl "

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

		Dim sql As String
		Dim insertSql As String
		Dim orderBy As String

		' Only the default list is supported. It returns the Id and code, sorted by code.
		Select Case filterArgs.OptionalStringArgument
			Case "" 'function
				insertSql = ""
				orderBy = ""
				sql = "SELECT  [dbo].[MarketStoreTaxInvoiceFormat].MarketStoreTaxInvoiceFormatId As [ID], [dbo].[MarketStoreTaxInvoiceFormat].MarketStoreTaxInvoiceCode AS [Market Store Tax Invoice Code] FROM [dbo].[MarketStoreTaxInvoiceFormat]"
				orderBy = " ORDER BY [dbo].[MarketStoreTaxInvoiceFormat].MarketStoreTaxInvoiceCode ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select


		Dim dcWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sql, dcWhere, orderBy, insertSql)

	End Function

	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		' Rows in the list are unique on the code alone. The names are mapped before the
		' DataTable is checked.
		Dim uniqueMembers() As String = {FieldNames.MarketStoreTaxInvoiceCode}
		uniqueMembers = Me.GetMappedFieldNames(uniqueMembers)
           Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueMembers)

	End Function

#End Region

#Region " FetchList "

	Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)

	End Function

	''' <summary>
	''' Returns multiple records - options vary due to nature of database query!!
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>Returns a multiple items that need to be cast as either a generic list or data table</returns>
	''' <remarks></remarks>
	Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

		'Ensure FILTER ARGUMENTS are not null
		If filterArgs Is Nothing Then filterArgs = New FilterArguments

		Dim sql As String
		Dim insertSql As String

		Select Case filterArgs.OptionalStringArgument
			Case "" 'function
				sql = "SELECT " _
			 & "[dbo].[MarketStoreTaxInvoiceFormat]." & FieldNames.MarketStoreTaxInvoiceFormatId & " AS [ID], " _
			 & "[dbo].[MarketStoreTaxInvoiceFormat]." & FieldNames.MarketStoreTaxInvoiceCode & " AS [Market Store Tax Invoice Code], " _
			 & "[dbo].[MarketStoreTaxInvoiceFormat]." & FieldNames.MarketStoreTaxInvoiceDescription & " AS [Market Store Tax Invoice Description], " _
			 & "[dbo].[MarketStoreTaxInvoiceFormat]." & FieldNames.DeletedDate & " AS [Deleted Date], " _
			 & "[dbo].[MarketStoreTaxInvoiceFormat]." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " _
			 & "FROM [dbo].[MarketStoreTaxInvoiceFormat] "
				insertSql = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim dcWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, sql, dcWhere, orderBySql, insertSql)

	End Function

#End Region

#Region " FetchDataSet "

	''' <summary>
	''' Fetch the requested dataset using the identified stored procedure (fetchName)
	''' </summary>
	''' <param name="fetchName">The name of the stored procedure used to fetch the requested data.</param>
	''' <param name="filterArgs"></param>
	''' <returns></returns>
	''' <remarks>The passing and receiving of values to and from the stored procedure is documented in the DataProvider layer</remarks>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				' Clients other than WinForms and Web have no named datasets, so every
				' fetchName throws.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select

		End Select

	End Function

#End Region

#Region " PerformGenericOperation "

	''' <summary>
	''' Call this method when you need to call a function within the data object
	''' </summary>
	''' <param name="methodName">The name of the method required to execute the required action</param>
	''' <param name="szData">The data to be used to perform the execution of the method. e.g. new value.</param>
	''' <returns></returns>
	''' <remarks>Fill method specific code to create your action.</remarks>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else
				' No methods are defined, so every name returns False with an error message.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select

		End Select

	End Function

	''' <summary>
	''' Call this method when you need to call a function within the data object
	''' </summary>
	''' <param name="fetchName">The name of the method required to execute the required action</param>
	''' <param name="dsData">The data to be used to perform the execution of the method. e.g. new value.</param>
	''' <returns></returns>
	''' <remarks>Fill method specific code to create your action.</remarks>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select

		End Select

	End Function

#End Region

#Region " ListAsBusinessClasses "

	Public Function ListAsMarketStoreTaxInvoiceFormats() As List(Of MarketStoreTaxInvoiceFormat)
		Return ListAsMarketStoreTaxInvoiceFormats(Nothing)
	End Function

	Private Function ListAsMarketStoreTaxInvoiceFormats(filterArgs As IFilterArguments) As List(Of MarketStoreTaxInvoiceFormat)

		Dim retVal As New List(Of MarketStoreTaxInvoiceFormat)
		Dim datTable As DataTable
		Dim datBF As MarketStoreTaxInvoiceFormat
		Dim dcTable As String = "SELECT  MarketStoreTaxInvoiceFormatId, MarketStoreTaxInvoiceCode, MarketStoreTaxInvoiceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
		Dim dcWhere As String = String.Empty

		Using dbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, dcTable, dcWhere)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each row As DataRow In datTable.Rows
			datBF = New MarketStoreTaxInvoiceFormat(mSysArgs, Me.mDbTransaction)
			datBF.OpenRecordByDataRow(row)
			retVal.Add(datBF)
		Next

		Return retVal

	End Function

#End Region

#Region " FetchLists "

	Public Function MarketStoreTaxInvoiceFormatsByDeletedDate(value As Date) As IQueryable(Of MarketStoreTaxInvoiceFormat)
		Dim args As New FilterArguments
		' Selects rows whose DeletedDate is on or after value. The constructor's default
		' deleted-date parameter is not cleared here.
		args.DeletedDate(">=") = value

		Return MarketStoreTaxInvoiceFormats(args)
	End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return ListAsDataTable(args)
	End Function

	Public Function ListAsMarketStoreTaxInvoiceFormatsByDeletedDate(value As Date) As List(Of MarketStoreTaxInvoiceFormat)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return ListAsMarketStoreTaxInvoiceFormats(args)
	End Function

	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return FetchListForComboControl(args)
	End Function

	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value

		Return RecordCount(args)
	End Function

#End Region

#Region " Selects "

       Public Overrides Function GetOpenRecordSelect() As String
           Return "SELECT  " & _
               FieldNames.MarketStoreTaxInvoiceFormatId & ", " & _
               FieldNames.MarketStoreTaxInvoiceCode & ", " & _
               FieldNames.MarketStoreTaxInvoiceDescription & ", " & _
               FieldNames.DeletedDate & ", " & _
               FieldNames.CreatedDateTime & ", " & _
               FieldNames.ConcurTimeStamp & _
               " FROM " & TABLE_NAME
       End Function
#End Region

#Region " Field Names "

       Public Class FieldNames
		Public Const Id As String = "MarketStoreTaxInvoiceFormatId"
           Public Const MarketStoreTaxInvoiceFormatId As String = "MarketStoreTaxInvoiceFormatId"
           Public Const MarketStoreTaxInvoiceCode As String = "MarketStoreTaxInvoiceCode"
           Public Const MarketStoreTaxInvoiceDescription As String = "MarketStoreTaxInvoiceDescription"
           Public Const DeletedDate As String = "DeletedDate"
           Public Const CreatedDateTime As String = "CreatedDateTime"
           Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
           ''' <summary>
           ''' Must list the same columns as GetOpenRecordSelect and FieldNames.ToArray, or loaded
           ''' rows will not match the DataTable layout.
           ''' </summary>
           Public Const OpenRecordSelect As String = "SELECT  MarketStoreTaxInvoiceFormatId, MarketStoreTaxInvoiceCode, MarketStoreTaxInvoiceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MarketStoreTaxInvoiceFormat]"

		'	THIS IS ONLY USED THROUGH THE BASE CLASS GETFIELDNAMES
		Public Shared Function ToArray() As String()
               ' GetFieldNames and InitDataRow both use this list. Keep it in step with the
               ' columns built in mDataTableInit.
               Dim ar As String() = {FieldNames.MarketStoreTaxInvoiceFormatId, FieldNames.MarketStoreTaxInvoiceCode, FieldNames.MarketStoreTaxInvoiceDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
               Return ar
           End Function

	End Class

#End Region

#Region " Static Field Indexes "
       Public Enum MarketStoreTaxInvoiceFormatIndex
           [Undefined] = 0
           BelraNor = 1
       End Enum
#End Region

	'****************************************************************************************************
	'**	Initialize DataTable
	'****************************************************************************************************
	Protected Overrides Sub mDataTableInit()
		'TABLE SPECIFIC AREA
		mDataTable = New DataTable
		With mDataTable
			Dim dc As DataColumn
			' Id 0 marks the row unsaved. The "" defaults keep the CStr getters from meeting
			' DBNull on new rows, and EmptyDateValue means not deleted.
			dc = New DataColumn(FieldNames.MarketStoreTaxInvoiceFormatId, GetType(Integer)) : dc.DefaultValue = 0 : .Columns.Add(dc)
			dc = New DataColumn(FieldNames.MarketStoreTaxInvoiceCode, GetType(String)) : dc.DefaultValue = "" : .Columns.Add(dc)
			dc = New DataColumn(FieldNames.MarketStoreTaxInvoiceDescription, GetType(String)) : dc.DefaultValue = "" : .Columns.Add(dc)
			dc = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : dc.DefaultValue = Constants.EmptyDateValue : .Columns.Add(dc)
			dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(dc)
			' A DataColumn stores a Nothing default as DBNull, so the ConcurTimeStamp getter
			' returns Nothing for new rows.
			dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : dc.DefaultValue = Nothing : .Columns.Add(dc)
		End With
	End Sub

	'****************************************************************************************************
	'**	Property RecordData Returns this objects data as a dictionary object.  Can be used to send
	'**	data to a WCF service and complements the PopulateByDictionary to transfer data from 
	'**	version to version (dll to dll).
	'****************************************************************************************************
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			'Return a Dictionary of Column Name / Value pairs.
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' Incoming data is copied first, then OldId, the new flag and the deleted flag are
			' all derived from it. An Id of 0 makes the next save an insert.
			If mDataRow Is Nothing Then Me.NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			' Setting OldId to the incoming Id makes a later update and the timestamp check
			' target that row.
			Me.OldId = Me.ID
			mbIsNew = (CInt(mDataRow(FieldNames.MarketStoreTaxInvoiceFormatId)) = 0)
			Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

End Class
