' Represents one row of the dbo.GraderDrop table, a drop that belongs to a grader and is
' identified by the grader plus its drop code, and keeps the row's values in the inherited
' mDataRow. Records are loaded through the nested FilterArguments and edited through the typed
' properties. SaveRecord validates the fields, checks the key and the concurrency stamp against
' the database, then runs an INSERT or UPDATE that reads back the identity and the new stamp.
' mbIsNew and OldId travel with the row and decide whether a save inserts, or which row an update
' targets. For Local and Remote client types, saving, deleting and listing go to the data provider
' instead.
Imports System.Data.Common

<Runtime.Serialization.DataContract()>
Public Class GraderDrop
Inherits Torvovia.Core.BaseBusinessClass

''' <summary>
''' Column used as the display text in bound lists; DisplayMember returns it.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "GraderDropDescription"
Public Const ClassNameToText As String = "Grader Drop"

Public Const TABLE_NAME As String = "[dbo].[GraderDrop]"

''' <summary>
''' When set, ValidateRecordUsingDatabase skips the duplicate grader-and-code count, but only for a
''' new record; saves of existing records still run that count.
''' </summary>
Public SkipDbUniquesness As Boolean
''' <summary>
''' Added against ConcurTimeStamp whenever IsTimeStampCurrent returns False during database
''' validation.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

''' <summary>
''' Used by ListAsDataTable when OptionalStringArgument is empty; the WHERE text built from the
''' filter arguments is combined with it by the data layer.
''' </summary>
Private Const LIST_SQL As String = "SELECT GraderDropID, GraderDropCode As [Grader Drop Code], GraderDropDescription As [Grader Drop Description] FROM [dbo].[GraderDrop]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SortOrder"


''' <summary>
''' Cached parent behind the Grader property; it is reloaded whenever its ID no longer matches
''' GraderId, and reset to Nothing if that load fails.
''' </summary>
Private _grader As Grader

''' <summary>
''' Gives the base class this table's nested FilterArguments, whose constructor adds the default
''' deleted-date parameter.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
	Return New FilterArguments
End Function

''' <summary>
''' This is used in BaseFilterArguments.SetFilter when Torvovia.Interfaces.ISystemArguments.ClientType.Web is active
''' </summary>
Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
	' Maps property names to column names. Any property not listed, such as Grader or the child
	' list, throws NotSupportedException instead of producing a filter.
	Select Case m.Name
		Case "ID" : Return FieldNames.Id
		Case "GraderId" : Return FieldNames.GraderId
		Case "GraderDropCode" : Return FieldNames.GraderDropCode
		Case "GraderDropDescription" : Return FieldNames.GraderDropDescription
		Case "DeletedDate" : Return FieldNames.DeletedDate
		Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
		Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
		Case "SortOrder" : Return FieldNames.SortOrder
		Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	End Select
End Function

Public Overrides ReadOnly Property GenericUIEnabled As Boolean
	Get
		Return False
	End Get
End Property

''' <summary>
''' Returns the functional key text, which is the grader's description followed by the drop code.
''' </summary>
Public Overrides Function ToString() As String
	Return UniqueDescription
End Function

''' <summary>
''' The functional key for the object
''' </summary>
Public Overrides ReadOnly Property UniqueDescription As String
	Get
		' The builder starts empty, so the first check adds no separator. After the grader's text
		' is appended, the second check adds ", " whenever that text was not empty. For a grader
		' whose UniqueDescription is "G1" and a code "D2" the result is "G1, D2". Reading Grader
		' here can load it from the database, or throw if it cannot be opened.
		Dim s As New Text.StringBuilder
		If s.Length > 0 Then s.Append(", ")
		s.Append(Grader.UniqueDescription)
		If s.Length > 0 Then s.Append(", ")
		s.Append(GraderDropCode)
		Return s.ToString
	End Get
End Property
Public Overrides ReadOnly Property FindMember As String
	Get
		Return "GraderDropCode"
	End Get
End Property
''' <summary>
''' FieldNames.GraderDropId and FieldNames.Id are both "GraderDropID", so the primary key and
''' ValueMember name the same column.
''' </summary>
Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
	Get
		Return FieldNames.GraderDropId
	End Get
End Property
Public Overrides ReadOnly Property ValueMember() As String
	Get
		Return FieldNames.Id
	End Get
End Property
Public Overrides ReadOnly Property DisplayMember() As String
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
#Region "Database Fields"
#Region "GraderDropID Field"
Public Overrides Property ID() As Object
	Get
		' A null id reads as 0, the same value a new row gets from its column default, so callers
		' compare with 0 rather than with DBNull.
		If IsDBNull(mDataRow(FieldNames.GraderDropId)) Then Return 0
		Return mDataRow(FieldNames.GraderDropId)
	End Get
	Set(value As Object)
		' Nothing and DBNull are both stored as DBNull; any other value is stored as given and
		' must fit the Integer column.
		If value Is Nothing OrElse IsDBNull(value) Then
			mDataRow(FieldNames.GraderDropId) = DBNull.Value
		Else
			mDataRow(FieldNames.GraderDropId) = value
		End If
	End Set
End Property
#End Region
#Region "GraderId Field"
''' <summary>
''' Holds the owning grader's id. A new row has -1 here from the column default until a grader is
''' chosen. Setting it does not touch the cached Grader object; the Grader property reloads that
''' object lazily on its next read.
''' </summary>
<ComponentModel.DisplayName("Grader")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.GraderId)>
<ComponentModel.DataAnnotations.Required(ErrorMessage:="Grader is required")>
<ComponentModel.DataAnnotations.UIHint("DDLGraders")>
<Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
Public Property GraderId As Integer
	Get
		Return mDataRow(FieldNames.GraderId)
	End Get
	Set(ByVal Value As Integer)
		mDataRow(FieldNames.GraderId) = Value
	End Set
End Property
Public ReadOnly Property Grader As Grader
	Get
		' The first access creates the cache as a blank new grader, so the ID comparison below
		' always has an object to read.
		If _grader Is Nothing Then
			_grader = New Grader(mSysArgs, mDbTransaction)
			_grader.AddNew()
		End If
		With _grader
			' If Id has changed then load new object
			If CInt(.ID) <> GraderId Then
				' -1 is the GraderID column default and means no grader has been chosen, so the
				' cache is reset to a blank grader instead of opening id -1. Example: GraderId
				' changes from 3 to 5; the cached ID 3 differs, so OpenRecord(5) reloads the
				' grader.
				If GraderId = -1 Then
					.AddNew()
				Else
					Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(GraderId)
					If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
						' The cache is dropped so the next read retries the load. The With block
						' still holds the old reference, so .ClassNameAsWords in the message can
						' be read after this assignment.
						_grader = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _grader
	End Get
End Property
#End Region
#Region "GraderDropCode Field"
<ComponentModel.DisplayName("Code")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.GraderDropCode)>
<ComponentModel.DataAnnotations.StringLength(10)>
<ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
Public Property GraderDropCode As String
	Get
		Return mDataRow(FieldNames.GraderDropCode)
	End Get
	Set(ByVal Value As String)
		' Surrounding spaces are trimmed before storing, and Nothing becomes an empty string. A
		' code of " A1 " is saved as "A1", so the uniqueness checks compare trimmed codes.
		mDataRow(FieldNames.GraderDropCode) = Trim(Value)
	End Set
End Property
#End Region
#Region "GraderDropDescription Field"
<ComponentModel.DisplayName("Description")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.GraderDropDescription)>
<ComponentModel.DataAnnotations.StringLength(50)>
<ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
Public Property GraderDropDescription As String
	Get
		Return mDataRow(FieldNames.GraderDropDescription)
	End Get
	Set(ByVal Value As String)
		' Trimmed like the code, so a description of spaces only becomes empty and is then
		' reported by ValidateRecord.
		mDataRow(FieldNames.GraderDropDescription) = Trim(Value)
	End Set
End Property
#End Region
''' <summary>
''' Soft-delete marker: EmptyDateValue means the record is active, and any other value marks it
''' deleted.
''' </summary>
<ComponentModel.DisplayName("Deleted Date")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
<ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public Property DeletedDate As Date
	Get
		Return mDataRow(FieldNames.DeletedDate)
	End Get
	Set(ByVal Value As Date)
		' Nothing for a Date is Date.MinValue, which is mapped to EmptyDateValue. RecordIsDeleted
		' is then derived from the value about to be stored, so the flag and the column always
		' agree.
		If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
		RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
		mDataRow(FieldNames.DeletedDate) = Value
	End Set
End Property
<ComponentModel.DisplayName("Created Date Time")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
<ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public ReadOnly Property CreatedDateTime() As Date
	Get
		' A null column reads as Nothing, which for a Date is Date.MinValue.
		If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
		Return mDataRow(FieldNames.CreatedDateTime)
	End Get
End Property
<ComponentModel.DisplayName("Concur Time Stamp")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
<ComponentModel.DataAnnotations.UIHint("HiddenInput")>
Public Overrides Property ConcurTimeStamp As Byte()
	Get
		' A null stamp reads as Nothing. A new record has no stamp until the INSERT returns one
		' through its output parameter.
		If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
		Return mDataRow(FieldNames.ConcurTimeStamp)
	End Get
	Set(ByVal Value As Byte())
		mDataRow(FieldNames.ConcurTimeStamp) = Value
	End Set
End Property
<ComponentModel.DisplayName("Sort Order")>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.SortOrder)>
Public Property SortOrder As Integer
	Get
		Return mDataRow(FieldNames.SortOrder)
	End Get
	Set(ByVal Value As Integer)
		mDataRow(FieldNames.SortOrder) = Value
	End Set
End Property
#End Region
#Region "Parent Properties"
#End Region
#Region "Child Properties"
''' <summary>
''' Queried afresh on every read with no caching. It lists PackJobToGraderDrop rows for this
''' record's ID and passes CreatedDateTime as the date argument.
''' </summary>
Public ReadOnly Property PackJobToGraderDrops As List(Of PackJobToGraderDrop)
	Get
		Dim c As New PackJobToGraderDrop(mSysArgs, mDbTransaction)
		Return c.ListAsPackJobToGraderDropsByGraderDropId(ID, CreatedDateTime)
	End Get
End Property

#End Region
''' <summary>
''' Resets current object state back to being a 'New' unsaved record.
''' </summary>
Public Overrides Sub AddNew()
	' The replacement row takes the column defaults from mDataTableInit: ID 0, GraderID -1, empty
	' strings and SortOrder 0. OldId 0 and mbIsNew True make the next SaveRecord insert.
	' CreatedDateTime is set locally here, but it is not among the columns the INSERT sends.
	mbIsNew = True
	OldId = 0
	RecordIsDeleted = False
	mDataRow = CreateDataRow()
	mDataRow(FieldNames.CreatedDateTime) = Date.Now
	mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
End Sub
Public Overrides Sub Clone()
	' Keeps every field value but zeroes the id and marks the object new, so the next save inserts
	' a copy. Unless SkipDbUniquesness is set, keeping the same grader and code makes the database
	' uniqueness check find the original row.
	mbIsNew = True
	OldId = 0
	mDataRow(FieldNames.Id) = 0
End Sub
Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
	Return MyBase.RecordExists(filterArgs)
End Function
Public Overrides Function RecordExists(value As Object) As Boolean
	' DBNull counts as not existing. Any other value goes through CInt, which throws for text that
	' is not numeric.
	If IsDBNull(value) Then Return False
	Dim fa As New FilterArguments
	With fa
		.ClearFilterParameters()
		.Id = CInt(value)
	End With
	Return RecordExists(fa)
End Function

Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
	' A separate instance supplies a fresh row carrying this table's column defaults. That row is
	' the template the base overload needs, together with the full field list.
	Dim dr As DataRow = (New GraderDrop(mSysArgs, mDbTransaction)).mDataTable.NewRow
	InitDataRow(dataRow, dr, FieldNames.ToArray)
End Sub

Public Overloads Function GetIdByCode(ByVal value As String) As Integer
	' Resolves a drop code to its Integer id through the base generic lookup.
	Return MyBase.GetIdByCode(Of Integer)(value)
End Function
Public Overrides Function GetFieldNames() As String()
	Return FieldNames.ToArray
End Function
''' <summary>
''' Load record based on specified Id
''' </summary>
Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
	' CInt(value) = Nothing compares with 0, so an id of 0, which is what an unsaved record
	' carries, is rejected with DataValidationError before any query runs. A non-numeric value
	' throws from CInt instead.
	If CInt(value) = Nothing Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataValidationError, "Unable to open record where Id has not been specified.")
	Dim fa As New FilterArguments
	With fa
		.ClearFilterParameters()
		.Id = CInt(value)
	End With
	Return OpenRecordByFilterArguments(fa)
End Function
''' <summary>
''' Load record based on specified filterArguments
''' </summary>
Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
	Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function
''' <summary>
''' Opens a record by its functional key; FetchListTestUnique and the database uniqueness check
''' treat the same two fields as unique.
''' </summary>
Public Function OpenRecordByGraderIdGraderDropCode(ByVal graderId As Integer, ByVal graderDropCode As String) As Torvovia.Interfaces.IMethodResult
	Dim fa As New FilterArguments
	With fa
		.ClearFilterParameters()
		.GraderId() = graderId
		.GraderDropCode() = graderDropCode
	End With
	Return OpenRecordByFilterArguments(fa)
End Function
''' <summary>
''' Uses the same key pair as OpenRecordByGraderIdGraderDropCode, but only answers whether a
''' matching row exists.
''' </summary>
Public Function RecordExistsForGraderIdGraderDropCode(ByVal graderId As Integer, ByVal graderDropCode As String) As Boolean
	Dim fa As New FilterArguments
	With fa
		.ClearFilterParameters()
		.GraderId() = graderId
		.GraderDropCode() = graderDropCode
	End With
	Return RecordExists(fa)
End Function
''' <summary>
''' Save object to Db. Note if AddNew has been invoked then object will be saved to a new record. 
''' Otherwise existing record will be updated.
''' </summary>
Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
	Return MyBase.SaveRecord()
End Function
''' <summary>
''' Save object to Db. Note if AddNew has been invoked then object will be saved to a new record. 
''' Otherwise existing record will be updated.
''' </summary>
Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
	Dim retVal As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
	' The action is chosen before saving, because a successful insert clears mbIsNew further down
	' and the save could then no longer be told apart from an update.
	Dim broadCastAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
	If mbIsNew Then
		broadCastAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Added
	Else
		broadCastAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Updated
	End If

	Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
	Select Case mSysArgs.ClientType
		' Local and Remote clients hand the whole save to the data provider. No validation, SQL or
		' audit runs in this branch, and events are broadcast only when the provider reports
		' success.
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Dim mr As New Torvovia.Core.MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
				If broadCastEvents Then Broadcast(broadCastAction, ID)
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
			Else
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
			End If
			Return mr
		Case Else

			' Validation runs before the HasChanges test, so an unchanged but invalid record still
			' returns its errors. The database checks append to the same list, so field errors and
			' key errors come back together.
			ReOpenRequired = False
			errors = ValidateRecord()
			ValidateRecordUsingDatabase(errors)
			If errors.Count > 0 Then
				Return New Torvovia.Core.MethodResult(errors)
			End If
			If Not HasChanges Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
			Try
				Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
				' A result equal to Nothing is taken to mean no row was written. For an update
				' this is what happens when the ConcurTimeStamp in the WHERE no longer matches, so
				' the caller gets RecordLocked, and ReOpenRequired signals that it should reload.
				If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = Nothing Then
					ReOpenRequired = True
					Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordLocked)
				End If
				' A new record takes its identity from the ReturnId output that SCOPE_IDENTITY
				' filled. The new stamp is copied back so that the next update's WHERE matches the
				' row as it is now stored.
				If mbIsNew Then mDataRow(FieldNames.GraderDropId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
				If "ConcurTimeStamp".Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
				SaveRecordAudit(broadCastAction)
				' AcceptChanges marks the current values as the row's originals; it runs after the
				' audit call.
				mDataRow.AcceptChanges()
				If broadCastEvents Then Broadcast(broadCastAction, ID)
				' CreateUpdateDbCommand uses OldId as @WhereId, so OldId must follow ID after an
				' insert or the next update would target id 0.
				OldId = ID
				mbIsNew = False
				retVal.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
			Catch ex As Exception
				' Any exception becomes a failed result headed "Error Saving Grader Drop" and
				' carrying the exception.
				retVal = New Torvovia.Core.MethodResult("Error Saving Grader Drop", ex)
			End Try
	End Select
	Return retVal
End Function
Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
	Select Case mSysArgs.ClientType
		' Local and Remote clients pass the checked and unchecked lists to the provider unchanged.
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Dim mr As New Torvovia.Core.MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
			Else
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
			End If
			Return mr
		Case Else
			Select Case parentObjectTypeName
				'' Checkbox List being updated was stored as a string
				Case Else   ' If Checked ListData table is a child
					Dim intid As Integer = CInt(parentId)
					Dim fa As New FilterArguments
					With fa
						Dim iId As Integer
						For n As Integer = 0 To checkedValues.Length - 1
							iId = checkedValues(n)
							.ClearFilterParameters()
							If Not RecordExists(fa) Then
								AddNew()
								Dim mr As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
								If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
									Return mr
								End If
							End If
						Next
						' Each unchecked id that still exists is deleted with EnforceDelete set.
						' The first failing delete ends the method and its result is returned, so
						' deletes already done stay done. EnforceDelete remains set on this object
						' afterwards.
						For n As Integer = 0 To unCheckedValues.Length - 1
							iId = unCheckedValues(n)
							.ClearFilterParameters()
							.Id = iId
							If RecordExists(fa) Then
								EnforceDelete = True
								Dim mr As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
								If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
									Return mr
								End If
							End If
						Next
					End With
			End Select
			' Reached only when no step above returned a failure.
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
	End Select
End Function
''' <summary>
''' Returns True if changes have been made to any of the fields for this record.
''' </summary>
Public Overrides ReadOnly Property HasChanges() As Boolean
	Get
		Return MyBase.HasChanges
	End Get
End Property
''' <summary>
''' The INSERT or UPDATE text is picked from mbIsNew, while bIsInsert sets the direction of the
''' stamp parameter. SaveRecord passes mbIsNew for both, which keeps the two choices in step.
''' </summary>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
	Dim cmd As System.Data.Common.DbCommand
	If mbIsNew Then
		cmd = CreateInsertDbCommand(myDb)
	Else
		cmd = CreateUpdateDbCommand(myDb)
	End If
	SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
	Return cmd
End Function
Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
	Dim cmd As System.Data.Common.DbCommand
	Dim sSQL As New Text.StringBuilder
	' GraderDropID, CreatedDateTime and ConcurTimeStamp are left out of the insert, so their
	' values come from the database. The trailing SELECT reads the new identity and stamp into the
	' @ReturnId and @ConcurTimeStamp output parameters added in
	' SaveRecordDbCommandCreateAddParameters.
	sSQL.Append("INSERT INTO [dbo].[GraderDrop](")     ' GraderDropID, GraderID, GraderDropCode, GraderDropDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder
	sSQL.Append(FieldNames.GraderId)
	sSQL.Append(", " & FieldNames.GraderDropCode)
	sSQL.Append(", " & FieldNames.GraderDropDescription)
	sSQL.Append(", " & FieldNames.DeletedDate)
	sSQL.Append(", " & FieldNames.SortOrder)
	sSQL.Append(") VALUES(")
	sSQL.Append(" @" & FieldNames.GraderId)
	sSQL.Append(", @" & FieldNames.GraderDropCode)
	sSQL.Append(", @" & FieldNames.GraderDropDescription)
	sSQL.Append(", @" & FieldNames.DeletedDate)
	sSQL.Append(", @" & FieldNames.SortOrder)
	sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GraderDrop] WHERE GraderDropID= SCOPE_IDENTITY()")

	cmd = myDb.GetSqlStringCommand(sSQL.ToString)

	Return cmd
End Function
Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
	Dim cmd As System.Data.Common.DbCommand
	Dim sSQL As New Text.StringBuilder
	sSQL.Append("UPDATE [dbo].[GraderDrop] SET ")    ' GraderDropID, GraderID, GraderDropCode, GraderDropDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder
	' The SET list comes from the base SaveRecordUpdateSQLGet; the parameter values it refers to
	' are added afterwards in SaveRecordDbCommandCreateAddParameters.
	sSQL.Append(SaveRecordUpdateSQLGet())
	' Optimistic concurrency: the row is changed only while both the loaded id and the loaded
	' stamp still match. Otherwise no row is affected and SaveRecord reports RecordLocked.
	sSQL.Append(" WHERE GraderDropID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
	' The follow-up SELECT runs even when the update matched nothing, and returns whatever stamp
	' the row holds at that moment.
	sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GraderDrop] WHERE GraderDropID=@WhereId")

	cmd = myDb.GetSqlStringCommand(sSQL.ToString)
	' OldId rather than ID is used, so the WHERE names the record as it was loaded.
	myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
	Return cmd
End Function
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
	' Values are read through the properties, so codes and descriptions are already trimmed, and
	' DeletedDate holds EmptyDateValue rather than MinValue.
	myDb.AddInParameter(myDbCommand, FieldNames.GraderId, DbType.Int32, GraderId)
	myDb.AddInParameter(myDbCommand, FieldNames.GraderDropCode, DbType.String, GraderDropCode)
	myDb.AddInParameter(myDbCommand, FieldNames.GraderDropDescription, DbType.String, GraderDropDescription)
	myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
	myDb.AddInParameter(myDbCommand, FieldNames.SortOrder, DbType.Int32, SortOrder)

	' The stamp parameter is added directly to the SqlCommand, so the command must be a SqlClient
	' one; otherwise the DirectCast throws InvalidCastException.
	Dim p As Data.SqlClient.SqlParameter = DirectCast(myDbCommand, Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
	' On insert there is no stamp yet, so the parameter is output only. On update the loaded stamp
	' goes in for the WHERE, and the new stamp comes back through the same parameter.
	If bIsInsert Then
		p.Direction = ParameterDirection.Output
	Else
		p.Direction = ParameterDirection.InputOutput
		p.Value = ConcurTimeStamp
	End If
	myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
End Sub
Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
	Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
	' Nothing for an Integer is 0, so only a GraderId of 0 is reported here. Errors are collected
	' and returned rather than thrown, and SaveRecord stops if any are present.
	If GraderId = Nothing Then	' Is empty
		errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.GraderId, "Grader must be specified."))
	End If
	' The setters trim, so a code made only of spaces is already empty at this point and is
	' reported.
	If String.IsNullOrEmpty(GraderDropCode) Then	' Is empty
		errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.GraderDropCode, "Code must be specified."))
	End If
	If String.IsNullOrEmpty(GraderDropDescription) Then	' Is empty
		errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.GraderDropDescription, "Description must be specified."))
	End If
	Return errors
End Function
Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
	' The duplicate count is skipped only when SkipDbUniquesness is set and the record is new; the
	' timestamp check below runs in either case.
	If Not (SkipDbUniquesness And IsNew) Then
		Dim fa As New FilterArguments
		With fa
			.GraderId = GraderId
			.GraderDropCode = GraderDropCode
			' Excluding the current id lets an existing record keep its own key. Example: record 7
			' with grader 3 and code "A" counts the other rows with grader 3 and code "A" whose id
			' is not 7. A new record excludes id 0 instead.
			.Id("<>") = CInt(ID)
		End With
		Dim tally As Integer
		Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, fa, "SELECT COUNT(" & FieldNames.GraderDropId & ") AS Tally FROM " & TABLE_NAME & " ")
			tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, Nothing)
		End Using
		' Any other matching row is a conflict, and the error is filed under GraderDropID.
		If tally > 0 Then
			errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.GraderDropId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If
	End If
	If Not IsTimeStampCurrent() Then
		errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
	End If
End Sub
Public Overrides Function IsTimeStampCurrent() As Boolean
	If "ConcurTimeStamp".Length = Nothing Then Return True
	Dim fa As New FilterArguments
	With fa
		.ClearFilterParameters()
		' Filters on OldId and the stamp this object holds, so the check runs against the row as
		' it was loaded, not against a changed ID.
		.Id = CInt(OldId)
		.ConcurTimeStamp = ConcurTimeStamp
	End With
	Return IsTimeStampCurrent(fa)
End Function

''' <summary>
''' Delete record based on specified id
''' </summary>
Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
	' An id of 0 is rejected up front because that is what unsaved records carry.
	If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataValidationError, "Unable to delete " & ClassNameAsWords & " & record where GraderDropID has not been specified.")
	Select Case mSysArgs.ClientType
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Dim mr As New Torvovia.Core.MethodResult
			' EnforceDelete and ignoreWarnings are passed through to the provider, and the Deleted
			' event is broadcast only when the provider succeeds.
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
				If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
			Else
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
			End If
			Return mr
		Case Else

			Dim retVal As Torvovia.Interfaces.IMethodResult
			Try
				' Opening the record loads it into this object's own row, so after the delete this
				' instance holds the deleted record.
				retVal = OpenRecord(value)
				' A record whose DeletedDate is earlier than the server's current date counts as
				' already deleted, and returns Success with no further work unless EnforceDelete
				' is set.
				If retVal.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)	' Already deleted
				If retVal.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return retVal
				' The pre-delete check is always called with warnings ignored, whatever
				' ignoreWarnings says, so only blocking errors such as linked PackJobToGraderDrop
				' rows stop the delete here.
				retVal = DeleteRecordOK(value, True)
				If retVal.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return retVal
				' Children are handled before the row itself; DeleteChildren in this class has
				' nothing to remove and returns Success.
				retVal = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
				If retVal.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return retVal
				Dim fa As New FilterArguments
				With fa
					.ClearFilterParameters()
					.Id = CInt(value)
				End With
				' CreateDeleteDbCommand comes from the base class and is limited to this one id by
				' the filter.
				Using cmd As DbCommand = CreateDeleteDbCommand(fa)
					Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
				End Using
				' The local flag and the audit are set only after the command has run without
				' throwing.
				RecordIsDeleted = True
				DeleteRecordAudit()
				If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
				retVal = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
			Catch ex As Exception
				' Only SqlExceptions with this error number are turned into the foreign-key
				' constraint message. All other failures get the generic text below.
				If TypeOf (ex) Is Data.SqlClient.SqlException Then
					Dim sqlex As Data.SqlClient.SqlException = ex
					If sqlex.Number = 547 Then
						Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If
				End If
				' Every other exception becomes a failed result that carries the exception
				' message.
				retVal = New Torvovia.Core.MethodResult("Error Deleting 'Grader Drop' Record: " & ex.Message, ex)
			End Try
			Return retVal
	End Select
End Function
Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
	'Predelete conditions
	Select Case mSysArgs.ClientType
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Dim mr As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataValidationError)
			' The provider fills the error and warning text directly into the result before its
			' status is set.
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
			Else
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataValidationError
			End If
			Return mr
		Case Else
			' The result starts as DataValidationError and becomes Success only when no error text
			' has been collected.
			Dim mr As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataValidationError)
			Dim className As String = ClassNameAsWords

			Dim cPackJobToGraderDrop As New PackJobToGraderDrop(mSysArgs, mDbTransaction)
			' Linked PackJobToGraderDrop rows are counted with the current time as the date
			' argument, and any count above zero blocks the delete. Example: 2 links add "Grader
			' Drop is currently assigned to 2", then the child class's name and "record(s), cannot
			' delete".
			Dim PackJobToGraderDropCount As Integer = cPackJobToGraderDrop.RecordCountByGraderDropId(value, Date.Now)
			If PackJobToGraderDropCount > 0 Then
				With mr
					.ErrorMessage += className & " is currently assigned to " & PackJobToGraderDropCount & " " & cPackJobToGraderDrop.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End With
			End If

			' Decision order: any error text returns DataValidationError; otherwise ignoreWarnings
			' returns a new Success; otherwise any warning text returns the result unchanged;
			' otherwise the result becomes Success. Comparing Len with Nothing is comparing with
			' 0.
			If Len(mr.ErrorMessage) > Nothing Then
				Return mr
			ElseIf ignoreWarnings Then
				Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
			ElseIf Len(mr.WarningMessage) > Nothing Then
				Return mr
			Else
				mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
				Return mr
			End If
	End Select
End Function
''' <summary>
''' Delete one or more records based on specified array of Ids. Note ids must be valid for the object being deleted.
''' </summary>
Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
	' Passes the ids and flags to the base helper together with a fresh GraderDrop instance.
	Return DeleteRecordsByIds(New GraderDrop(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function
Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
	Dim fa As New FilterArguments
	' The new arguments carry only what the FilterArguments constructor adds, so no id, grader or
	' code condition narrows the delete, and no events are broadcast.
	Return DeleteRecordsByFilterArguments(fa, False, False)
End Function
''' <summary>
''' Override as required.
''' </summary>
Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
	' The Try holds only the Success return, so this method returns Success on every call.
	Try
		Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
	Catch ex As Exception
		Return New Torvovia.Core.MethodResult("Error deleting child records for Grader Drop", ex)
	End Try
End Function
Private Function GetDeleteFilterArguments() As FilterArguments
	Dim fa As New FilterArguments
	' With EnforceDelete set, ClearFilterParameters runs on arguments that hold only what the
	' constructor added, before the caller adds its own condition.
	If EnforceDelete Then fa.ClearFilterParameters()
	Return fa
End Function
Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
	' Deletes the drops under one grader through the base filter-based delete.
	Dim fa As FilterArguments = GetDeleteFilterArguments()
	fa.GraderId = value
	Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
End Function
''' <summary>
''' Reactivate a deleted record and also performs a reactivation on any child records that were also deleted under the same operation.
''' </summary>
Public Overrides Sub ReActivateRecord(value As Object)
	If "DeletedDate".Length = Nothing Then Exit Sub
	' A separate instance is used, so this object's own row and state are left as they were.
	Dim c As New GraderDrop(mSysArgs, mDbTransaction)
	Dim mr As Torvovia.Interfaces.IMethodResult = c.OpenRecord(value)
	If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
	' The children are listed with a date one minute before the parent's deletion. Example: a
	' parent DeletedDate of 10:30 passes 10:29 to ReActivateChildRecords.
	Dim reactivateFromDate As Date = c.DeletedDate.AddMinutes(-1)
	' Clearing DeletedDate through the setter also resets RecordIsDeleted on that instance before
	' SaveRecord writes it.
	c.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
	mr = c.SaveRecord()
	' A failed save throws before any child record is touched.
	If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
	ReActivateChildRecords(value, reactivateFromDate)
End Sub
Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
	Dim c As New PackJobToGraderDrop(mSysArgs, mDbTransaction)
	' Each listed child reactivates itself by its own id, which also runs that child's own
	' reactivation logic.
	For Each row As PackJobToGraderDrop In c.ListAsPackJobToGraderDropsByGraderDropId(value, originalDeletedDate)
		row.ReActivateRecord(row.ID)
	Next
End Sub
Public Function GraderDrops() As System.Linq.IQueryable(Of GraderDrop)
	Return GraderDrops(New FilterArguments)
End Function
''' <summary>
''' Each row is opened into its own GraderDrop that shares this object's system arguments and
''' transaction. The IQueryable wraps an in-memory array, so LINQ operators applied to it run in
''' memory, not in SQL.
''' </summary>
Private Function GraderDrops(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of GraderDrop)
	Dim l As New List(Of GraderDrop)
	Dim dt As DataTable
	Dim c As GraderDrop
	Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
		dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
	End Using
	For Each dr As DataRow In dt.Rows
		c = New GraderDrop(mSysArgs, mDbTransaction)
		c.OpenRecordByDataRow(dr)
		l.Add(c)
	Next
	Return l.ToArray.AsQueryable()
End Function
''' <summary>
''' This SQL returns the entire record data set based on the specified filterArgs. The specific returned fields will depend upon query selection set by the runtime client.
''' </summary>
Public Overrides Function ListAsDataTable() As DataTable
	Return ListAsDataTable(New FilterArguments)
End Function
''' <summary>
''' This SQL returns the entire record data set based on the specified filterArgs. The specific returned fields will depend upon query selection set by the runtime client.
''' </summary>
Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
	Select Case mSysArgs.ClientType
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			' Local and Remote clients get the provider's table; only the server path runs
			' LIST_SQL here.
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		Case Else
			Dim strSelect As String
			Dim strFrom As String
			Dim strOrderBy As String
			' Only an empty OptionalStringArgument is supported; any other value throws
			' SystemException.
			Select Case filterArgs.OptionalStringArgument
				Case "" : strSelect = LIST_SQL
					strFrom = LIST_SQL_ORDER_BY
					strOrderBy = ""
				Case Else
					Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
			End Select
			Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
			Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strFrom, strOrderBy)
				Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			End Using
	End Select
End Function
''' <summary>
''' This SQL is typically used to populate a Lookup Table View combo box control. 
''' If not specified then a default SQL Select string will be used.
''' </summary>
Public Overrides Function FetchListForComboControl() As DataTable
	Return FetchListForComboControl(New FilterArguments)
End Function
''' <summary>
''' This SQL is typically used to populate a Lookup Table View combo box control. 
''' If not specified then the filterArgs.OptionalStringArgument content must contain 
''' either Left or Right and the field. If not specified then a default SQL Select will be used.
''' </summary>
Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
	Dim strSelect As String
	Dim strOrderBy As String
	Dim strGroupBy As String
	' A missing filter is replaced with new arguments. A filter that is passed in must be this
	' class's FilterArguments, because the DirectCast below otherwise throws InvalidCastException.
	If filterArgs Is Nothing Then filterArgs = New FilterArguments
	Select Case filterArgs.OptionalStringArgument
		Case ""
			strGroupBy = ""
			strOrderBy = ""
			strSelect = "SELECT  [dbo].[GraderDrop].GraderDropID As [ID], [dbo].[GraderDrop].GraderDropCode AS [Code] FROM [dbo].[GraderDrop]"
			strOrderBy = " ORDER BY .[dbo].[GraderDrop].GraderDropCode ASC"
			' Adds an Id > -1 condition to the caller's own arguments, so that object keeps the
			' condition if it is reused afterwards.
			DirectCast(filterArgs, FilterArguments).Id(">") = -1
		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
	End Select
	Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
	Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
End Function
Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
	' Grader plus code is the key tested for duplicates among the rows already in the table; the
	' names go through GetMappedFieldNames before the comparison.
	Dim uniqueFieldNames As String() = New String() {FieldNames.GraderId, FieldNames.GraderDropCode}
	uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
	Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
End Function

''' <summary>
''' This retrieves the list of records based on the specified filterargs and optional sort and group by data.
''' </summary>
Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
	Dim s As String = String.Empty
	' Delegates with an empty order-by string.
	Return FetchList(filterArgs, s)
End Function
''' <summary>
''' This retrieves the list of records based on the specified filterargs and optional sort and group by data.
''' </summary>
''' <param name="orderBySql">Used to specify an optional field name by which the dataset will be ordered. When passing the name of the field
''' append the word DESC e.g. "FieldName ASC"</param>
Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
	If filterArgs Is Nothing Then filterArgs = New FilterArguments
	Dim strSelect As String
	Dim strGroupBySql As String
	Select Case filterArgs.OptionalStringArgument
		Case ""
			' The INNER JOIN adds the grader's description as [Grader]; a drop whose GraderID has
			' no matching Grader row is left out of the result.
			strSelect = "SELECT [dbo].[GraderDrop].GraderDropID AS [ID], [dbo].[Grader].GraderId, [dbo].[Grader].GraderDescription AS [Grader], [dbo].[GraderDrop].GraderDropCode AS [Code], [dbo].[GraderDrop].GraderDropDescription AS [Description], [dbo].[GraderDrop].DeletedDate AS [Deleted Date], [dbo].[GraderDrop].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[GraderDrop].SortOrder AS [Sort Order] FROM [dbo].[GraderDrop]  INNER JOIN dbo.[Grader] ON [dbo].[GraderDrop].[GraderID] = dbo.[Grader].[GraderId]"
			strGroupBySql = ""
		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
	End Select
	Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
	' orderBySql goes to the base FetchList unchanged; the summary above shows its expected form.
	Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBySql)
End Function
''' <summary>
''' This retrieves the list of records required by a fetch operation based on specified fetchname and filterargs.
''' Note this may be used to retrieve a single record, an entire dataset or multiple datasets depending upon the 
''' required implementation of the specified fetchName as defined in the relevant data provider.
''' </summary>
Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
	Select Case mSysArgs.ClientType
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		Case Else
			' Fetch names are resolved only by the Local and Remote provider; on the server path
			' every name throws SystemException.
			Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
	End Select
End Function
''' <summary>
''' This is typically used to call methods which are not part of the .net object. 
''' </summary>
Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
	Select Case mSysArgs.ClientType
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		Case Else
			' Returns False with errmsg set, instead of throwing, when the client type has no
			' provider.
			errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
			Return False
	End Select
End Function

Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
	Select Case mSysArgs.ClientType
		Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		Case Else
			' Same rule as the string overload: without a provider, errMsg explains and the result
			' is False.
			errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
			Return False
	End Select
End Function

''' <summary>
''' This Supports LINQ operations by returning the entire record data set based on the specified filterArgs. 
''' </summary>
Public Function ListAsGraderDrops() As List(Of GraderDrop)
	' Passes Nothing as the filter, unlike GraderDrops(), which passes new FilterArguments
	' carrying the constructor's default deleted-date parameter.
	Return ListAsGraderDrops(Nothing)
End Function
''' <summary>
''' This Supports LINQ operations by returning the entire record data set based on the specified filterArgs. 
''' </summary>
Private Function ListAsGraderDrops(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of GraderDrop)
	' Loads rows the same way as GraderDrops, but returns the List itself instead of a queryable
	' array.
	Dim l As New List(Of GraderDrop)
	Dim dt As DataTable
	Dim c As GraderDrop
	Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
		dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
	End Using
	For Each dr As DataRow In dt.Rows
		c = New GraderDrop(mSysArgs, mDbTransaction)
		c.OpenRecordByDataRow(dr)
		l.Add(c)
	Next
	Return l
End Function

Public Function GraderDropsByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of GraderDrop)
	Dim fa As New FilterArguments
	' Each ByGraderId helper filters on GraderId and on DeletedDate being on or after the given
	' date, then defers to the matching general method. Example: grader 4 with date d lists grader
	' 4's drops whose DeletedDate is d or later.
	fa.DeletedDate(">=") = deletedDate
	fa.GraderId() = value
	Return GraderDrops(fa)
End Function
Public Function ListAsDataTableByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = deletedDate
	fa.GraderId() = value
	Return ListAsDataTable(fa)
End Function
Public Function ListAsGraderDropsByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of GraderDrop)
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = deletedDate
	fa.GraderId() = value
	Return ListAsGraderDrops(fa)
End Function
Public Function FetchListForComboControlByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = deletedDate
	fa.GraderId() = value
	Return FetchListForComboControl(fa)
End Function

Public Function GraderDropsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of GraderDrop)
	Dim fa As New FilterArguments
	' The ByDeletedDate helpers apply only the DeletedDate >= value condition and have no grader
	' filter.
	fa.DeletedDate(">=") = value
	Return GraderDrops(fa)
End Function
Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = value
	Return ListAsDataTable(fa)
End Function
Public Function ListAsGraderDropsByDeletedDate(ByVal value As DateTime) As List(Of GraderDrop)
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = value
	Return ListAsGraderDrops(fa)
End Function
Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = value
	Return FetchListForComboControl(fa)
End Function


''' <summary>
''' Return total number of specified child records related to specified parent
''' </summary>
Public Function RecordCountByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim fa As New FilterArguments
	' Counts through the base RecordCount using the same grader and deleted-date conditions as the
	' list helpers.
	fa.DeletedDate(">=") = deletedDate
	fa.GraderId() = value
	Return RecordCount(fa)
End Function

Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
	Dim fa As New FilterArguments
	fa.DeletedDate(">=") = value
	' Counts every drop whose DeletedDate is on or after the given value, whatever its grader.
	Return RecordCount(fa)
End Function

Public Sub New()
End Sub
Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
	MyBase.New(sysArgs)
End Sub
Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
	MyBase.New(transaction)
End Sub
Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
	MyBase.New(sysArgs, transaction)
End Sub
Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
	' Sets the name used in this class's messages, such as the DeleteRecordOK error text, and
	' marks the table as using DeletedDate for soft deletes.
	MyBase.NewCommon(sysArgs, transaction)
	ClassNameAsWords = ClassNameToText
	UsesDeletedDate = True
End Sub
Public Overrides Function GetOpenRecordSelect() As String
	' Same column list as FieldNames.OpenRecordSelect, in the same order as FieldNames.ToArray.
	Return "SELECT  GraderDropID, GraderID, GraderDropCode, GraderDropDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder FROM [dbo].[GraderDrop]"
End Function
Public Overrides Property RecordData As Dictionary(Of Object, Object)
	Get
		Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
	End Get
	Set(value As Dictionary(Of Object, Object))
		' A missing row is created first so the incoming values have somewhere to go.
		If mDataRow Is Nothing Then NewData()
		Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
		' The derived state follows the copied values: OldId targets later updates, an id of 0
		' marks the record new, and any DeletedDate other than EmptyDateValue marks it deleted.
		' Example: GraderDropID 12 gives OldId 12 and mbIsNew False, so the next save updates row
		' 12.
		OldId = ID
		mbIsNew = (CInt(mDataRow(FieldNames.GraderDropId)) = 0)
		RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
	End Set
End Property

Protected Overrides Sub mDataTableInit()
	mDataTable = New DataTable
	With mDataTable.Columns
		Dim dc As DataColumn
		dc = New DataColumn(FieldNames.Id, GetType(Integer))
		' Id 0 is the new-record marker checked by OpenRecord, DeleteRecord and the RecordData
		' setter.
		dc.DefaultValue = 0
		.Add(dc)
		dc = New DataColumn("GraderID", GetType(Integer))
		' -1 means no grader yet; the Grader property reacts to it by resetting to a blank grader.
		dc.DefaultValue = -1
		.Add(dc)
		dc = New DataColumn("GraderDropCode", GetType(String))
		dc.DefaultValue = ""
		.Add(dc)
		dc = New DataColumn("GraderDropDescription", GetType(String))
		dc.DefaultValue = ""
		.Add(dc)
		dc = New DataColumn("DeletedDate", GetType(Date))
		dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
		.Add(dc)
		' No default is set here; AddNew fills this column with the local time.
		dc = New DataColumn("CreatedDateTime", GetType(Date))
		.Add(dc)
		dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
		' Stays Nothing until a save reads the stamp back from the database.
		dc.DefaultValue = Nothing
		.Add(dc)
		dc = New DataColumn("SortOrder", GetType(Integer))
		dc.DefaultValue = 0
		.Add(dc)
	End With
End Sub

''' <summary>
''' Builds WHERE conditions for this table. Each setter records a column, a value, a DbType and an
''' operator, which defaults to "=", so fa.Id("&lt;&gt;") = 7 adds GraderDropID &lt;&gt; 7. Each
''' getter returns the stored value or the fallback it names.
''' </summary>
Public Class FilterArguments
	Inherits Torvovia.Core.BaseFilterArguments

	Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderDropId, Nothing)
		End Get
		Set(ByVal Value As Integer)
			SetFilter(TABLE_NAME, FieldNames.GraderDropId, DbType.Int32, Value, arithOperator)
		End Set
	End Property
	Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderId, Nothing)
		End Get
		Set(ByVal Value As Integer)
			SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, Value, arithOperator)
		End Set
	End Property
	Public Property GraderDropCode(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDropCode, "")
		End Get
		Set(ByVal Value As String)
			SetFilter(TABLE_NAME, FieldNames.GraderDropCode, DbType.String, Value, arithOperator)
		End Set
	End Property
	Public Property GraderDropDescription(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDropDescription, "")
		End Get
		Set(ByVal Value As String)
			SetFilter(TABLE_NAME, FieldNames.GraderDropDescription, DbType.String, Value, arithOperator)
		End Set
	End Property
	Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
		Get
			Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
		End Get
		Set(ByVal Value As DateTime)
			SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
		End Set
	End Property
	Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		' Sets a from/to range on DeletedDate through the base SetDateRange.
		SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
	End Sub
	Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
		Get
			Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
		End Get
		Set(ByVal Value As DateTime)
			SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
		End Set
	End Property
	Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
	End Sub
	Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
		End Get
		Set(ByVal Value As Byte())
			SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
		End Set
	End Property
	Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SortOrder, Nothing)
		End Get
		Set(ByVal Value As Integer)
			SetFilter(TABLE_NAME, FieldNames.SortOrder, DbType.Int32, Value, arithOperator)
		End Set
	End Property
	Public Sub New()
		' Every new instance starts with the base class's default parameter on DeletedDate;
		' several callers in this class call ClearFilterParameters right after construction.
		AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
	End Sub
End Class
''' <summary>
''' Column names as they appear in SQL; Id and GraderDropId name the same column.
''' </summary>
Public Class FieldNames
	Public Const Id As String = "GraderDropID"
	Public Const GraderDropId As String = "GraderDropID"
	Public Const GraderId As String = "GraderID"
	Public Const GraderDropCode As String = "GraderDropCode"
	Public Const GraderDropDescription As String = "GraderDropDescription"
	Public Const DeletedDate As String = "DeletedDate"
	Public Const CreatedDateTime As String = "CreatedDateTime"
	Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
	Public Const SortOrder As String = "SortOrder"
	Public Const OpenRecordSelect As String = "SELECT  GraderDropID, GraderID, GraderDropCode, GraderDropDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder FROM [dbo].[GraderDrop]"
	Public Shared Function ToArray() As String()
		' The order matches the column order of OpenRecordSelect and of the table built in
		' mDataTableInit.
		Return New String() {GraderDropId, GraderId, GraderDropCode, GraderDropDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder}
	End Function
End Class
End Class
