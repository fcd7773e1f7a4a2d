Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

<DataContract()>
Public Class Region
	Inherits BaseBusinessClass
	''' <summary>
	''' Also used as the description parameter name in saves and as the description filter column,
	''' so it must stay the real column name.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "RegionDescription"
	Public Const ClassNameToText As String = "Region"
	Public Const TABLE_NAME As String = "[dbo].[Region]"
	Public SkipDbUniquesness As Boolean
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " Standard List SQL Code "
	''' <summary>
	''' Aliases containing spaces serve as column headers in grids. DeletedDate is not selected.
	''' </summary>
	Private Const LIST_SQL As String = _
			"SELECT RegionId, " &
					"RegionCode As [Region Code], " &
					"RegionDescription As [Region Description] " &
			 "FROM " & TABLE_NAME

	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY RegionDescription"
#End Region

#Region " Constructors "

	Public Sub New()

	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		' Marks this class as soft-deleting through DeletedDate.
		UsesDeletedDate = True

	End Sub

#End Region

#Region "Basic Functions and Properties"
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	'''	 Get Property Fieldname from Property name.
	'''	 Throws NotSupportedException if Property is not recognised.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

		' Only these property names can be turned into columns for filter expressions. ID maps to
		' RegionId, and any other name throws NotSupportedException.
		Select Case m.Name
			Case "ID" : Return "RegionId"
			Case "RegionCode" : Return "RegionCode"
			Case "RegionDescription" : Return "RegionDescription"
			Case "DeletedDate" : Return "DeletedDate"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property
#End Region


#Region " To String "
	Public Overrides Function ToString() As String

		Return UniqueDescription

	End Function
#End Region

#Region " Unique Description "
	''' <summary>
	''' Unique Description
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			' The builder is always empty at the length test, so no separator is added and the
			' description is just the code.
			Dim msg As New StringBuilder
			If msg.Length > 0 Then msg.Append(", ")
			msg.Append(RegionCode)
			Return msg.ToString
		End Get
	End Property
#End Region

#Region " RadFind Member "

	Public Overrides ReadOnly Property FindMember As String
		Get
			Return "RegionCode"
		End Get
	End Property
#End Region

#Region " Table Field Info "

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.RegionId
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.RegionId
		End Get
	End Property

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

	Public Overrides Property ID As Object
		Get
			' A DBNull id is reported as 0, the same value that marks an unsaved record, so
			' callers can CInt the result safely.
			If IsDBNull(mDataRow(FieldNames.RegionId)) Then
				Return 0
			Else
				Return mDataRow(FieldNames.RegionId)
			End If
		End Get
		Set(value As Object)
			' Nothing and DBNull are both stored as DBNull; the getter then reports 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.RegionId) = DBNull.Value
			Else
				mDataRow(FieldNames.RegionId) = value
			End If
		End Set
	End Property

	''' <summary> 
	''' This property is Mapped to the column [RegionCode] in the [dbo].[Region] table. See spRegionSave.
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey(TABLE_NAME, FieldNames.RegionCode)>
	<StringLength(50)>
	<Required(ErrorMessage:="Code is required")>
	Public Property RegionCode As String
		Get
			Return CType(mDataRow(FieldNames.RegionCode), String)
		End Get
		Set(value As String)
			' VB Trim turns Nothing into an empty string and strips outer spaces. A code of "  "
			' is therefore stored as "" and fails ValidateRecord.
			mDataRow(FieldNames.RegionCode) = Trim(value)
		End Set
	End Property

	''' <summary> 
	''' This property is Mapped to the column [RegionDescription] in the [dbo].[Region] table. See spRegionSave.
	''' </summary>
	<DisplayName("Description")>
	<RadPropertyKey(TABLE_NAME, FieldNames.RegionDescription)>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property RegionDescription As String
		Get
			Return CType(mDataRow(FieldNames.RegionDescription), String)
		End Get
		Set(value As String)
			' Trimmed for the same reason as RegionCode, so a blank description fails validation.
			mDataRow(FieldNames.RegionDescription) = Trim(value)
		End Set
	End Property

	''' <summary> 
	''' This property is Mapped to the column [DeletedDate] in the [dbo].[Region] table. See spRegionSave.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As DateTime
		Get
			Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
		End Get
		Set(value As DateTime)

			' DateTime.MinValue, the default for an unset date, is mapped to the empty-date
			' sentinel before RecordIsDeleted is derived. Without this, clearing the date with
			' MinValue would mark the record as deleted.
			If value = DateTime.MinValue Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	''' <summary> 
	''' This property is Mapped to the column [CreatedDateTime] in the [dbo].[Region] table. See spRegionSave.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As DateTime
		Get
			' The CreatedDateTime column has no default, so rows not created by AddNew can hold
			' DBNull; those rows report MinValue.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return DateTime.MinValue
			Else
				Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
			End If
		End Get
	End Property

	''' <summary> 
	''' This property is Mapped to the column [ConcurTimeStamp] in the [dbo].[Region] table. See spRegionSave.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<UIHint("HiddenInput")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			' The column default is DBNull, so a record that has never been saved returns Nothing.
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
			End If
		End Get
		Set(value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

#End Region

#Region "AddNew"

	'''	 <summary>
	'''	 Create a new record, initialise any default fields and set IsNew
	'''	 </summary>
	Public Overrides Sub AddNew()

		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

		mDataRow = CreateDataRow()

		' CreatedDateTime is not among the inserted columns. This value stays in the object only,
		' until the record is reopened from the table.
		mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

	End Sub
#End Region

#Region " Standard Clone Method "
	''' <summary>
	''' Field values and the old timestamp are kept, but the id and OldId are zeroed, so the next
	''' save inserts a copy. The insert's output timestamp then replaces the copied one.
	''' </summary>
	Public Overrides Sub Clone()

		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.RegionId) = 0

	End Sub
#End Region

#Region " Record Exists "

	''' <summary>
	'''	Returns TRUE if a record exists for the passed arguments, else False
	''' </summary>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

		Return MyBase.RecordExists(filterArgs)

	End Function

	''' <summary>
	'''	Returns TRUE if a record exists for the specified ID, else False
	''' </summary>
	Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

		' DBNull means no record; Nothing converts to id 0 in the cast below.
		If IsDBNull(value) Then Return False
		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CType(value, Integer)
		End With
		Return Me.RecordExists(CType(filterArgs, IFilterArguments))

	End Function
#End Region

#Region " Init Data Row "
	''' <summary>
	'''	Inits any non zero default values to the passed DataRow. Intended to be utilised
	''' to initialise a record dataRow collection prior to setting Dirty = False, IsNew = True, OldId = 0
	'''	when a record is being newed, incomming parameters have been saved as part of a transaction,
	''' The DataResource can use this function to init default values for an INSERT without having to reload
	''' the data row from the database after saving.
	'''	NOTE: This function creates a New Record - Reads the Default Values. Putting the NewDataRow into the passed
	'''	DataRow
	'''	<param name="dataRow">This Record DataRow to be used to save the record.</param>
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

		' Retrieve default values for a New DataRow
		Dim newdataRow As DataRow = New Region(Me.mSysArgs, mDbTransaction).mDataTable.NewRow
		' Deal with any field name mapping between dataRow and newdataRow
		' set any non zero / date/ string data in dataRow
		InitDataRow(dataRow, newdataRow, FieldNames.ToArray)

	End Sub
#End Region

#Region " Get Id By Unique Key "
	''' <summary>
	'''	Get the IDENTITY value of a Region for a code. Returns 0 if not found
	'''
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer

		Return MyBase.GetIdByCode(Of Integer)(value)

	End Function

#End Region

#Region " Synchronize Getting Field Names "

	''' <summary>
	'''	This should be the list of fieldnames returned from the OpenRecord SELECT SQL, these may not be the same as the Class Property Names.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()

		Return FieldNames.ToArray

	End Function

	Public Overrides Function GetOpenRecordSelect() As String

		Return FieldNames.OpenRecordSelect

	End Function

#End Region

#Region " Open Record "

	''' <summary>
	'''	Returns a BusinessClassMethodResult.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' Nothing converts to 0 and returns Failed; a DBNull value throws InvalidCastException in
		' this cast.
		If CType(value, Integer) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As FilterArguments = New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id() = CType(value, Integer)
			End With
			Return Me.OpenRecordByFilterArguments(filterArgs)
		End If

	End Function

	''' <summary>
	'''	Returns a BusinessClassMethodResult.
	''' </summary>
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	'''	Returns a BusinessClassMethodResult.
	''' </summary>
	Public Overloads Function OpenRecordByRegionCode(ByVal regionCode As String) As IMethodResult

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.RegionCode() = regionCode
		End With
		Return Me.OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	'''	Returns TRUE if a record exists for the specified Code, else False
	''' </summary>
	Public Overloads Function RecordExistsForRegionCode(ByVal regionCode As String) As Boolean

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.RegionCode() = regionCode
		End With
		Return Me.RecordExists(CType(filterArgs, IFilterArguments))

	End Function

#End Region

#Region " Save Record "

	Public Overrides Function SaveRecord() As IMethodResult

		Return MyBase.SaveRecord()

	End Function

	Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		' Declarations
		Dim result As IMethodResult
		Dim bcResult As IMethodResult = New MethodResult
		Dim zalbeRexAction As IObjectEvents.zalbeRexAction

		' Determine the type of update to be performed
		If mbIsNew Then
			zalbeRexAction = IObjectEvents.zalbeRexAction.CREATEED
		Else
			zalbeRexAction = IObjectEvents.zalbeRexAction.MODIFIED
		End If

		' Server and web-service clients hand the whole save to the data provider, including
		' validation. Events are broadcast only when the provider reports success.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				Dim s As New MethodResult
				Dim myBusObj As IDataObject = Me
				If mSysArgs.DalvaVanProvider.SaveRecordData(myBusObj, s.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(zalbeRexAction, Me.ID)
					s.Result = IMethodResult.MethodResultStatus.Success
				Else
					s.Result = IMethodResult.MethodResultStatus.ServerFailed
				End If
				result = s
			Case Else
				' Cleared on every local save and set again only when the write matches no row.
				ReOpenRequired = False
				' validate the record and exit if required
				Dim modelErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
				ValidateRecordUsingDatabase(modelErrors)
				If modelErrors.Count > 0 Then
					Return New MethodResult(modelErrors)
				End If

				' Check to see if the record is dirty
				If Not HasChanges Then
					' The record isn't dirty so there is no point in saving
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				' Run the query
				Try
					' Use a parameterised INSERT or UPDATE statement
					Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
					' Save the record to the database and retrieve the primary key value (Within Transaction Block)
					Dim nRowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

					' Check number of affected rows, if ZERO then record has been deleted, INSERT of UPDATE will fail.
					If (nRowsAffected = 0) Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
					End If

					' Assign the ID field value to the current object if a record was added
					If mbIsNew Then mDataRow(FieldNames.RegionId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

					' Save the new ConcurTimeStamp to the DataRow
					If FieldNames.ConcurTimeStamp.Length > 0 Then
						' The timestamp read back replaces the one in the row. Without this, the
						' next UPDATE would match no row and report NotFound.
						mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
					End If

					SaveRecordAudit(zalbeRexAction)

					' AcceptChanges replaces the row's original versions with the current ones.
					' SaveRecordAudit therefore runs first, while the pre-save originals are still
					' in the row.
					mDataRow.AcceptChanges()

					' Broadcast create / change events
					If broadCastEvents Then Me.Broadcast(zalbeRexAction, Me.ID)

					' Set OldId to Id in case of a property change
					OldId = ID
					mbIsNew = False

					bcResult.Result = IMethodResult.MethodResultStatus.Success

				Catch ex As Exception
					' Exceptions are returned as a result, not rethrown. mbIsNew and OldId keep
					' their pre-save values, so a retry repeats the same insert or update.
					bcResult = New MethodResult("Error Saving Region", ex)
				End Try

				result = bcResult
		End Select

		Return result

	End Function

	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As System.Object, ByVal unCheckedValues() As System.Object, ByVal optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				Dim s As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, s.ErrorMessage) Then
					s.Result = IMethodResult.MethodResultStatus.Success
				Else
					s.Result = IMethodResult.MethodResultStatus.ServerFailed
				End If
				Return s
			Case Else
				Dim sourceId As Integer = CInt(parentId)

				Dim filterArgs As FilterArguments = New FilterArguments
				Dim myFilter As FilterArguments = filterArgs
				Dim s As IMethodResult

				' Add any new child records
				For Each value As Integer In checkedValues
					myFilter.ClearFilterParameters()

					If Not Me.RecordExists(CType(filterArgs, IFilterArguments)) Then
						Me.AddNew()
						s = Me.SaveRecord(broadCastEvents:=False)
						If s.Result <> IMethodResult.MethodResultStatus.Success Then Return s
					End If
				Next

				' Delete un-referenced records
				For Each value As Integer In unCheckedValues
					myFilter.ClearFilterParameters()
					myFilter.Id("=") = value

					If Me.RecordExists(CType(filterArgs, IFilterArguments)) Then
						Me.EnforceDelete = True
						s = Me.DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=True)
						If s.Result <> IMethodResult.MethodResultStatus.Success Then Return s
					End If
				Next
				myFilter = Nothing

				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select

	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property


	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim myDbCommand As System.Data.Common.DbCommand
		' The command type follows mbIsNew, but parameter directions follow bIsInsert. The caller
		' at SaveRecord passes mbIsNew, so the two agree; a caller passing a different flag would
		' pair an INSERT with update-style parameters.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim strSQL As New System.Text.StringBuilder

		strSQL.Append("INSERT INTO " & TABLE_NAME & "(")
		strSQL.Append(FieldNames.RegionCode)
		strSQL.Append(", " & FieldNames.RegionDescription)
		strSQL.Append(", " & FieldNames.DeletedDate)

		strSQL.Append(") VALUES(")
		strSQL.Append(" @RegionCode")
		strSQL.Append(", @RegionDescription")
		strSQL.Append(", @DeletedDate")

		' SCOPE_IDENTITY returns only the identity generated in this batch's scope, so identities
		' from other sessions or triggers cannot leak in. The same batch reads the new row's
		' ConcurTimeStamp, so no second round trip is needed before the next update.
		strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.RegionId & "= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(strSQL.ToString)

	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim strSQL As New System.Text.StringBuilder

		strSQL.Append("UPDATE " & TABLE_NAME & " SET ")

		strSQL.Append(SaveRecordUpdateSQLGet)

		' The WHERE clause matches on both the loaded id and the loaded timestamp. If another user
		' saved the row in between, no row is updated, and SaveRecord returns NotFound with
		' ReOpenRequired set. The trailing SELECT reads back the new timestamp into
		' @ConcurTimeStamp, and @ReturnId simply echoes @WhereId.
		strSQL.Append(" WHERE " & FieldNames.RegionId & " = @WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
		strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.RegionId & "=@WhereId")
		Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)

		' OldId, not ID, selects the row to update. OldId is set from ID after each successful
		' save and when RecordData is loaded, so it names the row as it was read.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

		Return myDbCommand

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, "RegionCode", DbType.String, Me.RegionCode)
		' DISPLAY_FIELDNAME is used as the parameter name here. Its value must stay equal to
		' "RegionDescription", or the @RegionDescription placeholder in the INSERT and UPDATE SQL
		' is left unbound.
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.RegionDescription)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

		' This cast to SqlCommand ties the save to the SQL Server client. Any other DbCommand type
		' throws InvalidCastException here.
		Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		' On insert the timestamp is only read back. On update it also carries the loaded value,
		' which the WHERE clause compares before the SELECT overwrites it.
		If bIsInsert = True Then
			param.Direction = ParameterDirection.Output
		Else
			param.Direction = ParameterDirection.InputOutput
			param.Value = Me.ConcurTimeStamp
		End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

#End Region

#Region " Record Validation "

	''' <summary>
	'''	Determine if the record object is valid for a DB Save action. Returns TRUE if valid and
	''' FALSE the record has issues that would prevent a successful save. This function is designed
	''' to be called before a Save to determine the validity of a record.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(Me.RegionCode) Then
			errors.Add(New ValidateRecordResult(FieldNames.RegionCode, "Code must be specified."))
		End If

		If String.IsNullOrEmpty(Me.RegionDescription) Then
			errors.Add(New ValidateRecordResult(FieldNames.RegionDescription, "Description must be specified."))
		End If

		Return errors

	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.RegionCode() = Me.RegionCode
			' The "<>" operator excludes this record itself from the duplicate count. A new record
			' has ID 0, so every row with the same code is counted.
			.Id("<>") = CInt(Me.ID)
		End With
		If Me.RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult(FieldNames.RegionCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		' This compares against OldId, so for a new record (OldId 0) the check is made against id
		' 0.
		If Not Me.IsTimeStampCurrent Then
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	'''	Returns TRUE if the time stamp on the record in the database is the same as the time
	'''	stamp on this Business Object. Meaning there have been no changes since this record was
	''' retrieved. FALSE means the record has been updated(by another user?) and this
	'''	record is out of date (a re-concur is required).
	'''	 </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return is never taken
		' for Region.
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

		Dim filterArgs As FilterArguments = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CType(Me.OldId, Integer)
			.ConcurTimeStamp() = Me.ConcurTimeStamp
		End With
		Return Me.IsTimeStampCurrent(CType(filterArgs, IFilterArguments))

	End Function

#End Region

#Region " Delete "

	''' <summary>
	''' Deletes the current record for the specified Id, if any. The values of Dirty and IsNew are unaffected.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		' Equals(0) matches only a boxed Integer zero. A zero of another numeric type passes this
		' check, and Nothing raises NullReferenceException.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.RegionId & " has not been specified.")
		Else
			Select Case mSysArgs.ClientType
				Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
					Dim s As IMethodResult = New MethodResult
					If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, s.ErrorMessage) Then
						If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETED, value)
						s.Result = IMethodResult.MethodResultStatus.Success
					Else
						s.Result = IMethodResult.MethodResultStatus.ServerFailed
					End If
					Return s
				Case Else
					Try
						' See if there is a record to be deleted
						Dim result As IMethodResult
						result = Me.OpenRecord(value)

						' Test if record can be deleted and if so delete it.  Return status if failed or not found
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							Return result
						ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
							Return New MethodResult(IMethodResult.MethodResultStatus.Success)
						End If

						' Warnings are ignored here regardless of the caller's ignoreWarnings
						' argument.
						result = Me.DeleteRecordOK(value, ignoreWarnings:=True)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

						' Delete all child records that have not yet been deleted. (Passing False into DeleteChildren
						' ignore the deleted state of the children, we know children can't exist for a parent that
						' has been deleted, so the only children that exist should be the 'not deleted' children.
						result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

						Dim filterArgs As FilterArguments = New FilterArguments
						With filterArgs
							.ClearFilterParameters()
							.Id() = CInt(value)
						End With

						Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
							ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
						End Using

						' Disable the current object
						Me.RecordIsDeleted = True

						' Record the Deletion in the audit trail
						Me.DeleteRecordAudit()

						' Broadcast the event
						If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETED, value)

						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					Catch ex As Exception
						If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
							' FKey Violation
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						Else
							Return New MethodResult("Error Deleting 'Region' Record: " & ex.Message, ex)
						End If
					End Try
			End Select
		End If

	End Function

	''' <summary>
	''' Deletes the current record (specified) or if deletemode enabled, marks a record as Deleted.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage,
																			 result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result
			Case Else
				' Get display name
				Dim displayName As String = ClassNameAsWords

				' Check for any record specific errors
				If Len(result.ErrorMessage) > 0 Then
					Return result
				ElseIf ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				ElseIf Len(result.WarningMessage) > 0 Then
					Return result
				Else
					result.Result = IMethodResult.MethodResultStatus.Success
					Return result
				End If
		End Select

	End Function

	''' <summary>
	''' Deletes the current record(s) for the specified Id(s) in the array, if any. Child records are deleted
	''' if any exist, if DeleteMode is disabled then an enforced delete will take place.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

		' The ids are deleted through a fresh Region built without this object's transaction.
		Return DeleteRecordsByIds(New Region(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' Deletes ALL records. All child records are deleted if any exist, EnforceDelete is however not Required.  See NoDeleteChildren
	''' for details of how child records are handled if EnforceDelete is not utilised
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult

		' No criteria beyond the constructor's default parameter are added. Events are not
		' broadcast and warnings are not ignored.
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)

	End Function

	''' <summary>
	''' Delete any un-deleted child records. Returns True for success.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Try
			' No child records
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Region", ex)
		End Try

	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArgs As New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs

	End Function

	''' <summary>
	''' Mark a record as not deleted (i.e. Active), using the specified ID. DeletedDate is set
	''' to the current date + 1 minute. All child records that meet the criteria, and were deleted
	''' at the same time are also made active again (i.e. un-deleted).
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		' DeletedDate is a non-empty constant, so this block always runs.
		If Not FieldNames.DeletedDate.Length = 0 Then
			' A separate instance is opened and saved, so this object's own row and state stay
			' unchanged. Any failure to open or save, including a duplicate code found by
			' validation, surfaces as InvalidOperationException.
			Dim parent As New Region(mSysArgs, mDbTransaction)
			Dim result As IMethodResult
			result = parent.OpenRecord(value)
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

			' Save the Deleted Date for reactivating child records
			Dim originalDeletedDate As DateTime = parent.DeletedDate.AddMinutes(-1)

			parent.DeletedDate = Constants.EmptyDateValue
			result = parent.SaveRecord()
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

			Me.ReActivateChildRecords(value, originalDeletedDate)
		End If

	End Sub

	''' <summary>
	'''This method is called to re-activate all the child records.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

		' No children to re-activate

	End Sub

#End Region

#Region " Record Count "

	Public Function Regions() As IQueryable(Of Region)

		Return Regions(New FilterArguments())

	End Function

	Private Function Regions(ByVal filterArgs As IFilterArguments) As IQueryable(Of Region)

		Dim myObjectList As New List(Of Region)
		Dim myDT As DataTable
		Dim mybusObj As Region

		' Sql Statement
		Dim myOpenRecordSelect As String = FieldNames.OpenRecordSelect
		Dim strWhere As String = String.Empty

		Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, myOpenRecordSelect, strWhere)
			'	Fetch the required records
			myDT = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each row As DataRow In myDT.Rows
			mybusObj = New Region(mSysArgs, mDbTransaction)
			' Open the record with the data row just retrieved
			mybusObj.OpenRecordByDataRow(row)
			myObjectList.Add(mybusObj)
		Next

		' The list is materialised before AsQueryable, so LINQ operators applied by callers run in
		' memory rather than in SQL.
		Return myObjectList.ToArray.AsQueryable

	End Function

#End Region

#Region " List As DataTable "

	''' <summary>
	''' Returns a DataTable of records that match the specified filterArgs. Using default Select and
	''' Order sql. All non base filter arguments are ignored and not used to filter records.
	''' </summary>
	Public Overrides Function ListAsDataTable() As System.Data.DataTable

		Return ListAsDataTable(New FilterArguments)

	End Function

	''' <summary>
	''' Returns a DataTable of records that match the specified filterArgs. Available filterArgs
	''' OptionalStringArguments:
	'''		"" : - Returns a list as defined by the LIST_SQL Constant, 
	'''   also allowing specification of ID(s) to be included / excluded
	'''</summary>
	Public Overrides Overloads Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				Dim myOpenRecordSelect As String
				Dim myOpenRecordOrderBy As String
				Dim strGroupBy As String

				' In VB, a Nothing string compares equal to "", so a Nothing
				' OptionalStringArgument takes this branch. Any other value throws
				' NotImplementedException.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						myOpenRecordSelect = LIST_SQL
						myOpenRecordOrderBy = LIST_SQL_ORDER_BY
						strGroupBy = ""
					Case Else
						Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
				End Select

				Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

				Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, myOpenRecordSelect, strWhere, myOpenRecordOrderBy, strGroupBy)
					'	Fetch the required records
					Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using
		End Select

	End Function

#End Region

#Region " FetchListForComboControl "

	''' <summary>
	''' Returns a DataTable solely designed to support the display and selection on UI 
	''' components such as ListControl, ComboBox, AutoCompleteComboBox etc. Using Default filterArgs.
	''' Returns a DataTable Defined by:
	''' ID, Code, Description
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable

		Return FetchListForComboControl(New FilterArguments)

	End Function

	''' <summary>
	''' Returns a DataTable solely designed to support the display and selection on UI 
	''' components such as ListControl, ComboBox, AutoCompleteComboBox etc.
	''' This Data Table Should be defined by:
	'''		ID, Code, Description
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim strSelect As String
		Dim strGroupBy As String
		Dim strOrderBy As String

		' Define different Sql Statements based on OptionalStringArgument
		Select Case filterArgs.OptionalStringArgument
			' Nothing also matches here, for the same reason as in ListAsDataTable.
			Case ""
				' Define the Sql Statements here for different option strings
				strGroupBy = ""
				strOrderBy = ""

				strSelect = "SELECT " &
				" " & TABLE_NAME & "." & FieldNames.RegionId & " As [ID]," &
									" " & TABLE_NAME & "." & FieldNames.RegionCode & " AS [Code]," &
									" " & TABLE_NAME & "." & FieldNames.RegionDescription & " AS [Description]" &
							 " FROM " & TABLE_NAME

				' Combo lists sort by code then description, while LIST_SQL sorts by description
				' only.
				strOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.RegionCode & " ASC, " & TABLE_NAME & "." & FieldNames.RegionDescription & " ASC"

			Case Else
				' Other OptionalStringArguments are not supported
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

		End Select

		' Get a filter based on passed parameters
		Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)

	End Function

	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		' Uniqueness within the table is judged on the code alone, after mapping to the table's
		' column names.
		Dim myDataFields As String() = {FieldNames.RegionCode}
		myDataFields = GetMappedFieldNames(myDataFields)

		Return IsRecordUniqueInDataTable(datTable, row, myDataFields)

	End Function

#End Region

#Region " FetchList "

	''' <summary>
	''' Returns a DataTable solely designed to support the display of any list of records.
	''' See FetchListForComboControl above for retrieval of a records required for other
	''' screen components. This call can be used to duplicate this functionality and is the default.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

		' An empty ORDER BY leaves row order to the database.
		Dim orderBySql As String = String.Empty

		Return FetchList(filterArgs, orderBySql)

	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		' A missing filter is replaced by a fresh one, which carries the default deleted-date
		' parameter.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments

		' Define different Sql Statements based on OptionalStringArgument
		Dim strSelectSql As String, strGroupBy As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Define the Sql Statements here for different option strings
				strSelectSql = "SELECT " _
					& "" & TABLE_NAME & ".RegionId AS [ID], " _
					& "" & TABLE_NAME & ".RegionCode AS [Code], " _
					& "" & TABLE_NAME & ".RegionDescription AS [Description], " _
					& "" & TABLE_NAME & ".DeletedDate AS [Deleted Date], " _
					& "" & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] " _
						& "FROM " & TABLE_NAME & " "
				strGroupBy = ""
			Case Else
				' Other OptionalStringArguments are not supported
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' Get a filter based on passed parameters
		Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

		' Fetch the List
		Return FetchList(filterArgs, strSelectSql, strWhere, orderBySql, strGroupBy)

	End Function

#End Region


#Region " Generic Fetch and Run Unique Methods "

	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						' Default
						Throw New NotImplementedException(
								"FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
				End Select
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						' Default
						errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
						Return False
				End Select
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerBusObj, ISystemArguments.ClientTypeIndex.WebServiceBusObj
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						' Default
						errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
						Return False
				End Select
		End Select

	End Function

#End Region

#Region " List As Collection "

	Public Function ListAsRegions() As List(Of Region)

		' No FilterArguments object is created here, so the default deleted-date parameter added
		' in its constructor is not supplied, unlike Regions().
		Return ListAsRegions(Nothing)

	End Function

	Private Function ListAsRegions(ByVal filterArgs As IFilterArguments) As List(Of Region)

		Dim myObjectList As New List(Of Region)
		Dim myDT As DataTable
		Dim mybusObj As Region

		' Sql Statement
		Dim myOpenRecordSelect As String = FieldNames.OpenRecordSelect
		Dim strWhere As String = String.Empty

		Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, myOpenRecordSelect, strWhere)
			'	Fetch the required records
			myDT = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each row As DataRow In myDT.Rows
			mybusObj = New Region(mSysArgs, mDbTransaction)
			' Open the record with the data row just retrieved
			mybusObj.OpenRecordByDataRow(row)
			myObjectList.Add(mybusObj)
		Next

		Return myObjectList

	End Function

	Public Function ListAsRegionsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Region)

		Dim myObjectList As New List(Of Region)
		Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
		Dim mybusObj As Region

		For Each dataRow As DataRow In datTable.Rows
			mybusObj = New Region(mSysArgs, mDbTransaction)
			' Open the record with the data row just retrieved
			mybusObj.OpenRecordByDataRow(dataRow)
			myObjectList.Add(mybusObj)
		Next

		Return myObjectList

	End Function

#End Region


#Region " ListByXXX Functions"

	Public Function RegionsByDeletedDate(ByVal value As DateTime) As IQueryable(Of Region)

		Dim filterArgs As New FilterArguments
		' Matches records whose DeletedDate is on or after the given value. The same filter backs
		' each ByDeletedDate variant below.
		filterArgs.DeletedDate(">=") = value
		Return Regions(filterArgs)

	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsRegionsByDeletedDate(ByVal value As DateTime) As List(Of Region)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsRegions(filterArgs)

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

#Region " Record Data "

	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' A row is created first when none exists, so the dictionary has columns to fill.
			If mDataRow Is Nothing Then NewData()
			RecordDataToDataRow(value, mDataRow)
			OldId = ID
			' An id of 0 marks the loaded data as not yet saved. OldId is taken first so that a
			' later update targets this id.
			mbIsNew = (CInt(mDataRow(FieldNames.RegionId)) = 0)
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn = New DataColumn(FieldNames.RegionId, GetType(Integer))
			' 0 marks an unsaved record for ID, OpenRecord and RecordData.
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn(FieldNames.RegionCode, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn(FieldNames.RegionDescription, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
			' Rows start with the empty-date sentinel, meaning active, so DeletedDate and
			' RecordIsDeleted agree on new rows.
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)
			' No default, so CreatedDateTime is DBNull until AddNew sets it.
			col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
			.Columns.Add(col)
			col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			' A DefaultValue of Nothing is stored as DBNull, so new rows have no timestamp until
			' an insert returns one.
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With

	End Sub

#End Region

#Region " Filter Arguments "

	''' <summary>
	''' Region Filter Arguments
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' The operator defaults to "=", and validation passes "&lt;&gt;" to exclude the record's
		''' own id.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.RegionId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.RegionId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property RegionCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.RegionCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.RegionCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property RegionDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)

			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)

			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)

		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, DirectCast(Nothing, Byte()))
			End Get
			Set(value As Byte())
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Sub New()

			' Add any default parameters found in GetDefaultParameters.
			Me.AddDefaultDeletedDateParameter(Region.TABLE_NAME, FieldNames.DeletedDate)

		End Sub

	End Class
#End Region

	''' <summary>
	''' Definition of list of named string constants used to define fieldnames.
	''' This list should include ALL Column Names used as Class Properties.
	'''	To avoid schema change problems, this list should not include Column Names
	'''	replaced (made obsolete) by a revised schema.
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' Id and RegionId name the same column, so either can be used in filters and lookups.
		''' </summary>
		Public Const Id As String = "RegionId"

		Public Const RegionId As String = "RegionId"
		Public Const RegionCode As String = "RegionCode"
		Public Const RegionDescription As String = "RegionDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' Must name the same columns as ToArray, because records are loaded from rows of this
		''' SELECT and GetFieldNames reports ToArray.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  RegionId, RegionCode, RegionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Region]"

		''' <summary>
		''' Returns a list of field Names in an array
		''' </summary>
		Public Shared Function ToArray() As String()

			' InitDataRow and GetFieldNames both use this list, so a new column must be added here
			' as well as to mDataTableInit and OpenRecordSelect.
			Return New String() {RegionId, RegionCode, RegionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}

		End Function

	End Class

End Class
