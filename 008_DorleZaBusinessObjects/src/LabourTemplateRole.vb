Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Microsoft.Practices
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' One record links a labour template to a labour role, with the labour units and default rate for
''' that pairing. The record is held in the single DataRow mDataRow. When mSysArgs.ClientType is
''' Coastline or FreshCore, save, delete, list and generic calls go to mSysArgs.DalvaVanProvider, and
''' the SQL code in the same method is not reached.
''' </summary>
<DataContract>
Public Class LabourTemplateRole
	Inherits BaseBusinessClass
	''' <summary>
	''' This constant is also the column name LabourTemplateId. The INSERT, the DataTable, the
	''' filter map and FilterArguments all use it, so changing it renames the column everywhere at
	''' once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "LabourTemplateId"

	Public Const ClassNameToText = "Labour Template Role"

	''' <summary>
	''' RadPropertyKey attributes and every FilterArguments property key their filters on this
	''' value. The SQL strings and the TableName property spell the same name out literally, so they
	''' must be kept in step by hand.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[LabourTemplateRole]"
	Private _labourTemplate As LabourTemplate
	Private _labourRole As LabourRole
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' ValidateRecordUsingDatabase adds this message against the ConcurTimeStamp field. SaveRecord
	''' then returns it as a validation failure and writes nothing.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' The [Labour Template] column here shows the raw LabourTemplateId number, not the template
	''' description that the combo and fetch lists join in.
	''' </summary>
	Private Const LIST_SQL As String =
		"SELECT LabourTemplateRoleId, LabourTemplateId As [Labour Template] FROM [dbo].[LabourTemplateRole]"

	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourTemplateId"

	''' <summary>
	''' Override to return the class type of the FilterArguments, so that they can be created generically.  Required if calling from an assembly remoting client
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Takes the given property or field expression (passed as a string) and converts it into a string that can be used in a filter condition.
	''' </summary>
	''' <param name="m">The property or field expression as a string.</param>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		' Only the members listed here can appear in filter expressions, and any other name throws
		' NotSupportedException. A new mapped property needs its own Case before it can be
		' filtered on.
		Select Case m.Name
			' Map your Domain Object property names here and return the field name used for the business object employee's field.
			Case "ID"
				Return "LabourTemplateRoleId"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "LabourRoleId"
				Return "LabourRoleId"
			Case "LabourUnits"
				Return "LabourUnits"
			Case "DefaultRate"
				Return "DefaultRate"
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

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Shows the record's main fields as a string. Best as a combination of fields. Note: The Description field may have the same value for many records.
	''' </summary>
	Public Overrides Function ToString() As String

		Return UniqueDescription

	End Function

	''' <summary>
	''' Shows the record's main fields as a string. Best as a combination of fields. Note: The Description field may have the same value for many records.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim uniqueDescriptionValue As New System.Text.StringBuilder
			If uniqueDescriptionValue.Length > 0 Then
				uniqueDescriptionValue.Append(", ")
			End If
			' Only the template id is shown. Two roles under template 12 both display as "12", so
			' this text does not tell rows of the same template apart.
			uniqueDescriptionValue.Append(LabourTemplateId.ToString)
			Return uniqueDescriptionValue.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember As String
		Get
			Return ""
		End Get
	End Property

	''' <summary>
	''' Returns the Prototype's Primary Key Field. _PrimaryKeyFieldName is set to Prototype.IDFieldName
	''' </summary>
	Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get

			Return "LabourTemplateRoleId"

		End Get
	End Property

	''' <summary>
	''' Returns the Value Member for the control. Used in the BaseBoundDropDownList() UI.Control. _ValueMember is set to FilterArguments.IDFieldName
	''' </summary>
	Overrides ReadOnly Property ValueMember() As String
		Get

			Return "LabourTemplateRoleId"

		End Get
	End Property

	''' <summary>
	''' Returns the Display Member for the control. Used in the BaseBoundDropDownList() UI.Control. _DisplayMember is set to FilterArguments.DisplayFieldName
	''' </summary>
	Overrides ReadOnly Property DisplayMember() As String
		Get

			Return LabourTemplateRole.DISPLAY_FIELDNAME

		End Get
	End Property

	''' <summary>
	''' Returns the TableName from your DataProvider. _TableName is set to FilterArguments.TableName if set (as LabourTemplateRole.TABLE_NAME)
	''' </summary>
	Overrides ReadOnly Property TableName() As String
		Get

			' If TableName is not as per the Prototype, change the return value from Prototype.TableName (as per below) to your TableName (string) returned from your DataProvider
			Return "[dbo].[LabourTemplateRole]"

		End Get
	End Property

	''' <summary>
	''' True when record had been edited or created but not saved
	''' </summary>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' Returns the FilterArgument's IDFieldName (as per BaseFilterArguments.Map().IDFieldName)
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			' An id of 0 means the record has not been saved. OpenRecord and DeleteRecord both
			' refuse it.
			If IsDBNull(mDataRow("LabourTemplateRoleId")) Then
				Return 0
			Else
				Return mDataRow("LabourTemplateRoleId")
			End If
		End Get
		Set(ByVal Value As Object)

			' Nothing and DBNull are both stored as DBNull, so the getter reads them back as 0.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("LabourTemplateRoleId") = DBNull.Value
			Else
				mDataRow("LabourTemplateRoleId") = Value
			End If
		End Set
	End Property


	'***********************************************************************************
	' The objects Properties:
	'***********************************************************************************
	''' <summary>
	''' Gets or Sets the LabourTemplateId property as per the corresponding LabourTemplateId property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Labour Template"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "LabourTemplateId"), Required(ErrorMessage:="Labour Template is required"), UIHint("DDLLabourTemplates"), RadListFilter(True, 0)>
	Public Property LabourTemplateId() As Integer
		Get
			' CType throws on DBNull. mDataTableInit gives this column a default of 0, so a row
			' from AddNew reads as 0 rather than failing.
			Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
		End Get
		Set(Value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = Value

		End Set
	End Property

	''' <summary>
	''' Gets or Sets the LabourTemplate property as per the corresponding LabourTemplate property (of the same name) in FilterArguments.
	''' </summary>
	Public ReadOnly Property LabourTemplate() As LabourTemplate
		Get
			' The related template is created on first use and then reused. It is reopened only
			' when its ID no longer equals LabourTemplateId, and a value of -1 resets it to a
			' blank new record.
			If _labourTemplate Is Nothing Then
				_labourTemplate = New LabourTemplate(mSysArgs, mDbTransaction)
				_labourTemplate.AddNew()
			End If
			With _labourTemplate
				If CInt(.ID) = Me.LabourTemplateId Then
					' do nothing
				ElseIf Me.LabourTemplateId = -1 Then
					.AddNew()
				Else
					Dim retMsg As IMethodResult = .OpenRecord(Me.LabourTemplateId)
					If retMsg.Result <> IMethodResult.MethodResultStatus.Success Then
						' The cached object is dropped before throwing, so the next read builds a
						' new one and tries the open again.
						_labourTemplate = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & retMsg.ErrorMessage)
					End If
				End If
			End With
			Return _labourTemplate
		End Get
	End Property

	''' <summary>
	''' Gets or Sets the LabourRoleId property as per the corresponding LabourRoleId property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Labour Role"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "LabourRoleId"), Required(ErrorMessage:="Labour Role is required"), UIHint("DDLLabourRoles"), RadListFilter(True, 0)>
	Public Property LabourRoleId() As Integer
		Get
			Return CType(mDataRow("LabourRoleId"), Integer)
		End Get
		Set(Value As Integer)
			mDataRow("LabourRoleId") = Value

		End Set
	End Property

	''' <summary>
	''' Gets or Sets the LabourRole property as per the corresponding LabourRole property (of the same name) in FilterArguments.
	''' </summary>
	Public ReadOnly Property LabourRole() As LabourRole
		Get
			' The role follows the same rules as LabourTemplate: it is cached, reopened only when
			' LabourRoleId changes, reset to blank by -1, and dropped when an open fails.
			If _labourRole Is Nothing Then
				_labourRole = New LabourRole(mSysArgs, mDbTransaction)
				_labourRole.AddNew()
			End If
			With _labourRole
				If CInt(.ID) = Me.LabourRoleId Then
					' do nothing
				ElseIf Me.LabourRoleId = -1 Then
					.AddNew()
				Else
					Dim retMsg As IMethodResult = .OpenRecord(Me.LabourRoleId)
					If retMsg.Result <> IMethodResult.MethodResultStatus.Success Then
						_labourRole = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & retMsg.ErrorMessage)
					End If
				End If
			End With
			Return _labourRole
		End Get
	End Property

	''' <summary>
	''' Gets or Sets the LabourUnits property as per the corresponding LabourUnits property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Labour Units"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "LabourUnits")>
	<StringLength(12)>
	<Required(ErrorMessage:="Labour Units is required")>
	Public Property LabourUnits() As Decimal
		Get
			Return CType(mDataRow("LabourUnits"), Decimal)
		End Get
		Set(Value As Decimal)
			mDataRow("LabourUnits") = Value

		End Set
	End Property

	''' <summary>
	''' Gets or Sets the DefaultRate property as per the corresponding DefaultRate property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Default Rate"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "DefaultRate")>
	<StringLength(12)>
	<Required(ErrorMessage:="Default Rate is required")>
	Public Property DefaultRate() As Decimal
		Get
			Return CType(mDataRow("DefaultRate"), Decimal)
		End Get
		Set(Value As Decimal)
			mDataRow("DefaultRate") = Value

		End Set
	End Property

	''' <summary>
	''' Gets or Sets the DeletedDate property as per the corresponding DeletedDate property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Deleted Date"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return CType(mDataRow("DeletedDate"), DateTime)
		End Get
		Set(ByVal value As DateTime)
			' Nothing (DateTime.MinValue) is stored as Constants.EmptyDateValue, the value that
			' marks an active row. Any other date flags the record as deleted through
			' RecordIsDeleted.
			If value = Nothing Then value = Constants.EmptyDateValue
			RecordIsDeleted = Not (value = Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value

		End Set
	End Property

	''' <summary>
	''' Gets the CreatedDateTime property as per the corresponding CreatedDateTime property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Created Date Time"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' The INSERT does not include this column, so the Date.Now set in AddNew is never
			' written by this class.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return CType(mDataRow("CreatedDateTime"), DateTime)
			End If
		End Get
	End Property

	''' <summary>
	''' Gets or Sets the ConcurTimeStamp property as per the corresponding ConcurTimeStamp property (of the same name) in FilterArguments.
	''' </summary>
	<DisplayName("Concur Time Stamp"), RadPropertyKey(LabourTemplateRole.TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As [Byte]()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), [Byte]())
			End If
		End Get
		Set(ByVal Value As [Byte]())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property
	''' <summary>
	''' Create a new empty LabourTemplateRole_UI record in memory.
	''' </summary>
	''' <remarks>Once the record has been added to memory, the UI should populate the record and then 
	''' call the SaveRecord() method to commit the record to the database. If the save fails, an error message
	''' will be returned via the IMethodResult interface.</remarks>
	Public Overrides Sub AddNew()
		' AddNew replaces mDataRow completely, so every value of the previously loaded record is
		' lost. OldId 0 means no existing row is the target.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

		mDataRow = CreateDataRow()

		'create default values
		mDataRow("CreatedDateTime") = Date.Now
		' EmptyDateValue marks the new row as active. The DeletedDate setter, mDataTableInit and
		' RecordData all treat this value the same way.
		mDataRow("DeletedDate") = Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' Create clone of existing record
	''' </summary>
	Public Overrides Sub Clone()
		' All field values stay in place; only the id and OldId are cleared, so the next
		' SaveRecord inserts a new row. The copied ConcurTimeStamp does no harm, because the
		' INSERT uses that parameter as output only.
		mbIsNew = True
		OldId = 0

		'clone record values
		mDataRow("LabourTemplateRoleId") = 0

	End Sub

	''' <summary>
	''' Checks if a record defined by the provided filter arguments, exists in the database
	''' </summary>
	Public Overrides Function RecordExists(
			ByVal filterArgs As IFilterArguments) As Boolean

		Return MyBase.RecordExists(filterArgs)

	End Function

	''' <summary>
	''' Checks if a record with the provided ID exists in the database
	''' </summary>
	''' <param name="value">The id to be searched for</param>
	Public Overloads Overrides Function RecordExists(value As Object) As Boolean
		' DBNull returns False without querying. Nothing reaches CInt and becomes 0.
		If IsDBNull(value) Then Return False
		Dim filterArgs = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CInt(value)
		End With
		Return RecordExists(filterArgs)
	End Function


	''' <summary>
	''' External callers to return an empty DataRow for this class:
	''' </summary>
	''' <param name="dataRow"></param>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A fresh instance is made only for its DataTable schema, so the empty row gets this
		' class's column defaults for the FieldNames columns.
		Dim blankO As New LabourTemplateRole(mSysArgs, mDbTransaction)
		Dim emptyDataRow As DataRow
		emptyDataRow = blankO.mDataTable.NewRow()
		InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray())
	End Sub
	''' <summary>
	''' Returns the Id (of the same name) for the record that matches the given Code
	''' </summary>
	Public Overloads Function GetIdByCode(ByVal value As String) As Integer

		Return MyBase.GetIdByCode(Of Integer)(value)

	End Function
	''' <summary>
	''' Returns an array containing the mapped field names for the editable fields
	''' </summary>
	Public Overrides Function GetFieldNames() As String()

		Return FieldNames.ToArray

	End Function

	''' <summary>
	''' Open an existing record
	''' </summary>
	''' <param name="value">The id of the record to be opened</param>
	Public Overrides Function OpenRecord(
			ByVal value As Object) As IMethodResult


		Const msg As String = "Unable to open record where Id has not been specified."
		' Nothing also converts to 0 and gets this failure. A value that CInt cannot convert
		' throws instead of returning a result.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, msg)
		End If

		Dim filterArgs = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	''' Open an existing LabourTemplateRole
	''' </summary>
	''' <param name="filterArgs">The FilterArguments which will select and return one and only one record</param>
	Public Overrides Function OpenRecordByFilterArguments(
			ByVal filterArgs As IFilterArguments) As IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	''' The default Save method for the record. Save the record, returning the Id value if successful
	''' </summary>
	''' <remarks>Use the "Id" property to obtain the new id value</remarks>
	Public Overrides Function SaveRecord() As IMethodResult

		'Save record and broadcast events
		Return MyBase.SaveRecord()

	End Function

	''' <summary>
	''' Save the record, returning the Id value if successful
	''' </summary>
	''' <param name="broadCastEvents">When registered, an Insert, Save and Replace event will be generated after a successful Save.</param>
	''' <remarks>Use the "Id" property to obtain the new id value</remarks>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim Result As IMethodResult = New MethodResult()
		Dim zalbeRexAction As IObjectEvents.zalbeRexAction


		'generate an appropriate Broadcast event:
		If mbIsNew Then
			zalbeRexAction = IObjectEvents.zalbeRexAction.Add
		Else
			zalbeRexAction = IObjectEvents.zalbeRexAction.Change
		End If


		' For remote clients the provider performs the whole save. The validation, concurrency
		' check, audit and ReOpenRequired handling below are skipped, and the event is broadcast
		' only when the provider reports success.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				Dim saveResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(zalbeRexAction, ID)
					End If
					saveResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					saveResult.Result = IMethodResult.MethodResultStatus.DatabaseCoreException
				End If
				Return saveResult
		End Select


		' This is cleared first so that only a save hitting no rows below leaves it set.
		ReOpenRequired = False

		' Field rules and the timestamp check feed one list, and any entry stops the save. The
		' errors are checked before HasChanges, so a record that is unchanged but stale still
		' reports the concurrency error.
		Dim errList As List(Of IValidateRecordResult) = ValidateRecord()
		ValidateRecordUsingDatabase(errList)
		If errList.Count > 0 Then
			Return New MethodResult(errList)
		ElseIf Not HasChanges Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If


		Try
			Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			' On an update, a count of 0 means no row matched both the id and the timestamp,
			' because another user saved or removed the row after the check above. ReOpenRequired
			' tells the caller to reload it.
			Dim count As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

			If count = 0 Then
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.NoRowsAffected)
			Else
				' ReturnId is filled in the same batch from SCOPE_IDENTITY(), so it is the
				' identity from this INSERT.
				If mbIsNew Then
					'get the returned identity
					mDataRow("LabourTemplateRoleId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
				End If
				If "ConcurTimeStamp".Length > 0 Then
					' Keeping the new timestamp lets the next update's WHERE clause match. Without
					' it, a second save of the same object would affect no rows.
					mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
				End If
				SaveRecordAudit(zalbeRexAction)
				' AcceptChanges makes the saved values the row's original values.
				mDataRow.AcceptChanges()

				If broadCastEvents = True Then
					Broadcast(zalbeRexAction, ID)
				End If

				' OldId becomes the WhereId of the next update and the id that IsTimeStampCurrent
				' checks.
				OldId = ID
				mbIsNew = False
			End If
			Result.Result = IMethodResult.MethodResultStatus.Success


		Catch ex As Exception
			' Any exception is returned as a failed result rather than rethrown.
			Result = New MethodResult("Error Saving Labour Template Role", ex)
		End Try

		'Save record
		Return Result

	End Function

	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				Dim saveResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
					saveResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					saveResult.Result = IMethodResult.MethodResultStatus.DatabaseCoreException
				End If
				Return saveResult
		End Select


		Dim parentIdValue = CInt(parentId)

		Dim filterArgs = New FilterArguments
		Dim i As Integer
		With filterArgs
			For i = 0 To checkedValues.Length - 1
				Dim checkedValue As Integer = CInt(checkedValues(i))
				.ClearFilterParameters()
				.LabourTemplateId("=") = parentIdValue
				.LabourRoleId("=") = checkedValue
				If Me.RecordExists(filterArgs) = False Then
					AddNew()
					Me.LabourTemplateId = parentIdValue
					Me.LabourRoleId = checkedValue
					Dim retMessage = Me.SaveRecord(broadCastEvents:=False)
					If retMessage.Result <> IMethodResult.MethodResultStatus.Success Then
						Return retMessage
					End If
				End If
			Next

			For i = 0 To unCheckedValues.Length - 1
				Dim checkedValue As Integer = CInt(unCheckedValues(i))
				.ClearFilterParameters()
				.LabourTemplateId("=") = parentIdValue
				.LabourRoleId("=") = checkedValue
				If Me.RecordExists(filterArgs) Then
					EnforceDelete = True
					Dim retMessage = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
					If retMessage.Result <> IMethodResult.MethodResultStatus.Success Then
						Return retMessage
					End If
				End If
			Next
		End With
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function
	''' <summary>
	''' Indicates if this object has changes proposed to be written to the database (insert or update)
	''' </summary>
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Creates a DbCommand which can be used by SaveRecord() to either insert a new record or update an existing record
	''' </summary>
	''' <param name="myDb">When passing in an instance of the Database class from Microsoft's Enterprise Library, the DbCommand is returned</param>
	''' <param name="bIsInsert">Indicates if the DbCommand is to be used for inserting or updating a record.</param>
	Protected Overrides Function SaveRecordDbCommandCreate(
		ByRef myDb As Database,
		ByVal bIsInsert As Boolean) As DbCommand

		Dim myDbCommand As DbCommand

		'Create the INSERT or UPDATE sql statement
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		'Add the Parameters
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand
	End Function

	''' <summary>
	''' Creates a INSERT INTO DbCommand for the SaveRecord() method which will insert a new record
	''' </summary>
	''' <param name="myDb"></param>
	Protected Overrides Function CreateInsertDbCommand(
		ByVal myDb As Database) As DbCommand

		Dim sql As New System.Text.StringBuilder
		' The column list and the @ names must match the parameters added in
		' SaveRecordDbCommandCreateAddParameters. The identity and ConcurTimeStamp are not
		' supplied here, and neither is CreatedDateTime.
		sql.Append("INSERT INTO [dbo].[LabourTemplateRole](")
		sql.Append(DISPLAY_FIELDNAME)
		sql.Append(", LabourRoleId")
		sql.Append(", LabourUnits")
		sql.Append(", DefaultRate")
		sql.Append(", DeletedDate")
		sql.Append(") VALUES(")
		sql.Append(" @LabourTemplateId")
		sql.Append(", @LabourRoleId")
		sql.Append(", @LabourUnits")
		sql.Append(", @DefaultRate")
		sql.Append(", @DeletedDate")
		' SCOPE_IDENTITY() is limited to this batch's scope, so an identity created by a trigger
		' cannot replace the new id or the timestamp read back.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourTemplateRole] WHERE LabourTemplateRoleId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sql.ToString)

	End Function

	''' <summary>
	''' Creates a UPDATE DbCommand for the SaveRecord() method which will update an existing record
	''' </summary>
	''' <param name="myDb">When passing in an instance of the Database class from Microsoft's Enterprise Library, the DbCommand is returned</param>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

		Dim sql As New System.Text.StringBuilder

		sql.Append("UPDATE [dbo].[LabourTemplateRole] SET ")
		sql.Append(SaveRecordUpdateSQLGet)
		' Matching on the loaded timestamp as well as the id means another user's intervening save
		' leaves zero rows updated. SaveRecord returns NoRowsAffected in that case.
		sql.Append(" WHERE LabourTemplateRoleId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' The SELECT reads back the timestamp written by this update. When no row was updated,
		' SaveRecord returns before copying the value.
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourTemplateRole] WHERE LabourTemplateRoleId=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

		'Add 'WHERE' variable Parameter
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand

	End Function

	''' <summary>
	''' Adds the Parameters to be used by the Insert or Update DbCommands for the SaveRecord() method.
	''' </summary>
	''' <param name="myDb">The instance of the Database class from Microsoft's Enterprise Library</param>
	''' <param name="myDbCommand">The DbCommand which was returned by the SaveRecordDbCommandCreate() method in the mapper.</param>
	''' <param name="bIsInsert">Indicates if the DbCommand is for inserting or updating a record.</param>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(
		ByRef myDb As Database,
		ByVal myDbCommand As DbCommand,
		ByVal bIsInsert As Boolean)

		' Add Parameters to Command
		'******************************************
		myDb.AddInParameter(myDbCommand, LabourTemplateRole.DISPLAY_FIELDNAME, DbType.Int32, Me.LabourTemplateId)
		myDb.AddInParameter(myDbCommand, "LabourRoleId", DbType.Int32, Me.LabourRoleId)
		myDb.AddInParameter(myDbCommand, "LabourUnits", DbType.Decimal, Me.LabourUnits)
		myDb.AddInParameter(myDbCommand, "DefaultRate", DbType.Decimal, Me.DefaultRate)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

		'Add Parameters for Binary Types Data 
		Dim myParam2 As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' A new row has no timestamp yet, so the parameter is output only on insert. On update it
		' carries the loaded value for the WHERE match and returns the new one.
		If bIsInsert Then
			myParam2.Direction = ParameterDirection.Output
		Else
			myParam2.Direction = ParameterDirection.InputOutput
			myParam2.Value = Me.ConcurTimeStamp
		End If
		'Add Output Param 
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Validates the content of the UI based on the BaseFilterArguments' Map() Validation 
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim rtn As New List(Of IValidateRecordResult)

		' The column defaults to 0, so a record whose template was never set fails here.
		If Me.LabourTemplateId = 0 Then
			rtn.Add(
		New ValidateRecordResult(
		 DISPLAY_FIELDNAME, "Labour Template must be specified."))

		End If

		If Me.LabourRoleId = 0 Then
			rtn.Add(
		New ValidateRecordResult(
		 "LabourRoleId", "Labour Role must be specified."))

		End If

		' Nothing for a Decimal is 0, so 0 units is rejected while 0.5 or -1 passes. The same
		' applies to DefaultRate below.
		If Me.LabourUnits = Nothing Then
			rtn.Add(
		New ValidateRecordResult(
		 "LabourUnits", "Labour Units must be specified."))

		End If

		If Me.DefaultRate = Nothing Then
			rtn.Add(
		New ValidateRecordResult(
		 "DefaultRate", "Default Rate must be specified."))

		End If



		Return rtn

	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		' This check runs on every SQL save, including inserts, and uses OldId with the loaded
		' ConcurTimeStamp.
		If Me.IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub


	''' <summary>
	''' Checks if a record defined by the provided filter arguments, exists in the database
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			Return True
		End If
		Dim filterArgs = New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CType(OldId, Integer)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function


	''' <summary>
	''' Delete the record with the given ID value 
	''' </summary>
	''' <param name="broadCastEvents">When registered, a Delete event will be generated after a successful Delete.</param>
	''' <param name="ignoreWarnings">Passing in a 'True' will ignore Enforceable or Non-Enforceable Warnings.</param>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult


		' Only a boxed Integer 0 equals 0 here; a Long 0 or the string "0" goes on to the open. A
		' Nothing value throws on the Equals call.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " record where LabourTemplateRoleId has not been specified.")

		End If
		Dim retMsg As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				retMsg = New MethodResult
				' EnforceDelete is passed through, so the provider receives the same enforce
				' setting as the SQL path.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, retMsg.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					retMsg.Result = IMethodResult.MethodResultStatus.Success
				Else
					retMsg.Result = IMethodResult.MethodResultStatus.DatabaseCoreException
				End If
				Return retMsg
		End Select


		Try
			Dim message As IMethodResult
			message = Me.OpenRecord(value)

			If message.Result <> IMethodResult.MethodResultStatus.Success Then Return message

			If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
				'deleted objects don't have to be deleted again
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If


			' Warnings are ignored here regardless of ignoreWarnings, so only errors from
			' DeleteRecordOK stop the delete.
			message = Me.DeleteRecordOK(value, True)
			If message.Result <> IMethodResult.MethodResultStatus.Success Then Return message

			' Children are handled before this row's delete command runs, and a failure there
			' leaves this row untouched.
			message = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If message.Result <> IMethodResult.MethodResultStatus.Success Then Return message

			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id() = CInt(value)
			End With

			Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
				Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
			End Using

			RecordIsDeleted = True
			DeleteRecordAudit()

			If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)


		Catch ex As Exception
			If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then

				Return (New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
			Else
				Return (New MethodResult("Error Deleting 'Labour Template Role' Record: " & ex.Message, ex))
			End If
		End Try

	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim retMsg As New MethodResult(IMethodResult.MethodResultStatus.Fail)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(
						 Me, value, retMsg.ErrorMessage, retMsg.WarningMessage, ignoreWarnings) Then
					retMsg.Result = IMethodResult.MethodResultStatus.Success
				Else
					retMsg.Result = IMethodResult.MethodResultStatus.Fail
				End If
				Return retMsg
		End Select

		Dim sClassNameAsWords = "'" & Me.ClassNameAsWords & "'"

		If Len(retMsg.ErrorMessage) > 0 Then
			Return retMsg
		End If

		'Performing a Warning override here...
		If ignoreWarnings = True Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If

		If Len(retMsg.WarningMessage) > 0 Then
			Return retMsg
		End If

		retMsg.Result = IMethodResult.MethodResultStatus.Success
		Return retMsg

	End Function

	''' <summary>
	''' Delete all records with the specified id values.
	''' </summary>
	''' <param name="ids">The id values of the records to be deleted.</param>
	''' <param name="broadCastEvents">When registered, a Delete event will be generated after a successful Delete.</param>
	''' <param name="ignoreWarnings">Passing in a 'True' will ignore Enforceable or Non-Enforceable Warnings.</param>
	''' <param name="allowEnforcedDelete">Allows Non-Warning Delete and is needed to Enforce Soft Delete if applicable</param>
	Public Overrides Function DeleteRecordsByIds(
			 ByVal ids As Object(),
			 ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

		Return MyBase.DeleteRecordsByIds(New LabourTemplateRole(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' Delete all of the records in the SQL table.  Use with caution.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult

		' The new filter still carries the default DeletedDate parameter added by the
		' FilterArguments constructor.
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)

	End Function

	'''<summary>
	'''Delete this record's child records 
	'''(override if child records need to be deleted)
	'''</summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		Try
			Return (New MethodResult(IMethodResult.MethodResultStatus.Success))

		Catch ex As Exception
			Return (New MethodResult("Error deleting child records for " & "Labour Template Role", ex))
		End Try

	End Function

	''' <summary>
	''' Gets FilterArgs, with soft deleted records removed according to 'EnforceDelete'
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		' Without EnforceDelete, the constructor's default DeletedDate parameter stays on the
		' filter. ClearFilterParameters is called only when EnforceDelete is set.
		Dim filterArgs As New FilterArguments
		If Me.EnforceDelete = True Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function

	''' <summary>
	''' Deletes the LabourTemplateRole record(s) with the LabourTemplateId value provided.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be deleted</param>
	''' <param name="bBroadCastEvents">When registered, a Delete Event will be generated after a successful Delete.</param>
	''' <param name="bIgnoreWarnings">Passing in a 'True' will ignore Enforceable or Non-Enforceable Warnings.</param>
	''' <remarks>If the "Delete" Events are registered, the ObjectName_Delete event will be raised d after the Delete.</remarks>
	Public Function DeleteRecordsByLabourTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.LabourTemplateId("=") = value
		Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' Deletes the LabourTemplateRole record(s) with the LabourRoleId value provided.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be deleted</param>
	''' <param name="bBroadCastEvents">When registered, a Delete Event will be generated after a successful Delete.</param>
	''' <param name="bIgnoreWarnings">Passing in a 'True' will ignore Enforceable or Non-Enforceable Warnings.</param>
	''' <remarks>If the "Delete" Events are registered, the ObjectName_Delete event will be raised d after the Delete.</remarks>
	Public Function DeleteRecordsByLabourRoleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.LabourRoleId("=") = value
		Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' ReActivate the record(s) with the given ID value 
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		'Save the ReactivateDateTime, SaveRecord(), ReActivate the children
		Dim retmsg As IMethodResult
		If Len("DeletedDate") = 0 Then Exit Sub
		' A separate object does the reactivation, so the record loaded in this instance is not
		' replaced.
		Dim obj As New LabourTemplateRole(mSysArgs, mDbTransaction)
		retmsg = obj.OpenRecord(value)
		If retmsg.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(retmsg.ErrorMessage)
		End If

		Dim DeletedDate As DateTime
		With obj
			' The cut-off sits one minute before the parent's deletion time, for example 14:05:30
			' becomes 14:04:30. Child rows stamped up to a minute earlier therefore still count as
			' deleted with the parent.
			DeletedDate = .DeletedDate.AddMinutes(-1)
			.DeletedDate = Constants.EmptyDateValue
			' SaveRecord runs full validation and the timestamp check, so a row with 0 units or a
			' missing id cannot be reactivated. Any failure throws, and children are then not
			' reactivated.
			retmsg = .SaveRecord()
			If retmsg.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New ApplicationException(retmsg.ErrorMessage)
			End If
		End With

		ReActivateChildRecords(value, DeletedDate)

	End Sub

	''' <summary>
	''' ReActivate the child record(s) soft-deleted at the same time 
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

	End Sub

	''' <summary>
	''' Populate a collection of LabourTemplateRole objects.
	''' </summary>
	Public Function LabourTemplateRoles() As IQueryable(Of LabourTemplateRole)
		Return LabourTemplateRoles(New FilterArguments)
	End Function

	''' <summary>
	''' Populate a collection of LabourTemplateRole objects.
	''' </summary>
	''' <param name="filterArgs">The FilterArguments object.</param>
	Private Function LabourTemplateRoles(ByVal filterArgs As IFilterArguments) As IQueryable(Of LabourTemplateRole)

		Dim datObjects As New List(Of LabourTemplateRole)
		Dim datObject As LabourTemplateRole

		Dim sql As String = "SELECT  LabourTemplateRoleId, LabourTemplateId, LabourRoleId, LabourUnits, DefaultRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplateRole]"
		Dim whereSql As String = String.Empty

		Dim datTable As DataTable
		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using


		' Each row becomes its own object with its own DataRow, sharing this instance's
		' transaction.
		For Each datRow As DataRow In datTable.Rows
			datObject = New LabourTemplateRole(mSysArgs, mDbTransaction)
			datObject.OpenRecordByDataRow(datRow)
			datObjects.Add(datObject)
		Next

		' The result is an in-memory array. LINQ applied to it runs over objects that are already
		' loaded, not as SQL.
		Return datObjects.ToArray().AsQueryable()

	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects into a System.Data.DataTable.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable

		Return ListAsDataTable(New FilterArguments)

	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects into a System.Data.DataTable.
	''' </summary>
	''' <param name="filterArgs">The FilterArguments object.</param>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

		End Select


		Dim sListSQL, sListSQLOrderBy, sListSQLGroupBy As String

		' Only an empty OptionalStringArgument is supported, and any other value throws. Remote
		' clients return before this check.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sListSQL = LIST_SQL
				sListSQLOrderBy = LIST_SQL_ORDER_BY
				sListSQLGroupBy = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

		Dim datTable As DataTable
		Using myDbCommand As DbCommand =
			Data.CreateCommand(mDb, mDbTransaction, filterArgs,
							   sListSQL, whereSql, sListSQLOrderBy, sListSQLGroupBy)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		Return datTable

	End Function

	''' <summary>
	''' Populates a DataTable with the minimal fields to be used by the ComboBox control.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable

		Return FetchListForComboControl(New FilterArguments)

	End Function

	''' <summary>
	''' Populates a DataTable with the minimal fields to be used by the ComboBox control.
	''' </summary>
	''' <param name="filterArgs">The FilterArguments object.</param>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sListSql, sListSqlWhere, sListSqlOrderBy, sListSqlGroupBy As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sListSqlGroupBy = ""
				sListSqlWhere = ""
				' The LEFT OUTER JOIN keeps rows whose template no longer exists, with a null
				' [Labour Template]. FetchList uses INNER JOINs and drops such rows.
				sListSql =
				  "SELECT  " &
				  "[dbo].[LabourTemplateRole].LabourTemplateRoleId As [ID], [dbo].[LabourTemplate].LabourTemplateDescription AS [Labour Template] FROM [dbo].[LabourTemplateRole] " &
				  " LEFT OUTER JOIN [dbo].[LabourTemplate] ON [dbo].[LabourTemplateRole].LabourTemplateId = [dbo].[LabourTemplate].LabourTemplateId"
				' In SQL Server an ascending sort puts null descriptions first.
				sListSqlOrderBy = " ORDER BY dbo.LabourTemplate.LabourTemplateDescription ASC"
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sListSql, whereSql, sListSqlOrderBy, sListSqlGroupBy)

	End Function

	''' <summary>
	''' Test if fetch record still unique (for dup trapping in UI)
	''' </summary>
	Public Overridable Function FetchListTestUnique(
			ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		Dim mappedFieldNames(-1) As String
		mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

		Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)

	End Function

	''' <summary>
	''' Populates a fetch list for a listview/datagrid.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary> 
	''' Populates a fetch list for a listview/datagrid.
	''' </summary>
	''' <param name="filterArgs">The FilterArguments object.</param>
	''' <param name="orderBySql">A SQL order-by string (such as "FieldName, SecondFieldName" or "FieldName DESC"</param>
	Public Overrides Function FetchList(
			ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		' A Nothing filter is replaced by a new FilterArguments, which carries the default
		' DeletedDate parameter.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments
		Dim sFetchSQL, whereSql, groupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Return your column names as defined in your DB: 
				sFetchSQL =
			"SELECT [dbo].[LabourTemplateRole].LabourTemplateRoleId AS [ID], [dbo].[LabourTemplate].LabourTemplateId, [dbo].[LabourTemplate].LabourTemplateDescription AS [Labour Template], [dbo].[LabourRole].LabourRoleId, [dbo].[LabourRole].LabourRoleDescription AS [Labour Role], [dbo].[LabourTemplateRole].LabourUnits AS [Labour Units], [dbo].[LabourTemplateRole].DefaultRate AS [Default Rate], [dbo].[LabourTemplateRole].DeletedDate AS [Deleted Date], [dbo].[LabourTemplateRole].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LabourTemplateRole] " &
			" INNER JOIN dbo.[LabourTemplate] ON [dbo].[LabourTemplateRole].[LabourTemplateId] = dbo.[LabourTemplate].[LabourTemplateId] INNER JOIN dbo.[LabourRole] ON [dbo].[LabourTemplateRole].[LabourRoleId] = dbo.[LabourRole].[LabourRoleId]"
				groupBySql = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select


		whereSql = Data.CreateWhereFromArrayList(filterArgs)
		'Define 'ORDER BY' sql Syntax in the Orderby string
		'e.g "data.LabourTemplateId ASC"
		Return FetchList(filterArgs, sFetchSQL, whereSql, orderBySql, groupBySql)


	End Function


	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		' To use the FetchDataSet() method, add your own Select Case statement with sql for each callable 'fetchName' the UI may ask for.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select


		' No fetch names are defined for the SQL path, so every name throws.
		Select Case fetchName
			Case Else
				Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function

	''' <summary>
	'''  Executes a generic function with the specific name of 'MethodName' using the 'DataIn' XML string to retrieve parameters.
	'''  Returns boolean for successful/unsuccessful, and string data.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select


		' No method names are defined. Unlike FetchDataSet, an unknown name returns False with
		' errmsg set instead of throwing.
		Select Case methodName

			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False

		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Coastline, ISystemArguments.ClientTypeIndex.FreshCore
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select


		Select Case fetchName

			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False

		End Select

	End Function

	''' <summary>
	''' Populate a collection of LabourTemplateRole objects.
	''' </summary>
	Public Function ListAsLabourTemplateRoles() As List(Of LabourTemplateRole)
		Return ListAsLabourTemplateRoles(Nothing)
	End Function

	''' <summary>
	''' Populate a collection of LabourTemplateRole objects.
	''' </summary>
	''' <param name="filterArgs">The FilterArguments object.</param>
	Private Function ListAsLabourTemplateRoles(ByVal filterArgs As IFilterArguments) As List(Of LabourTemplateRole)

		Dim datObjects As New List(Of LabourTemplateRole)
		Dim datObject As LabourTemplateRole

		Dim sql As String = "SELECT  LabourTemplateRoleId, LabourTemplateId, LabourRoleId, LabourUnits, DefaultRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplateRole]"
		Dim whereSql As String = String.Empty

		Dim datTable As DataTable
		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
			datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using


		For Each datRow As DataRow In datTable.Rows
			datObject = New LabourTemplateRole(mSysArgs, mDbTransaction)
			datObject.OpenRecordByDataRow(datRow)
			datObjects.Add(datObject)
		Next

		' This returns the list itself, while LabourTemplateRoles returns an IQueryable over an
		' array.
		Return datObjects

	End Function

#Region "LabourTemplateId"
	''' <summary>
	''' Returns a collection of LabourTemplateRole records for the specified LabourTemplateId value
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function LabourTemplateRolesByLabourTemplateId(ByVal value As Integer, ByVal deletedDate as DateTime) As IQueryable(Of LabourTemplateRole)
		Dim filterArgs As New FilterArguments
		' Only rows whose DeletedDate is at or after deletedDate match. Every By... method in
		' these regions applies the same rule alongside its key filter.
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourTemplateId("=") = value
		Return LabourTemplateRoles(filterArgs)
	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects from the LabourTemplateId value provided into a System.Data.DataTable.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function ListAsDataTableByLabourTemplateId(ByVal value As Integer, ByVal deletedDate as DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourTemplateId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects from the LabourTemplateId value provided into a System.Collections.List.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function ListAsLabourTemplateRolesByLabourTemplateId(ByVal value As Integer, ByVal deletedDate as DateTime) As List(Of LabourTemplateRole)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourTemplateId("=") = value
		Return ListAsLabourTemplateRoles(filterArgs)

	End Function

	''' <summary>
	''' Populates a DataTable from the LabourTemplateId value provided with the minimal fields to be used by the ComboBox control.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function FetchListForComboControlByLabourTemplateId(ByVal value As Integer, ByVal deletedDate as DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourTemplateId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region

#Region "LabourRoleId"
	''' <summary>
	''' Returns a collection of LabourTemplateRole records for the specified LabourRoleId value
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function LabourTemplateRolesByLabourRoleId(ByVal value As Integer, ByVal deletedDate as DateTime) As IQueryable(Of LabourTemplateRole)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourRoleId("=") = value
		Return LabourTemplateRoles(filterArgs)
	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects from the LabourRoleId value provided into a System.Data.DataTable.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function ListAsDataTableByLabourRoleId(ByVal value As Integer, ByVal deletedDate as DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourRoleId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects from the LabourRoleId value provided into a System.Collections.List.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function ListAsLabourTemplateRolesByLabourRoleId(ByVal value As Integer, ByVal deletedDate as DateTime) As List(Of LabourTemplateRole)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourRoleId("=") = value
		Return ListAsLabourTemplateRoles(filterArgs)

	End Function

	''' <summary>
	''' Populates a DataTable from the LabourRoleId value provided with the minimal fields to be used by the ComboBox control.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function FetchListForComboControlByLabourRoleId(ByVal value As Integer, ByVal deletedDate as DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourRoleId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region

#Region "DeletedDate"
	''' <summary>
	''' Returns a collection of LabourTemplateRole records for the specified DeletedDate value
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function LabourTemplateRolesByDeletedDate(ByVal value As DateTime) As IQueryable(Of LabourTemplateRole)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return LabourTemplateRoles(filterArgs)
	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects from the DeletedDate value provided into a System.Data.DataTable.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	''' <summary>
	''' Loads a collection of LabourTemplateRole objects from the DeletedDate value provided into a System.Collections.List.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function ListAsLabourTemplateRolesByDeletedDate(ByVal value As DateTime) As List(Of LabourTemplateRole)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsLabourTemplateRoles(filterArgs)

	End Function

	''' <summary>
	''' Populates a DataTable from the DeletedDate value provided with the minimal fields to be used by the ComboBox control.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region

	''' <summary>
	''' Counts the number of LabourTemplateRole records from the LabourTemplateId value provided.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function RecordCountByLabourTemplateId(ByVal value As Integer, ByVal deletedDate as DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourTemplateId("=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' Counts the number of LabourTemplateRole records from the LabourRoleId value provided.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function RecordCountByLabourRoleId(ByVal value As Integer, ByVal deletedDate as DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate 
		filterArgs.LabourRoleId("=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' Counts the number of LabourTemplateRole records from the DeletedDate value provided.
	''' </summary>
	''' <param name="value">The value on which the LabourTemplateRole data row(s) are to be selected.</param>
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' LabourTemplateRole_Data Class Constructor
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' LabourTemplateRole_Data Class Constructor
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	''' <summary>
	''' LabourTemplateRole_Data Class Constructor
	''' </summary>
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	''' <summary>
	''' LabourTemplateRole_Data Class Constructor
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' LabourTemplateRole_Data New Common code placed here which is called by all the Constructors.
	''' </summary>
	''' <param name="sysArgs">Class containing static System Arguments.</param>
	''' <param name="transaction">If you are going to use an existing database transaction in this object, then this value must be passed in.</param>
	''' <remarks>Each Constructor calls NewCommon (shared) code here. If you wish to have special code that is only applicable
	''' to one Constructor, leave this routine as it is and place the bespoke code in the appropriate Constructor(s).</remarks>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)

		' ClassNameAsWords is the name used in the open and delete error messages. Setting it in
		' NewCommon gives it to every constructor.
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Returns an Sql SELECT string which is used by the OpenRecord() method
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String

		' The column list must match mDataTableInit and FieldNames.ToArray. The same SELECT is
		' repeated in LabourTemplateRoles, ListAsLabourTemplateRoles and
		' FieldNames.OpenRecordSelect, so change all four together.
		Return "SELECT  LabourTemplateRoleId, LabourTemplateId, LabourRoleId, LabourUnits, DefaultRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplateRole]"

	End Function

	''' <summary>
	''' Provides the open record/new record data the object needs to function
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(Me.mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))

			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)
			' OldId is taken from the incoming id, so the next update targets it. For example, id
			' 57 gives OldId 57 and mbIsNew False, while id 0 makes the record new.
			Me.OldId = Me.ID
			' CInt throws if the incoming data leaves the id as DBNull.
			Me.mbIsNew = (CInt(mDataRow("LabourTemplateRoleId")) = 0)
			' The deleted flag is derived from the DeletedDate value, so it cannot disagree with
			' the row.
			RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue) 'check if record is deleted

		End Set
	End Property

	'''<summary>
	'''Create a new DataTable for the business object
	'''</summary>
	Protected Overrides Sub mDataTableInit()

		' The main DataTable which will only ever contain the one record for this business object:
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn

			'LabourTemplateRoleId - int
			col = New DataColumn("LabourTemplateRoleId", GetType(Integer))
			' 0 marks an unsaved record for ID, OpenRecord and RecordData.
			col.DefaultValue = 0
			.Columns.Add(col)
			'************************************************
			' The Editable Properties:
			'************************************************

			'LabourTemplateId - int
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
			' A default of 0 makes an unset template or role fail ValidateRecord.
			col.DefaultValue = 0
			.Columns.Add(col)

			'LabourRoleId - int
			col = New DataColumn("LabourRoleId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			'LabourUnits - decimal
			col = New DataColumn("LabourUnits", GetType(Decimal))
			' Units and rate also default to 0, which ValidateRecord rejects, so both must be set
			' before the first save.
			col.DefaultValue = 0
			.Columns.Add(col)

			'DefaultRate - decimal
			col = New DataColumn("DefaultRate", GetType(Decimal))
			col.DefaultValue = 0
			.Columns.Add(col)

			'DeletedDate - DateTime
			col = New DataColumn("DeletedDate", GetType(DateTime))
			' New rows start active, carrying the same value AddNew sets.
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			' The DataTable's Properties:
			'************************************************

			'CreatedDateTime - DateTime
			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			' There is no default, so the value is DBNull until AddNew sets it; the
			' CreatedDateTime getter handles DBNull.
			.Columns.Add(col)

			'ConcurTimeStamp - Byte()
			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With

	End Sub

	''' <summary>
	''' Each property keys a filter on TABLE_NAME plus a column, with "=" as the default operator. A
	''' getter returns 0 or Nothing when no filter is set for its column.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabourTemplateRole.TABLE_NAME, "LabourTemplateRoleId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(LabourTemplateRole.TABLE_NAME, "LabourTemplateRoleId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Property LabourTemplateId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabourTemplateRole.TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(LabourTemplateRole.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Property LabourRoleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabourTemplateRole.TABLE_NAME, "LabourRoleId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(LabourTemplateRole.TABLE_NAME, "LabourRoleId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Property LabourUnits(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(LabourTemplateRole.TABLE_NAME, "LabourUnits", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(LabourTemplateRole.TABLE_NAME, "LabourUnits", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Property DefaultRate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(LabourTemplateRole.TABLE_NAME, "DefaultRate", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(LabourTemplateRole.TABLE_NAME, "DefaultRate", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(LabourTemplateRole.TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(LabourTemplateRole.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(LabourTemplateRole.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(LabourTemplateRole.TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(LabourTemplateRole.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(LabourTemplateRole.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(LabourTemplateRole.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(LabourTemplateRole.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Every new instance starts with the default DeletedDate parameter, so any query built
			' from a fresh FilterArguments includes it.
			MyBase.AddDefaultDeletedDateParameter(LabourTemplateRole.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	''' <summary>
	''' Create a string array with specific field names used by any procedures to rapidly populate a DataTable, for example. 
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' Id and LabourTemplateRoleId both name the key column.
		''' </summary>
		Public Const Id As String = "LabourTemplateRoleId"

		Public Const LabourTemplateRoleId As String = "LabourTemplateRoleId"
		Public Const LabourTemplateId As String = "LabourTemplateId"
		Public Const LabourRoleId As String = "LabourRoleId"
		Public Const LabourUnits As String = "LabourUnits"
		Public Const DefaultRate As String = "DefaultRate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


		Public Const OpenRecordSelect As String =
"SELECT  LabourTemplateRoleId, LabourTemplateId, LabourRoleId, LabourUnits, DefaultRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplateRole]"

		''' <summary>
		''' The order follows the SELECT column order. InitDataRow and GetFieldNames use this list,
		''' so a new column also needs adding here, in the SELECT strings and in mDataTableInit.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"LabourTemplateRoleId", "LabourTemplateId", "LabourRoleId", "LabourUnits", "DefaultRate", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
		End Function

	End Class

End Class
