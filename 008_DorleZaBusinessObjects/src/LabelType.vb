' Maps one row of [dbo].[LabelType] onto a business object. Its column properties all read and
' write a single DataRow, mDataRow. The class also supplies the SQL, parameters, validation and
' lists that the base class needs to open, save, delete and query that table. Saves, deletes,
' delete checks, table lists, named fetches and generic operations first look at the client type:
' the two Rad types go to DalvaVanProvider, and every other client type runs local SQL through
' base helpers. Saves use OldId and ConcurTimeStamp for optimistic concurrency, so an UPDATE must
' match both or the save reports ConcurrentUpdate. The nested FilterArguments turns typed
' properties into column conditions, and open, exists, count, list and delete calls all share it;
' FieldNames holds the column names those filters and the field list use. A record must be opened,
' created with AddNew or filled through RecordData before its column properties are read.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel

Imports System.Runtime.Serialization
Imports DorleZa.Interfaces


''' <summary>
''' Business object for one LabelType row held in mDataRow. RadClient and RadMXCClient go
''' through DalvaVanProvider. Every other client type runs SQL directly against
''' [dbo].[LabelType].
''' </summary>
<DataContract()>
Public Class LabelType
	Inherits BaseBusinessClass
	Implements IFileImportObjectValidator

#Region "Constants"
	Public Const DISPLAY_FIELDNAME As String = "LabelTypeDescription"
	''' <summary>
	''' NewCommon copies this into ClassNameAsWords, so it appears in messages such as the
	''' delete-parameter error.
	''' </summary>
	Public Const ClassNameToText As String = "Label Type"
	''' <summary>
	''' Bracketed table name returned by TableName and given as the table in every FilterArguments
	''' condition.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[LabelType]"

   Public SkipDbUniquesness As Boolean

#		End Region

#Region "Private Enumerations and Variables"
   ''' <summary>
   ''' Error text that ValidateRecordUsingDatabase adds under ConcurTimeStamp when
   ''' IsTimeStampCurrent finds the stored row no longer has the timestamp held here.
   ''' </summary>
   Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Default select for ListAsDataTable. The alias gives the description column a readable
	''' header, while LabelTypeID keeps its column name for binding.
	''' </summary>
	Const LIST_SQL As String = "SELECT LabelTypeID, LabelTypeDescription As [Label Type Description] FROM [dbo].[LabelType]"
	''' <summary>
	''' Appended after the WHERE clause, so ListAsDataTable rows come back sorted by description.
	''' </summary>
	Const LIST_SQL_ORDER_BY As String = " ORDER BY LabelTypeDescription"

#		End Region

	''' <summary>
	''' Lets base-class code build a filter of the nested FilterArguments type, so that filter
	''' carries the LabelType column names and the default deleted-date parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New LabelType.FilterArguments()
	End Function

#Region "GetPropertysFieldName Implementation"

	''' <summary>
	''' Maps a member, by its name, to the column a filter expression should use. ID maps to
	''' LabelTypeID; every other listed name maps to a column of the same spelling, for example
	''' PerPageY to PerPageY. Unlisted names throw NotSupportedException, and that includes the
	''' related-object properties FixedLabelTemplate and LabelTypeFormat. A new column property
	''' therefore needs a Case here before filters can use it.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

		Select Case m.Name
			Case "ID"
				GetPropertysFieldName = "LabelTypeID"
			Case LabelType.DISPLAY_FIELDNAME
				GetPropertysFieldName = LabelType.DISPLAY_FIELDNAME
			Case "DeletedDate"
				GetPropertysFieldName = "DeletedDate"
			Case "CreatedDateTime"
				GetPropertysFieldName = "CreatedDateTime"
			Case "ConcurTimeStamp"
				GetPropertysFieldName = "ConcurTimeStamp"
			Case "LayoutDefinition"
				GetPropertysFieldName = "LayoutDefinition"
			Case "LabelTypeColour"
				GetPropertysFieldName = "LabelTypeColour"
			Case "PrePrinted"
				GetPropertysFieldName = "PrePrinted"
			Case "PerPageX"
				GetPropertysFieldName = "PerPageX"
			Case "PerPageY"
				GetPropertysFieldName = "PerPageY"
			Case "FixedLabel"
				GetPropertysFieldName = "FixedLabel"
			Case "FixedLabelTemplateId"
				GetPropertysFieldName = "FixedLabelTemplateId"
			Case "LabelTypeFormatId"
				GetPropertysFieldName = "LabelTypeFormatId"
			Case "RequiresAdditionalFields"
				GetPropertysFieldName = "RequiresAdditionalFields"

			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name _
					& "' in filter expressions is not supported.")
		End Select

	End Function

#		End Region

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

#		Region "Key Field Property"


#		Region "Overrides for ToString"

	''' <summary>
	''' Returns UniqueDescription, which works out to the description alone, so bound lists and
	''' debug views show the label type's description.
	''' </summary>
	Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

#		End Region

#		Region "UniqueDescription Implementation"

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder starts empty, so the separator test adds nothing and the result equals
			' LabelTypeDescription. For example, "A4 Sheet" gives "A4 Sheet", and an empty
			' description gives an empty string.
			Dim sb As New System.Text.StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(LabelTypeDescription)
			Return sb.ToString()
		End Get
	End Property

#		End Region

#		Region "FindMember Implementation"

	Public Overrides ReadOnly Property FindMember() As String
		Get
			' Searches use the description column, the same column DisplayMember returns.
			Return LabelType.DISPLAY_FIELDNAME
		End Get
	End Property

#		End Region

#		Region "PrimaryKeyFieldName Implementation"

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			' Identity column of the table. ValueMember returns the same name, so list controls
			' bind their values to the key.
			Return "LabelTypeID"
		End Get
	End Property

#		End Region
#		Region "ValueMember Implementation"

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "LabelTypeID"
		End Get
	End Property

#		End Region
#		Region "DisplayMember Implementation"

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return LabelType.DISPLAY_FIELDNAME
		End Get
	End Property

#		End Region

#		Region "TableName Implementation"

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return LabelType.TABLE_NAME
		End Get
	End Property
#		End Region

#		Region "ObjectHasBeenUpdated Implementation"

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
		End Get
	End Property

#		End Region

	''' <summary>
	''' Boxed key of the row. A DBNull column reads as 0, the value OpenRecord and RecordData treat
	''' as no record. Writing Nothing or DBNull stores DBNull.
	''' </summary>
	<CLSCompliant(False)> _
	Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
		Get
			If IsDBNull(mDataRow("LabelTypeID")) Then Return 0
			ID = mDataRow("LabelTypeID")
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) = True Then
				mDataRow("LabelTypeID") = DBNull.Value
			Else
				mDataRow("LabelTypeID") = Value
			End If
		End Set
	End Property

	<DisplayName("Description"), _
		DataAnnotations.StringLength(50), _
		DataAnnotations.Required(ErrorMessage:="Description is required")> _
	Property LabelTypeDescription() As String
		Get
			' No DBNull test here. The value relies on the empty-string column default from
			' mDataTableInit or on a loaded row having a non-null description.
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As String)
			' Trim removes leading and trailing spaces before storage, so " Roll " is saved and
			' checked for duplicates as "Roll". VB's Trim also turns Nothing into an empty string,
			' which ValidateRecord then reports as missing.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<DisplayName("Deleted Date"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal Value As Date)
			' A Date cannot be null, so Nothing arrives as Date.MinValue and is swapped for
			' EmptyDateValue.
			If Value = Nothing Then
				Value = EmptyDateValue
			End If
			' RecordIsDeleted follows the stored date: any date other than EmptyDateValue marks
			' the record deleted. Writing EmptyDateValue or Nothing clears the flag, which is what
			' ReActivateRecord relies on.
			RecordIsDeleted = (Value <> EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Created Date Time"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' This column has no default in mDataTableInit, so a row that was neither made by
			' AddNew nor loaded holds DBNull, and that reads as Nothing (Date.MinValue).
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
			Return mDataRow("CreatedDateTime")
		End Get
	End Property

	<DisplayName("Concur Time Stamp"), _
		DataAnnotations.UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Row-version bytes. They are read back after each save and compared in the UPDATE's
			' WHERE clause. DBNull reads as Nothing, as on a new record before its first insert.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
			Return mDataRow("ConcurTimeStamp")
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	<DisplayName("Layout Definition"), _
		DataAnnotations.DataType(DataAnnotations.DataType.MultilineText), _
		DataAnnotations.Required(ErrorMessage:="Layout Definition is required")> _
	Property LayoutDefinition() As String
		Get
			Return mDataRow("LayoutDefinition")
		End Get
		Set(ByVal Value As String)
			' Trimmed like the description; Nothing becomes an empty string.
			mDataRow("LayoutDefinition") = Trim(Value)
		End Set
	End Property

	<DisplayName("Colour")> _
	Property LabelTypeColour() As Integer
		Get
			' The integer and boolean getters in this class do not test for DBNull. A loaded row
			' with a null in one of these columns would make the conversion from the field value
			' throw.
			Return mDataRow("LabelTypeColour")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("LabelTypeColour") = Value
		End Set
	End Property

	<DisplayName("Pre Printed"), _
		DataAnnotations.UIHint("CheckBox")> _
	Property PrePrinted() As Boolean
		Get
			Return mDataRow("PrePrinted")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("PrePrinted") = Value
		End Set
	End Property

	<DisplayName("Per Page X")> _
   Property PerPageX() As Integer
		Get
			Return mDataRow("PerPageX")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("PerPageX") = Value
		End Set
	End Property

	<DisplayName("Per Page Y")> _
   Property PerPageY() As Integer
		Get
			Return mDataRow("PerPageY")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("PerPageY") = Value
		End Set
	End Property

	<DisplayName("Fixed Label"), _
					DataAnnotations.UIHint("CheckBox")> _
				Property FixedLabel() As Boolean
		Get
			Return mDataRow("FixedLabel")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("FixedLabel") = Value
		End Set
	End Property

	<DisplayName("Fixed Label Template"), _
		DataAnnotations.UIHint("DDLFixedLabelTemplates"), _
		DataAnnotations.Required(ErrorMessage:="Fixed Label Template is required"), RadListFilter(True)> _
	Public Property FixedLabelTemplateId() As Integer
		Get
			' AddNew stores -1 here for no template chosen. ValidateRecord rejects only 0, so -1
			' passes validation, and FixedLabelTemplate answers -1 with a blank new record.
			Return mDataRow("FixedLabelTemplateId")
		End Get
		Set(value As Integer)
			mDataRow("FixedLabelTemplateId") = value
		End Set
	End Property

	''' <summary>
	''' Cache behind FixedLabelTemplate. It is created on the first read and reused while its ID
	''' matches FixedLabelTemplateId.
	''' </summary>
	Private mFixedLabelTemplate As FixedLabelTemplate
	Public ReadOnly Property FixedLabelTemplate As FixedLabelTemplate
		Get
			' On the first read the object is built on this object's system arguments and
			' transaction and put into add-new mode.
			If mFixedLabelTemplate Is Nothing Then
				mFixedLabelTemplate = New FixedLabelTemplate(mSysArgs, mDbTransaction)
				mFixedLabelTemplate.AddNew()
			End If

			With mFixedLabelTemplate
				' The cache reloads only when its ID differs from the current id. Example: cached
				' ID 3 and FixedLabelTemplateId changed to 5 opens record 5, while -1 gives a
				' blank new record without a lookup.
				If CInt(.ID) <> Me.FixedLabelTemplateId Then
					If Me.FixedLabelTemplateId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(Me.FixedLabelTemplateId)
						If mr.Result <> IMethodResult.MethodResultStatus.OK Then
							' The cache is cleared before throwing, so the next read starts over
							' with a fresh object rather than one left half-opened.
							mFixedLabelTemplate = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With

			Return mFixedLabelTemplate

		End Get
	End Property

	<DisplayName("Format"), _
		DataAnnotations.UIHint("DDLLabelTypeFormats"), _
		DataAnnotations.Required(ErrorMessage:="Format is required"), RadListFilter(True)> _
	Public Property LabelTypeFormatId() As Integer
		Get
			' Like FixedLabelTemplateId, a value of 0 fails ValidateRecord. AddNew starts this at
			' 1, unlike the column default of 0.
			Return mDataRow("LabelTypeFormatId")
		End Get
		Set(value As Integer)
			mDataRow("LabelTypeFormatId") = value
		End Set
	End Property

	''' <summary>
	''' Cache behind LabelTypeFormat. It follows the same rules as the template cache: lazy
	''' creation, reload when the id changes, a blank record for -1, and the cache cleared plus an
	''' exception when an open fails.
	''' </summary>
	Private mLabelTypeFormat As LabelTypeFormat
	Public ReadOnly Property LabelTypeFormat As LabelTypeFormat
		Get
			If mLabelTypeFormat Is Nothing Then
				mLabelTypeFormat = New LabelTypeFormat(mSysArgs, mDbTransaction)
				mLabelTypeFormat.AddNew()
			End If

			With mLabelTypeFormat
				If CInt(.ID) <> Me.LabelTypeFormatId Then
					If Me.LabelTypeFormatId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(Me.LabelTypeFormatId)
						If mr.Result <> IMethodResult.MethodResultStatus.OK Then
							mLabelTypeFormat = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With

			Return mLabelTypeFormat

		End Get
	End Property

   <DisplayName("Requires Additional Fields"),
           DataAnnotations.UIHint("CheckBox")>
   Property RequiresAdditionalFields() As Boolean
     Get
       Return mDataRow("RequiresAdditionalFields")
     End Get
     Set(ByVal Value As Boolean)
       mDataRow("RequiresAdditionalFields") = Value
     End Set
   End Property

#		End Region
#		Region "Methods"

   ''' <summary>
   ''' Create a New empty Label Type Datarow
   ''' </summary>
   ''' <remarks></remarks>
   Overrides Sub AddNew()
     ' mbIsNew makes the next SaveRecord build an INSERT and read back ReturnId. OldId 0 records
     ' that no stored row exists yet.
     mbIsNew = True
     OldId = 0
     RecordIsDeleted = False
     ' CreateDataRow supplies a row filled with the column defaults from mDataTableInit; the lines
     ' below override some of them.
     mDataRow = CreateDataRow()
     ' Stamped locally with DateTime.Now. The INSERT column list leaves CreatedDateTime out, so
     ' this value is never written to the table by this class.
     mDataRow("CreatedDateTime") = DateTime.Now()
     mDataRow("DeletedDate") = EmptyDateValue
     ' -1 means no template chosen. The format is set to 1 instead of the column default 0,
     ' because ValidateRecord would reject 0.
     FixedLabelTemplateId = -1
     LabelTypeFormatId = 1
   End Sub

#		Region "Clone Implementation"

   ''' <summary>
   ''' Turns the loaded record into an unsaved copy. The values stay, the key and OldId become 0,
   ''' and mbIsNew makes the next save an INSERT. Example: clone record 14 and save it without
   ''' changing the description. The duplicate check then filters Id &lt;&gt; 0, which finds record
   ''' 14, so the save reports an existing description.
   ''' </summary>
   Overrides Sub Clone()
     mbIsNew = True
     OldId = 0
     mDataRow("LabelTypeID") = 0
   End Sub

#		End Region
#		End Region

#Region "RecordExists Implementation"

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull answers False without a query. Any other value becomes an Id equality filter,
		' converted to Integer by the Id property, and the filter overload asks the base class.
		If IsDBNull(value) = True Then Return False
		Dim myArgs As New FilterArguments
     With myArgs
       .ClearFilterParameters()
       .Id("=") = value
     End With

     Return Me.RecordExists(myArgs)

   End Function

#		End Region

   ''' <summary>
   ''' Builds a blank row from a throwaway LabelType's own table. The base InitDataRow then receives
   ''' the target row, a row with this class's columns and defaults, and the FieldNames list.
   ''' </summary>
   Public Overrides Sub InitDataRow(ByRef dataRow As Global.System.Data.DataRow)
     Dim dr As DataRow
     Dim myLabelType As New LabelType(mSysArgs, mDbTransaction)

     dr = myLabelType.mDataTable.NewRow

     MyBase.InitDataRow(dataRow, dr, FieldNames.ToArray())
   End Sub

#Region "GetIdByCode Implementation"

	Public Function GetIdByCode(ByVal value As String) As Integer
		' Delegates to the base lookup with Integer as the key type; how a code is matched is
		' decided there.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
#		End Region

#Region "GetFieldNames Implementation"

	Public Overrides Function GetFieldNames() As String()
		' The same fourteen column names as FieldNames.ToArray, in table column order.
		Return FieldNames.ToArray
	End Function

#		End Region

#Region "OpenRecord Implementation"

   Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

     ' CInt turns Nothing into 0, so both 0 and Nothing return InvalidOpenParameter without a
     ' query. A DBNull value makes CInt throw instead.
     If CInt(value) = 0 Then
       Return New MethodResult(IMethodResult.MethodResultStatus.InvalidOpenParameter, "Unable to open record where Id has not been specified.")
     End If

     ' Filters on Id only, plus the deleted-date parameter that the FilterArguments constructor
     ' adds; the query itself is run by the base open.
     Dim myFilterArgs As New FilterArguments
     With myFilterArgs
       .ClearFilterParameters()
       .Id("=") = value
     End With

     Return Me.OpenRecordByFilterArguments(myFilterArgs)

   End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
     Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function
#		End Region


   ''' <summary>
   ''' Opens by exact description. ValidateRecordForImport uses this path to resolve an imported
   ''' code to a record.
   ''' </summary>
   Public Function OpenRecordByLabelTypeDescription(labelTypeDescription As String) As IMethodResult
     Dim filterArgs As New FilterArguments
     With filterArgs
       .ClearFilterParameters()
       .LabelTypeDescription("=") = labelTypeDescription
     End With

     Return Me.OpenRecordByFilterArguments(filterArgs)
   End Function

   Public Function RecordExistsForLabelTypeDescription(labelTypeDescription As String) As Boolean
     ' Uses the same exact-description filter as OpenRecordByLabelTypeDescription but only asks
     ' whether a match exists.
     Dim filterArgs As New FilterArguments
     With filterArgs
       .ClearFilterParameters()
       .LabelTypeDescription("=") = labelTypeDescription
     End With

     Return Me.RecordExists(filterArgs)

   End Function

#Region "SaveRecord Implementation"
   Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim mr As IMethodResult = New MethodResult
		Dim eSoftAction As IObjectEvents.zalbeRexAction

		' The insert-or-update choice is made from mbIsNew before the client-type branch, so the
		' broadcast on either path reports the action that was requested.
		If mbIsNew Then
			eSoftAction = IObjectEvents.zalbeRexAction.insert
		Else
			eSoftAction = IObjectEvents.zalbeRexAction.update
		End If

		' RadClient and RadMXCClient hand the whole save to DalvaVanProvider. On that path no
		' local validation, audit, OldId update or mbIsNew reset happens here.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadMXCClient

				Dim result As New MethodResult
				' The provider saves the whole object and is given result.ErrorMessage for its
				' message. A False answer becomes SystemError.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(eSoftAction, Me.ID)
					End If

					result.Result = IMethodResult.MethodResultStatus.OK

				Else
					result.Result = IMethodResult.MethodResultStatus.SystemError
				End If

				Return result

			Case Else

				'reset these flags.  They may have been set if we did not open the record to the most recent version.
				Me.ReOpenRequired = False

				' Field checks run first and the database checks append to the same list, so one
				' rejected save can report a blank description and a stale timestamp together.
				Dim aErrors As List(Of IValidateRecordResult)
				aErrors = Me.ValidateRecord()

				Me.ValidateRecordUsingDatabase(aErrors)

				If aErrors.Count > 0 Then
					Return New MethodResult(aErrors)
				End If

				' When nothing has changed there is no database call. The result is OK, and OldId,
				' mbIsNew and the timestamp stay as they were.
				If Me.HasChanges = False Then
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				End If

				Try

					'Create the command.
					Dim cmdSave As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

					'Run the query
					Dim affectedRows As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSave)

					' The WHERE clause matches both WhereId and ConcurTimeStamp, so zero rows
					' means the row was changed or removed since it was read. ReOpenRequired tells
					' callers to reload before trying again.
					If affectedRows = 0 Then
						'no record was updated which means that the timestamp has changed
						Me.ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentUpdate)
					End If

					If mbIsNew Then 'need the new ID
						' The SCOPE_IDENTITY value from the INSERT batch comes back through the
						' ReturnId output parameter. For updates ReturnId only echoes WhereId and
						' is not read.
						mDataRow("LabelTypeID") = CInt(mDb.GetParameterValue(cmdSave, "ReturnId"))
					End If

					' The test is on the length of a fixed string, so it always passes and the new
					' timestamp is copied after both inserts and updates. Without this copy the
					' next update would send the old timestamp and match no row.
					If "ConcurTimeStamp".Length > 0 Then 'timestamp returned
						mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdSave, "ConcurTimeStamp")
					End If

					' The audit runs before AcceptChanges, while the row still holds both its
					' original and its current versions.
					Me.SaveRecordAudit(eSoftAction)

					' AcceptChanges makes the current values the row's original values, and the
					' row state becomes Unchanged.
					Me.mDataRow.AcceptChanges()

					If broadCastEvents Then
						Me.Broadcast(eSoftAction, Me.ID)
					End If

					'Set OldId = ID for next save
					Me.OldId = Me.ID

					'No longer in new mode
					mbIsNew = False

					' mbIsNew and OldId change only after every earlier step has succeeded. A
					' failure caught below therefore leaves them at their pre-save values.
					mr.Result = IMethodResult.MethodResultStatus.OK

				Catch ex As Exception
					' Any exception in the save, including SQL errors, becomes a failed
					' MethodResult built from the message and the exception.
					mr = New MethodResult("Error Saving Label Type", ex)
				End Try

				Return mr

		End Select

	End Function
#		End Region

#Region "SaveCheckedListData Implementation"

   Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object,
                                                 unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		' Always throws SystemException, whatever arguments are passed.
		Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName())

	End Function

#		End Region

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges

		End Get
	End Property

   ''' <summary>
   ''' The SQL (INSERT or UPDATE) is chosen from mbIsNew, but the timestamp parameter's direction is
   ''' chosen from bIsInsert. SaveRecord passes mbIsNew for both, and any other caller has to keep
   ''' them equal so the parameter suits the SQL.
   ''' </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
     Dim cmdSave As DbCommand

     If mbIsNew Then
       cmdSave = CreateInsertDbCommand(myDb)
     Else
       cmdSave = CreateUpdateDbCommand(myDb)
     End If

     SaveRecordDbCommandCreateAddParameters(myDb, cmdSave, bIsInsert)

     Return cmdSave

   End Function

#Region "CreateInsertDbCommand"

   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
     Dim strSQL As New StringBuilder

     ' Inserts every column except LabelTypeID, CreatedDateTime and ConcurTimeStamp. The same
     ' batch then reads the new identity and its ConcurTimeStamp into the output parameters that
     ' SaveRecordDbCommandCreateAddParameters adds.
     strSQL.Append("INSERT INTO [dbo].[LabelType](")
     strSQL.Append(DISPLAY_FIELDNAME)
     strSQL.Append(", DeletedDate")
     strSQL.Append(", LayoutDefinition")
     strSQL.Append(", LabelTypeColour")
     strSQL.Append(", PrePrinted")
     strSQL.Append(", PerPageX")
     strSQL.Append(", PerPageY")
     strSQL.Append(", FixedLabel")
     strSQL.Append(", FixedLabelTemplateId")
     strSQL.Append(", LabelTypeFormatId")
     strSQL.Append(", RequiresAdditionalFields")
     strSQL.Append(") VALUES(")
     strSQL.Append(" @LabelTypeDescription")
     strSQL.Append(", @DeletedDate")
     strSQL.Append(", @LayoutDefinition")
     strSQL.Append(", @LabelTypeColour")
     strSQL.Append(", @PrePrinted")
     strSQL.Append(", @PerPageX")
     strSQL.Append(", @PerPageY")
     strSQL.Append(", @FixedLabel")
     strSQL.Append(", @FixedLabelTemplateId")
     strSQL.Append(", @LabelTypeFormatId")
     strSQL.Append(", @RequiresAdditionalFields")
     ' SCOPE_IDENTITY returns the identity created in this batch's scope, so inserts made
     ' elsewhere at the same moment do not change the id read back.
     strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelType] WHERE LabelTypeID= SCOPE_IDENTITY()")

     'Get Sql command wrapper
     Return myDb.GetSqlStringCommand(strSQL.ToString)

   End Function

#End Region

   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
     Dim strSQL As New StringBuilder

     'Set Update Command
     strSQL.Append("UPDATE [dbo].[LabelType] SET ")

     ' The SET list comes from the base SaveRecordUpdateSQLGet. Its parameter names have to match
     ' the parameters added in SaveRecordDbCommandCreateAddParameters.
     strSQL.Append(SaveRecordUpdateSQLGet())

     ' Matching both key and timestamp is the optimistic concurrency test. A row edited elsewhere
     ' carries a new timestamp, so no row is updated and SaveRecord reports ConcurrentUpdate.
     strSQL.Append(" WHERE LabelTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
     strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelType] WHERE LabelTypeID=@WhereId")

     'get sql command wrapper
     Dim returnCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
     ' WhereId is OldId rather than ID, so the update targets the row as it was opened. For
     ' example, a row opened as 22 whose LabelTypeID was later set to 30 is still looked up as row
     ' 22.
     myDb.AddInParameter(returnCommand, "WhereId", DbType.Int32, OldId)

     Return returnCommand

	End Function

   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
     ' Each input parameter is named after its column, matching the @ names in the insert SQL. The
     ' description goes in under DISPLAY_FIELDNAME.
     myDb.AddInParameter(myDbCommand, LabelType.DISPLAY_FIELDNAME, DbType.String, LabelTypeDescription)
     myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
     myDb.AddInParameter(myDbCommand, "LayoutDefinition", DbType.String, LayoutDefinition)
     myDb.AddInParameter(myDbCommand, "LabelTypeColour", DbType.Int32, LabelTypeColour)
     myDb.AddInParameter(myDbCommand, "PrePrinted", DbType.Boolean, PrePrinted)
     myDb.AddInParameter(myDbCommand, "PerPageX", DbType.Int32, PerPageX)
     myDb.AddInParameter(myDbCommand, "PerPageY", DbType.Int32, PerPageY)
     myDb.AddInParameter(myDbCommand, "FixedLabel", DbType.Boolean, FixedLabel)
     myDb.AddInParameter(myDbCommand, "FixedLabelTemplateId", DbType.Int32, FixedLabelTemplateId)
     myDb.AddInParameter(myDbCommand, "LabelTypeFormatId", DbType.Int32, LabelTypeFormatId)
     myDb.AddInParameter(myDbCommand, "RequiresAdditionalFields", DbType.Boolean, RequiresAdditionalFields)

     ' The timestamp parameter is added directly on the SqlCommand as 14-byte binary. A command
     ' from another provider would make this cast throw.
     Dim prmTimeStamp As Global.System.Data.SqlClient.SqlParameter = CType(myDbCommand, Global.System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

     ' On insert there is no timestamp to send, so the parameter is output only. On update the
     ' current bytes go in for the WHERE test and the fresh value comes back out.
     If bIsInsert Then
       prmTimeStamp.Direction = ParameterDirection.Output
     Else
       prmTimeStamp.Direction = ParameterDirection.InputOutput
       prmTimeStamp.Value = ConcurTimeStamp
     End If

     ' ReturnId is an output parameter on both paths: SCOPE_IDENTITY for inserts, and WhereId
     ' echoed back for updates.
     myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

   End Sub

	''' <summary>
	''' Checks only values held in the row, with 0 as the missing value for both ids; the -1 that
	''' AddNew gives the template passes. Example: description "", template -1 and format 0 give two
	''' errors, one for the description and one for the format.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim aErrors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(LabelTypeDescription) Then
       aErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
     End If
     If Me.FixedLabelTemplateId = 0 Then
       aErrors.Add(New ValidateRecordResult("FixedLabelTemplateId", "Fixed Label Template must be specified."))
     End If
     If Me.LabelTypeFormatId = 0 Then
       aErrors.Add(New ValidateRecordResult("LabelTypeFormatId", "Format must be specified."))
     End If

     Return aErrors

	End Function

   ''' <summary>
   ''' Adds the checks that need the database. Example: saving ID 7 as "A4" while ID 3 is already
   ''' "A4" adds the duplicate error. A new record has ID 0, so every row with that description
   ''' counts. The deleted-date parameter from the FilterArguments constructor also applies to this
   ''' count.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
     Dim myFilterArgs As New FilterArguments
		With myFilterArgs
			.ClearFilterParameters()
       .LabelTypeDescription("=") = Me.LabelTypeDescription
       .Id("<>") = Me.ID
		End With

     If RecordCount(myFilterArgs) > 0 Then
       errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
     End If

     ' A stale timestamp is reported here as a validation error, not as the ConcurrentUpdate
     ' status that a zero-row update gives.
     If IsTimeStampCurrent() = False Then
       errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
     End If

   End Sub

   ''' <summary>
   ''' The early return tests the length of a fixed literal, so it never fires and the check always
   ''' runs. The base IsTimeStampCurrent receives a filter on OldId and the timestamp held here, so
   ''' it looks for the opened row still carrying the same bytes.
   ''' </summary>
   Public Overrides Function IsTimeStampCurrent() As Boolean
		'If no ConcurTimestamp is defined then objects always have a current timestamp.
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim myFilterArgs As New FilterArguments
		With myFilterArgs
			.ClearFilterParameters()
			.Id("=") = Me.OldId
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With

     Return MyBase.IsTimeStampCurrent(myFilterArgs)

   End Function

#Region "DeleteRecord Implementation"

   ''' <summary>
   ''' value.Equals(0) compares type as well as value, so only an Integer 0 is caught at the top. On
   ''' the local path a string "0" goes on to OpenRecord, which returns InvalidOpenParameter.
   ''' </summary>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

     'Test to see if primary key has been specified.

     If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidDeleteParameter, "Unable to delete " & Me.ClassNameAsWords & " record where LabelTypeID has not been specified.")

     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadMXCClient

         Dim result As New MethodResult
         ' The Rad client types hand the delete, the ignoreWarnings flag and EnforceDelete to
         ' DalvaVanProvider. The broadcast uses the value passed in because no record is opened on
         ' this path.
         If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) = True Then
           If broadCastEvents = True Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
           result.Result = IMethodResult.MethodResultStatus.OK
         Else
           result.Result = IMethodResult.MethodResultStatus.SystemError
         End If
         Return result

       Case Else

         Dim mr As IMethodResult
         Dim myFilterArgs As FilterArguments

         Try

           ' Opening first loads DeletedDate for the next test and turns a bad or unknown id into
           ' an early failed result.
           mr = OpenRecord(value)

           ' A record whose DeletedDate is already before the server's current date counts as
           ' deleted. Unless EnforceDelete is set, the call returns OK without touching the table.
           ' Example: a record deleted yesterday, not enforced, returns OK with no audit and no
           ' broadcast.
           If mr.Result = IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Me.EnforceDelete = False) Then
             Return New MethodResult(IMethodResult.MethodResultStatus.OK)
           End If

           If mr.Result <> IMethodResult.MethodResultStatus.OK Then
             Return mr
           End If

           'Prevent further processing if children can block the deletion of this record
           mr = DeleteRecordOK(value, True)
           If mr.Result <> IMethodResult.MethodResultStatus.OK Then
             Return mr
           End If

           'Delete Children.
					mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
           If mr.Result <> IMethodResult.MethodResultStatus.OK Then
             Return mr
           End If

           ' The delete filter holds the Id condition and the constructor's deleted-date
           ' parameter. The SQL that CreateDeleteDbCommand builds comes from the base class.
           myFilterArgs = New FilterArguments
           With myFilterArgs
             .ClearFilterParameters()
             .Id("=") = value
           End With

           Using cmdDelete As DbCommand = CreateDeleteDbCommand(myFilterArgs)
             ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDelete)
           End Using

           ' The in-memory flag is set after the command runs; the row count from ExecuteNonQuery
           ' is not used.
           Me.RecordIsDeleted = True

           Me.DeleteRecordAudit()

           If broadCastEvents = True Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)

           Return New MethodResult(IMethodResult.MethodResultStatus.OK)

         Catch ex As Exception

           ' SQL Server error 547 is a constraint conflict, such as another table still referring
           ' to this label type. It is turned into the foreign-key message from CoreApplication
           ' instead of the raw text.
           If TypeOf ex Is Global.System.Data.SqlClient.SqlException Then
             If CType(ex, Global.System.Data.SqlClient.SqlException).Number = 547 Then
               Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
             End If
           End If
           Return New MethodResult("Error Deleting 'Label Type' Record: " & ex.Message, ex)

         End Try

     End Select

   End Function

#End Region

   ''' <summary>
   ''' Decides whether a delete may go ahead. The Rad client types ask DalvaVanProvider, which may
   ''' fill ErrorMessage and WarningMessage; other client types run no query of their own.
   ''' </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

     ' This starting status is what gets returned on the local path when an error or warning
     ' message is present.
     Dim mr As New MethodResult(IMethodResult.MethodResultStatus.InvalidDeleteParameter)

     'We do not check to see if the supplied value is a legal value
     'The Database is expected to return either an Ok or Inuse result

     Select Case mSysArgs.ClientType

       Case ISystemArguments.ClientTypeIndex.RadClient,
            ISystemArguments.ClientTypeIndex.RadMXCClient

         If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) = True Then
           mr.Result = IMethodResult.MethodResultStatus.OK
         Else
           mr.Result = IMethodResult.MethodResultStatus.InvalidDeleteParameter
         End If

         Return mr

       Case Else

         Dim strClassNameAsWords As String = Me.ClassNameAsWords

         ' Nothing on this path writes ErrorMessage or WarningMessage, so the outcome depends on
         ' what the MethodResult constructor left in them; with both empty the result is OK. If
         ' ignoreWarnings is True, OK is returned after the error test and before the warning
         ' test.
         If Len(mr.ErrorMessage) > 0 Then
           Return mr
         End If

         If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

         If Len(mr.WarningMessage) > 0 Then
           Return mr
         End If

         mr.Result = IMethodResult.MethodResultStatus.OK

         Return mr

     End Select


   End Function

#Region "DeleteRecordByIdList Implementation"

   Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
     ' Hands the ids to the base overload together with a new LabelType built on these system
     ' arguments but not on this object's transaction.
     Return DeleteRecordsByIds(New LabelType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

#End Region

   Public Overrides Function DeleteAllRecords() As IMethodResult
     Dim myFilterArgs As New FilterArguments

     ' Goes through the base filter delete with a filter that holds only the constructor's
     ' deleted-date parameter, with no broadcasts and warnings not ignored.
     Return Me.DeleteRecordsByFilterArguments(myFilterArgs, False, False)

   End Function

   ''' <summary>
   ''' No child records are deleted here. The method returns OK, so DeleteRecord goes on to its own
   ''' delete command.
   ''' </summary>
   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

     Try


       Return New MethodResult(IMethodResult.MethodResultStatus.OK)

     Catch ex As Exception
       Return New MethodResult("Error deleting child records for Label Type", ex)

     End Try

   End Function

   Private Function GetDeleteFilterArguments() As FilterArguments
     Dim reply As New FilterArguments

     If EnforceDelete Then
       reply.ClearFilterParameters()
     End If

     Return (reply)
   End Function

#Region "DeleteRecordByIdList Implementation"

   Public Function DeleteRecordsByFixedLabelTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

     Dim myFilterArgs As New FilterArguments()
		' Equality filter on the template id alongside the default deleted-date parameter; the
		' base filter delete does the rest.
		myFilterArgs.FixedLabelTemplateId("=") = value

     DeleteRecordsByFixedLabelTemplateId = Me.DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)

   End Function

   Public Function DeleteRecordsByLabelTypeFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

     Dim myFilterArgs As New FilterArguments()
		' Same as the template-id delete above, keyed on the format id instead.
		myFilterArgs.LabelTypeFormatId("=") = value

     DeleteRecordsByLabelTypeFormatId = Me.DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)

   End Function

#End Region
   Overloads Overrides Sub ReActivateRecord(ByVal value As Object)
     ' The length test is on a fixed non-empty string, so the method never exits here.
     If "DeletedDate".Length = 0 Then Exit Sub

     ' The reactivation runs on a separate LabelType, so this object's own mDataRow is not
     ' changed.
     Dim myLabelType As New LabelType(mSysArgs, mDbTransaction)

     Dim mr As IMethodResult = myLabelType.OpenRecord(value)

     If mr.Result <> IMethodResult.MethodResultStatus.OK Then
       Throw New ApplicationException(mr.ErrorMessage)
     End If

     ' Read before the date is cleared, because DeletedDate becomes EmptyDateValue on the next
     ' line. The cut-off is one minute earlier: a record deleted at 10:30 passes 10:29 to
     ' ReActivateChildRecords.
     Dim deletedDate As DateTime = myLabelType.DeletedDate.AddMinutes(-1)
     myLabelType.DeletedDate = EmptyDateValue

     ' Goes through the normal save, so the duplicate-description and timestamp checks apply. Any
     ' failure to open or save throws ApplicationException carrying the result's message.
     mr = myLabelType.SaveRecord()

     If mr.Result <> IMethodResult.MethodResultStatus.OK Then
       Throw New ApplicationException(mr.ErrorMessage)
     End If

     ReActivateChildRecords(value, deletedDate)

   End Sub

   ''' <summary>
   ''' Empty for label types, so reactivation stops once the record itself is saved.
   ''' </summary>
   Overloads Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


   End Sub

#		Region "ListAs... Implementation"

#		Region "LabelTypes"

   Function LabelTypes() As IQueryable(Of LabelType)
     ' Returns all label types that pass the default deleted-date parameter, as objects;
     ' GetNextDescription queries this list.
     Return LabelTypes(New FilterArguments)
   End Function

     ''' <summary>
     ''' Lists LabelType records using supplied filter arguments.
     ''' Note that the filterArgs parameter may be nothing.
     ''' </summary>
   Private Function LabelTypes(filterArgs As IFilterArguments) As IQueryable(Of LabelType)

     'Create a listcollection of LabelType
     Dim objectList As New List(Of LabelType)

     'Create empty business object
		Dim myLabelType As LabelType
		Dim dt As DataTable

     ' Selects the same fourteen columns as GetOpenRecordSelect, so OpenRecordByDataRow receives
     ' every column for each object.
     Dim sSQLSelect As String = "SELECT  LabelTypeID, LabelTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, " &
       "LayoutDefinition, LabelTypeColour, PrePrinted, PerPageX, PerPageY, FixedLabel, FixedLabelTemplateId, LabelTypeFormatId, " &
       "RequiresAdditionalFields " &
       "FROM [dbo].[LabelType]"

     ' No ORDER BY, so rows come back in whatever order the database returns them.
     Dim sSQLOrderBy As String = String.Empty

     Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLOrderBy)
       'Execute the command and get DataTable
       dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
     End Using

		'Iterate through datatable and create a business object for each row
		For Each dr As DataRow In dt.Rows
			' Each row gets its own LabelType, sharing this object's system arguments and
			' transaction.
			myLabelType = New LabelType(mSysArgs, mDbTransaction)
			myLabelType.OpenRecordByDataRow(dr)
			objectList.Add(myLabelType)
		Next 'record

     ' AsQueryable over an array means LINQ queries on the result run in memory against the loaded
     ' objects, not as SQL.
     Return objectList.ToArray.AsQueryable

   End Function

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim strSelectStatement As String
		Dim strOrderBy As String
		Dim strFrom As String
		Dim strWhere As String

		' The Rad client types return the provider's table and skip the SQL below.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadMXCClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		' filterArgs must not be Nothing here because OptionalStringArgument is read. Only the
		' empty string is supported; any other value throws.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				strSelectStatement = LabelType.LIST_SQL
				strOrderBy = LabelType.LIST_SQL_ORDER_BY
				strFrom = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The base class builds the WHERE clause from the filter's conditions, for example Id =
		' value or DeletedDate >= date.
		strWhere = CreateWhereFromArrayList(filterArgs)

		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSelectStatement, strWhere, strOrderBy, strFrom)
			Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim strSQL As String
		Dim strFromStatement As String
		Dim strOrderBy As String
		Dim strWhere As String

		' There is no DalvaVanProvider branch here, so every client type builds SQL. filterArgs
		' must not be Nothing, and its OptionalStringArgument must be empty.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				strFromStatement = ""
				strOrderBy = ""
				strSQL = "SELECT  [dbo].[LabelType].LabelTypeID As [ID], " _
						& "[dbo].[LabelType].LabelTypeDescription AS [Description], " _
						& "[dbo].[LabelType].DeletedDate AS [Deleted Date] " _
						& "FROM [dbo].[LabelType]"
				strOrderBy = " ORDER BY " _
						& ".[dbo].[LabelType].LabelTypeDescription ASC, " _
						& ".[dbo].[LabelType].DeletedDate ASC"

         ' strSQL as last assigned selects only ID and Description, while strOrderBy keeps the
         ' order built just above: description, then deleted date.
         strSQL = "SELECT  [dbo].[LabelType].LabelTypeID As [ID], " _
             & "[dbo].[LabelType].LabelTypeDescription AS [Description] " _
             & "FROM [dbo].[LabelType]"

       Case Else
         Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
     End Select

     strWhere = CreateWhereFromArrayList(filterArgs)

     Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strFromStatement)

   End Function

   ''' <summary>
   ''' Checks whether the row's description is unique within datTable, not within the database.
   ''' GetMappedFieldNames converts the field list before IsRecordUniqueInDataTable compares the
   ''' rows.
   ''' </summary>
   Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

     Dim mFields As String()

     ReDim mFields(0)
     mFields(0) = LabelType.DISPLAY_FIELDNAME

     mFields = GetMappedFieldNames(mFields)

     FetchListTestUnique = IsRecordUniqueInDataTable(datTable, row, mFields)

   End Function

   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
     ' An empty order string is passed on, leaving the sort to the base FetchList.
     Dim strOrderBy As String = String.Empty

     Return FetchList(filterArgs, strOrderBy)
   End Function

#Region "FetchList"
   ''' <summary>
   ''' Fetches a list of Label Types
   ''' </summary>
   ''' <returns></returns>
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
     ' Nothing is accepted here and replaced by a new FilterArguments carrying its default
     ' deleted-date parameter.
     If filterArgs Is Nothing Then
       filterArgs = New FilterArguments
     End If

     Dim strSelectSQL As String
     Dim strOrderBySQL As String
     Select Case filterArgs.OptionalStringArgument
       Case ""
         strSelectSQL = "SELECT [dbo].[LabelType].LabelTypeID AS [ID], [dbo].[LabelType].LabelTypeDescription AS [Description], " &
                        "[dbo].[LabelType].DeletedDate AS [Deleted Date], " &
                        "[dbo].[LabelType].ConcurTimeStamp AS [Concur Time Stamp], " &
                        "[dbo].[LabelType].LayoutDefinition AS [Layout Definition], " &
                        "[dbo].[LabelType].LabelTypeColour AS [Colour], [dbo].[LabelType].PrePrinted AS [Pre Printed], " &
                        "[dbo].[LabelType].PerPageX AS [Per Page X], [dbo].[LabelType].PerPageY AS [Per Page Y], " &
                        "[dbo].[LabelType].FixedLabel AS [Fixed Label], [dbo].[FixedLabelTemplate].FixedLabelTemplateId, [dbo].[FixedLabelTemplate].FixedLabelTemplateDescription AS [Fixed Label Template], " &
                        "[dbo].[LabelTypeFormat].LabelTypeFormatId, [dbo].[LabelTypeFormat].LabelTypeFormatDescription AS [Format], " &
                        "[dbo].[LabelType].RequiresAdditionalFields AS [Requires Additional Fields] " &
                        "FROM [dbo].[LabelType] " &
                        " INNER JOIN dbo.[FixedLabelTemplate] ON [dbo].[LabelType].[FixedLabelTemplateId] = dbo.[FixedLabelTemplate].[FixedLabelTemplateId]" &
                        " INNER JOIN dbo.[LabelTypeFormat] ON [dbo].[LabelType].[LabelTypeFormatId] = dbo.[LabelTypeFormat].[LabelTypeFormatId]"
         strOrderBySQL = ""

         ' This is the SELECT that reaches the base FetchList. The LEFT OUTER JOIN keeps label
         ' types whose template id, such as -1, has no template row, and returns NULL for the
         ' template columns. The INNER JOIN drops any row whose format id has no matching format
         ' row.
         strSelectSQL = "SELECT [dbo].[LabelType].LabelTypeID AS [ID], [dbo].[LabelType].LabelTypeDescription AS [Description], " &
                        "[dbo].[LabelType].DeletedDate AS [Deleted Date], " &
                        "[dbo].[LabelType].ConcurTimeStamp AS [Concur Time Stamp], " &
                        "[dbo].[LabelType].LabelTypeColour AS [Colour], " &
                        "[dbo].[LabelType].PerPageX AS [Per Page X], [dbo].[LabelType].PerPageY AS [Per Page Y], " &
                        "[dbo].[FixedLabelTemplate].FixedLabelTemplateId, [dbo].[FixedLabelTemplate].FixedLabelTemplateDescription AS [Fixed Label Template], " &
                        "[dbo].[LabelTypeFormat].LabelTypeFormatDescription AS [Format], " &
                        "[dbo].[LabelType].RequiresAdditionalFields AS [Requires Additional Fields] " &
                        "FROM [dbo].[LabelType] " &
                        " LEFT OUTER JOIN dbo.[FixedLabelTemplate] ON [dbo].[LabelType].[FixedLabelTemplateId] = dbo.[FixedLabelTemplate].[FixedLabelTemplateId]" &
                        " INNER JOIN dbo.[LabelTypeFormat] ON [dbo].[LabelType].[LabelTypeFormatId] = dbo.[LabelTypeFormat].[LabelTypeFormatId]"

       Case Else
         Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
     End Select

     Dim strWhereSQL As String = CreateWhereFromArrayList(filterArgs)

     Return MyBase.FetchList(filterArgs, strSelectSQL, strWhereSQL, orderBySql, strOrderBySQL)

   End Function

#End Region

   ''' <summary>
   ''' The Rad client types hand the named fetch to the provider. Every other client type throws,
   ''' because no fetch name is handled locally.
   ''' </summary>
   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadMXCClient
         Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
       Case Else

         Select Case fetchName
           Case Else
             Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
         End Select

     End Select

   End Function

	''' <summary>
	''' The Rad client types pass the call to the provider. For other client types every method name
	''' gets the unsupported message in errmsg and the call returns False.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadMXCClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName

					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
						Return False

				End Select
		End Select
	End Function

	''' <summary>
	''' Same split as the string overload, with the data passed as a DataSet.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.RadClient, ISystemArguments.ClientTypeIndex.RadMXCClient
         Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
       Case Else

         Select Case fetchName

           Case Else
             errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
             Return False

         End Select
     End Select

   End Function

#		End Region

#		Region "ListAsLabelTypes"

   Public Function ListAsLabelTypes() As List(Of LabelType)
     ' Passes Nothing rather than a new FilterArguments. Unlike LabelTypes(), no default
     ' deleted-date parameter reaches CreateCommand.
     Return ListAsLabelTypes(Nothing)
   End Function

     ''' <summary>
     ''' Lists LabelType records using supplied filter arguments.
     ''' Note that the filterArgs parameter may be nothing.
     ''' </summary>
   Private Function ListAsLabelTypes(filterArgs As IFilterArguments) As List(Of LabelType)

     'Create a listcollection of LabelType
     Dim objectList As New List(Of LabelType)

     'Create empty business object
		Dim myLabelType As LabelType
		Dim dt As DataTable

     Dim sSQLSelect As String = "SELECT  LabelTypeID, LabelTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, " &
         "LayoutDefinition, LabelTypeColour, PrePrinted, PerPageX, PerPageY, FixedLabel, FixedLabelTemplateId, LabelTypeFormatId, " &
         "RequiresAdditionalFields " &
         "FROM [dbo].[LabelType]"

		Dim sSQLOrderBy As String = String.Empty

     Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLOrderBy)
       'Execute the command and get DataTable
       dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
     End Using

		'Iterate through datatable and create a business object for each row
		For Each dr As DataRow In dt.Rows
			myLabelType = New LabelType(mSysArgs, mDbTransaction)
			myLabelType.OpenRecordByDataRow(dr)
			objectList.Add(myLabelType)
		Next 'record

     ' Returns the List itself, whereas LabelTypes wraps its results as an in-memory IQueryable.
     Return objectList

   End Function

   Public Function LabelTypesByDeletedDate(ByVal Value As Date) As IQueryable(Of LabelType)
     Dim myFilterArgs As New FilterArguments

     ' The >= operator keeps rows whose DeletedDate is on or after Value. The data-table, list and
     ' combo versions below build the same filter.
     myFilterArgs.DeletedDate(">=") = Value

     Return LabelTypes(myFilterArgs)
   End Function

   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
     Dim myFilterArgs As New FilterArguments

     myFilterArgs.DeletedDate(">=") = value

     Return Me.ListAsDataTable(myFilterArgs)
   End Function

   Public Function ListAsLabelTypesByDeletedDate(ByVal value As Date) As List(Of LabelType)
     Dim myFilterArgs As New FilterArguments

     myFilterArgs.DeletedDate(">=") = value

     Return Me.ListAsLabelTypes(myFilterArgs)
   End Function

   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
     Dim myFilterArgs As New FilterArguments

     myFilterArgs.DeletedDate(">=") = value

     Return (Me.FetchListForComboControl(myFilterArgs))
   End Function

   Public Function LabelTypesByFixedLabelTemplateId(ByVal Value As Integer, ByVal deletedDate As Date) As IQueryable(Of LabelType)
     Dim myFilterArgs As New FilterArguments
     ' Both conditions apply together: template id equal to Value and DeletedDate on or after
     ' deletedDate. The sibling methods repeat this pair for the other result shapes, and the
     ' format-id group does the same with LabelTypeFormatId.
     myFilterArgs.DeletedDate(">=") = deletedDate
     myFilterArgs.FixedLabelTemplateId("=") = Value
     Return LabelTypes(myFilterArgs)
   End Function

   Public Function ListAsDataTableByFixedLabelTemplateId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
		Dim myFilterArgs As New FilterArguments
		myFilterArgs.DeletedDate(">=") = DeletedDate
		myFilterArgs.FixedLabelTemplateId("=") = value
		Return Me.ListAsDataTable(myFilterArgs)
	End Function

   Public Function ListAsLabelTypesByFixedLabelTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LabelType)
     Dim myFilterArgs As New FilterArguments
     myFilterArgs.DeletedDate(">=") = deletedDate
     myFilterArgs.FixedLabelTemplateId("=") = value
     Return Me.ListAsLabelTypes(myFilterArgs)
   End Function

   Public Function FetchListForComboControlByFixedLabelTemplateId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
     Dim filterArgs As New FilterArguments
     filterArgs.DeletedDate(">=") = DeletedDate
     filterArgs.FixedLabelTemplateId("=") = value
     Return FetchListForComboControl(filterArgs)
   End Function

   Public Function LabelTypesByLabelTypeFormatId(ByVal Value As Integer, ByVal deletedDate As Date) As IQueryable(Of LabelType)
     Dim myFilterArgs As New FilterArguments
     myFilterArgs.DeletedDate(">=") = deletedDate
     myFilterArgs.LabelTypeFormatId("=") = Value
     Return LabelTypes(myFilterArgs)
   End Function

   Public Function ListAsDataTableByLabelTypeFormatId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
		Dim myFilterArgs As New FilterArguments
		myFilterArgs.DeletedDate(">=") = DeletedDate
		myFilterArgs.LabelTypeFormatId("=") = value
		Return Me.ListAsDataTable(myFilterArgs)
	End Function

   Public Function ListAsLabelTypesByLabelTypeFormatId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LabelType)
     Dim myFilterArgs As New FilterArguments
     myFilterArgs.DeletedDate(">=") = deletedDate
     myFilterArgs.LabelTypeFormatId("=") = value
     Return Me.ListAsLabelTypes(myFilterArgs)
   End Function

   Public Function FetchListForComboControlByLabelTypeFormatId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
     Dim filterArgs As New FilterArguments
     filterArgs.DeletedDate(">=") = DeletedDate
     filterArgs.LabelTypeFormatId("=") = value
     Return FetchListForComboControl(filterArgs)
   End Function

#		End Region

#		End Region

#Region "RecordCount..."

   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
     Dim myFilterArgs As New FilterArguments

     ' Counts rows with DeletedDate on or after value through the base RecordCount.
     myFilterArgs.DeletedDate(">=") = value

     Return Me.RecordCount(myFilterArgs)

   End Function

   Public Function RecordCountByFixedLabelTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
     Dim myFilterArgs As New FilterArguments
     ' Count for one template id with the same deleted-date cut-off; the format-id count below
     ' follows the same pattern.
     myFilterArgs.DeletedDate(">=") = deletedDate
     myFilterArgs.FixedLabelTemplateId("=") = value
     Return Me.RecordCount(myFilterArgs)
   End Function

   Public Function RecordCountByLabelTypeFormatId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
     Dim myFilterArgs As New FilterArguments
     myFilterArgs.DeletedDate(">=") = deletedDate
     myFilterArgs.LabelTypeFormatId("=") = value
     Return Me.RecordCount(myFilterArgs)
   End Function
#End Region

#Region "New and Clear methods "

   Public Sub New()
     'Call base class constructor.
     MyBase.New()
   End Sub

   Public Sub New(ByVal sysArgs As ISystemArguments)
     MyBase.New(sysArgs)

   End Sub

	Public Sub New(ByVal transaction As DbTransaction)
		'Call base class constructor - no record is opened.
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		'Call base class constructor - no record is opened.
		MyBase.New(sysArgs, transaction)
	End Sub

   ''' <summary>
   ''' Sets ClassNameAsWords, which the error messages in this class quote, and turns on
   ''' UsesDeletedDate for the base class.
   ''' </summary>
   Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
     MyBase.NewCommon(sysArgs, transaction)
     'Initialise member variables
     ClassNameAsWords = LabelType.ClassNameToText
     UsesDeletedDate = True

   End Sub

#End Region

   Public Overrides Function GetOpenRecordSelect() As String
     ' Column list the base open methods query. It matches FieldNames.OpenRecordSelect and the
     ' list selects, so a new column has to be added to each of them.
     Return "SELECT  LabelTypeID, LabelTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, LayoutDefinition, " &
         "LabelTypeColour, PrePrinted, PerPageX, PerPageY, FixedLabel, FixedLabelTemplateId, LabelTypeFormatId, RequiresAdditionalFields " &
         "FROM [dbo].[LabelType]"
   End Function

   ''' <summary>
   ''' Get or Set Label Types's record via a dictionary of (Fieldname/value) pairs.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
     Get
       ' Gives the row as a field/value dictionary through the base DataRowToRecordData.
       Return (DataRowToRecordData(mDataRow))
     End Get
     Set(ByVal dataDictionary As Generic.Dictionary(Of Object, Object))
       ' A row is created only when none exists yet; otherwise the existing row is the target of
       ' the copy.
       If mDataRow Is Nothing Then
         NewData()
       End If
       RecordDataToDataRow(dataDictionary, mDataRow)

       ' After the copy, the object's state is rebuilt from the data: OldId takes the incoming id,
       ' an id of 0 puts it in new mode, and a DeletedDate other than EmptyDateValue marks it
       ' deleted. Example: LabelTypeID 12 gives OldId 12, and the next save is an UPDATE.
       OldId = ID
       mbIsNew = (CInt(mDataRow("LabelTypeID")) = 0)
       RecordIsDeleted = (DeletedDate <> EmptyDateValue)
     End Set
   End Property


   ''' <summary>
   ''' Initialises the datatable for this object.
   ''' </summary>
   ''' <remarks>Auto Generated Code</remarks>
   Protected Overrides Sub mDataTableInit()

     'We Create a new DataTable
     mDataTable = New DataTable

     ' These defaults are what CreateDataRow gives a new row: DeletedDate EmptyDateValue,
     ' FixedLabelTemplateId -1 and LabelTypeFormatId 0 (AddNew replaces the 0 with 1).
     ' CreatedDateTime has no default and stays DBNull until it is set. The column order matches
     ' FieldNames.ToArray.
     With mDataTable
       With .Columns
         Dim c As DataColumn

         c = New DataColumn("LabelTypeID", GetType(System.Int32))
         c.DefaultValue = 0
         .Add(c)

         c = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
         c.DefaultValue = ""
         .Add(c)

         c = New DataColumn("DeletedDate", GetType(System.DateTime))
         c.DefaultValue = EmptyDateValue
         .Add(c)

         c = New DataColumn("CreatedDateTime", GetType(System.DateTime))
         .Add(c)

         c = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
         c.DefaultValue = Nothing
         .Add(c)

         c = New DataColumn("LayoutDefinition", GetType(System.String))
         c.DefaultValue = ""
         .Add(c)

         c = New DataColumn("LabelTypeColour", GetType(System.Int32))
         c.DefaultValue = 0
         .Add(c)

         c = New DataColumn("PrePrinted", GetType(System.Boolean))
         c.DefaultValue = False
         .Add(c)

         c = New DataColumn("PerPageX", GetType(System.Int32))
         c.DefaultValue = 0
         .Add(c)

         c = New DataColumn("PerPageY", GetType(System.Int32))
         c.DefaultValue = 0
         .Add(c)

         c = New DataColumn("FixedLabel", GetType(System.Boolean))
         c.DefaultValue = False
         .Add(c)

         c = New DataColumn("FixedLabelTemplateId", GetType(System.Int32))
         c.DefaultValue = -1
         .Add(c)

         c = New DataColumn("LabelTypeFormatId", GetType(System.Int32))
         c.DefaultValue = 0
         .Add(c)

         c = New DataColumn("RequiresAdditionalFields", GetType(System.Boolean))
         c.DefaultValue = False
         .Add(c)

       End With

     End With


   End Sub


#Region "Navigation and Currency Implementation"

   ''' <summary>
   ''' Returns the next available label type description made of this record's description followed by a number.
   ''' Starts counting at 1 until it identifies a description that is not already used.
   ''' </summary>
   Public Function GetNextDescription() As String
     ' Each pass reloads LabelTypes() and compares in memory, so only rows passing the default
     ' deleted-date parameter are considered. Example: description "Roll" with "Roll1" and "Roll2"
     ' in use tries 1 and 2, stops at 3 and returns "Roll3".
     Dim i As Integer = 1

     'Keep on searching until we find one which has not been used.
     While (From lt As LabelType In LabelTypes() Where lt.LabelTypeDescription = (Me.LabelTypeDescription & i.ToString())).Any()
       i += 1
     End While

     Return Me.LabelTypeDescription & i.ToString()

   End Function

#End Region

#Region "IFileImportObjectValidator Implementation"

''' <summary>
''' The generic validator checks code first, and a blank required value returns at once with a
''' label-type message. Any other status continues to the description lookup, which leaves this
''' object holding the matched record. A failed open is thrown and caught below as SystemError with
''' the code in the message. On success the validator's result is returned, not the open result.
''' </summary>
Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

   Try
     Dim mr As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

     If mr.Result = IMethodResult.MethodResultStatus.RequiredFieldBlank Then
       mr.ErrorMessage = "Label Type is required"
       Return mr
     End If

     Dim mrOpen As IMethodResult = OpenRecordByLabelTypeDescription(code)

     If mrOpen.Result <> IMethodResult.MethodResultStatus.OK Then
       Throw New Exception(mrOpen.ErrorMessage)
     End If

     mrOpen = Nothing

     Return mr

   Catch ex As Exception
     Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, String.Format("Error opening label type {0}. {1}", code, ex.Message))
   End Try

 End Function

#End Region

   ''' <summary>
   ''' Filter object for LabelType queries. Each setter stores a condition on one column of
   ''' TABLE_NAME with the operator given, and each getter reads the stored value back or a default.
   ''' </summary>
   Public Class FilterArguments
	Inherits BaseFilterArguments


	Public Sub New()
		' Every new filter starts with the base deleted-date parameter on this table, so lookups,
		' counts, lists and deletes built from it all carry that parameter.
		MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, LabelType.FieldNames.DeletedDate)
	End Sub

   ''' <summary>
   ''' The optional operator picks the comparison, as in Id("&lt;&gt;") = ID in the duplicate check.
   ''' The getter returns 0 when no Id condition is stored.
   ''' </summary>
   Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
	  Get
		  Return GetFilterValue(Of Integer)(LabelType.TABLE_NAME, LabelType.FieldNames.Id, 0)
	  End Get
	  Set(ByVal Value As Integer)
		  SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.Id, DbType.Int32, Value, arithOperator)
	  End Set
	End Property

		<DisplayName("Description"), _
			DataAnnotations.StringLength(50)> _
		Public Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
	Get
		Return GetFilterValue(Of String)(LabelType.TABLE_NAME, LabelType.FieldNames.LabelTypeDescription, "")
	End Get
		Set(ByVal Value As String)
			' Descriptions are filtered as AnsiString, while the save parameters send them as
			' DbType.String.
			SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.LabelTypeDescription, DbType.AnsiString, Value, arithOperator)
		End Set
	End Property

		<DisplayName("Deleted Date")> _
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
	  Get
		  Return GetFilterValue(Of Date)(LabelType.TABLE_NAME, LabelType.FieldNames.DeletedDate, Nothing)
	  End Get
		Set(ByVal Value As Date)
			SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
		End Set
	End Property

	Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		' Sets a from/to range on DeletedDate through the base SetDateRange;
		' CreatedDateTimeRangeSet below does the same for CreatedDateTime.
		Me.SetDateRange(LabelType.TABLE_NAME, LabelType.FieldNames.DeletedDate, fromDate, toDate)
	End Sub
		<DisplayName("Created Date Time")> _
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
	  Get
		  Return GetFilterValue(Of Date)(LabelType.TABLE_NAME, LabelType.FieldNames.CreatedDateTime, Nothing)
	  End Get
		Set(ByVal Value As Date)
			SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
		End Set
	End Property

	Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		Me.SetDateRange(LabelType.TABLE_NAME, LabelType.FieldNames.CreatedDateTime, fromDate, toDate)
	End Sub
		<DisplayName("Concur Time Stamp")> _
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(LabelType.TABLE_NAME, LabelType.FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal Value As Byte())
				' Binary condition that IsTimeStampCurrent pairs with Id to find a row still
				' holding the same timestamp.
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Layout Definition"), _
			DataAnnotations.DataType(DataAnnotations.DataType.MultilineText)> _
		Public Property LayoutDefinition(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(LabelType.TABLE_NAME, LabelType.FieldNames.LayoutDefinition, "")
			End Get
			Set(ByVal Value As String)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.LayoutDefinition, DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Colour")> _
		Public Property LabelTypeColour(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabelType.TABLE_NAME, LabelType.FieldNames.LabelTypeColour, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.LabelTypeColour, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Pre Printed")> _
		Public Property PrePrinted(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(LabelType.TABLE_NAME, LabelType.FieldNames.PrePrinted, False)
			End Get
			Set(ByVal Value As Boolean)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.PrePrinted, DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Per Page X")> _
	   Public Property PerPageX(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabelType.TABLE_NAME, LabelType.FieldNames.PerPageX, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.PerPageX, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Per Page Y")> _
	   Public Property PerPageY(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabelType.TABLE_NAME, LabelType.FieldNames.PerPageY, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.PerPageY, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Fixed Label")> _
			Public Property FixedLabel(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(LabelType.TABLE_NAME, LabelType.FieldNames.FixedLabel, False)
			End Get
			Set(ByVal Value As Boolean)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.FixedLabel, DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Fixed Label Template")> _
	  Public Property FixedLabelTemplateId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabelType.TABLE_NAME, LabelType.FieldNames.FixedLabelTemplateId, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.FixedLabelTemplateId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		<DisplayName("Format")> _
		 Public Property LabelTypeFormatId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(LabelType.TABLE_NAME, LabelType.FieldNames.LabelTypeFormatId, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.LabelTypeFormatId, DbType.Int32, Value, arithOperator)
			End Set
     End Property

   <DisplayName("Requires Additional Fields")>
   Public Property RequiresAdditionalFields(Optional ByVal arithOperator As String = "=") As Boolean
     Get
       Return GetFilterValue(Of Boolean)(LabelType.TABLE_NAME, LabelType.FieldNames.RequiresAdditionalFields,
                                         False)
     End Get
     Set(ByVal Value As Boolean)
       SetFilter(LabelType.TABLE_NAME, LabelType.FieldNames.RequiresAdditionalFields, DbType.Boolean, Value,
                 arithOperator)
     End Set
   End Property

 End Class

 ''' <summary>
 ''' Column-name constants used by FilterArguments and by the field lists of this class.
 ''' </summary>
 Public Class FieldNames
   Public Shared Function ToArray() As String()
     ' The order matches the columns in mDataTableInit. Id is listed once, and its duplicate
     ' LabelTypeID is left out.
     Return New String() {Id, LabelTypeDescription, DeletedDate, CreatedDateTime,
                          ConcurTimeStamp, LayoutDefinition, LabelTypeColour,
                          PrePrinted, PerPageX, PerPageY, FixedLabel, FixedLabelTemplateId, LabelTypeFormatId, RequiresAdditionalFields}
   End Function

			''' <summary>
			''' Id and LabelTypeID name the same column; FilterArguments uses Id.
			''' </summary>
			Public Const Id As String = "LabelTypeID"
			Public Const LabelTypeID As String = "LabelTypeID"
			Public Const LabelTypeDescription As String = "LabelTypeDescription"
			Public Const DeletedDate As String = "DeletedDate"
			Public Const CreatedDateTime As String = "CreatedDateTime"
			Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
			Public Const LayoutDefinition As String = "LayoutDefinition"
			Public Const LabelTypeColour As String = "LabelTypeColour"
			Public Const PrePrinted As String = "PrePrinted"
			Public Const PerPageX As String = "PerPageX"
			Public Const PerPageY As String = "PerPageY"
			Public Const FixedLabel As String = "FixedLabel"
			Public Const FixedLabelTemplateId As String = "FixedLabelTemplateId"
			Public Const LabelTypeFormatId As String = "LabelTypeFormatId"
			Public Const RequiresAdditionalFields As String = "RequiresAdditionalFields"
			''' <summary>
			''' The same column list as GetOpenRecordSelect, kept as a constant.
			''' </summary>
			Public Const OpenRecordSelect As String = "SELECT  LabelTypeID, LabelTypeDescription, DeletedDate, CreatedDateTime, " &
         "ConcurTimeStamp, LayoutDefinition, LabelTypeColour, PrePrinted, PerPageX, PerPageY, FixedLabel, FixedLabelTemplateId, " &
         "LabelTypeFormatId, RequiresAdditionalFields " &
         "FROM [dbo].[LabelType]"

 End Class

End Class
