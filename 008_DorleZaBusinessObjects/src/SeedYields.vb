' Maps one row of the SeedYields table onto an object that keeps its data in a single DataRow
' (mDataRow), with typed properties over its columns and lazily opened SubVariety and
' ProductGeneration objects for its three foreign keys. Saving, deleting and listing first check
' mSysArgs.ClientType: web service and software service clients hand the whole call to
' DalvaVanProvider, while other clients build SQL here and run it through the Data helpers inside
' mDbTransaction. A local save runs ValidateRecord, then ValidateRecordUsingDatabase, then an
' INSERT or an UPDATE guarded by ConcurTimeStamp, and reads the new id and timestamp back from
' output parameters. The nested FilterArguments and FieldNames classes supply the column names and
' filter conditions that nearly every query here is built from.
Imports System.Text
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Collections.Generic

'''<summary>
''' Represents a row in Seed Yields DataTable (SeedYields).
''' </summary>
<DataContractAttribute()>
Public Class SeedYields
	Inherits Torvovia.Core.BaseBusinessClass

	' If you have specified a code field then use this constant value the code field name as the display field name.
	Public Const DISPLAY_FIELDNAME As String = ""
	' This value will be used for display purposes, otherwise the field name 'globalised'(put spaces between each capitalised word) will be used.
	Public Const ClassNameToText As String = "Seed Yields"

	''' <summary>
	''' Each FilterArguments property passes this as the table qualifier along with the column name,
	''' so filters are tied to this table even in queries that join others.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[SeedYields]"

	''' <summary>
	''' Cached related records for the three foreign keys. They are reused across reads, and each is
	''' reopened only when its id column no longer matches the cached object's ID.
	''' </summary>
	Private _subVariety As SubVariety
	Private _issueGeneration As ProductGeneration
	Private _recallGeneration As ProductGeneration
	''' <summary>
	''' When True and the record is new, ValidateRecordUsingDatabase skips the duplicate-count
	''' query. The timestamp check still runs.
	''' </summary>
	Public SkipDbUniquesness As Boolean

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Used by ListAsDataTable when OptionalStringArgument is empty. The LEFT OUTER JOINs keep
	''' SeedYields rows whose foreign keys match nothing, with null descriptions in those columns.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT SeedYieldsId,  SubVariety.SubVarietyDescription As [Sub Variety Sub Variety Description],  ProductGeneration.ProductGenerationDescription As [Product Generation Product Generation Description],  ProductGeneration_1.ProductGenerationDescription As [Product Generation Product Generation Description] FROM [dbo].[SeedYields] LEFT OUTER JOIN SubVariety ON [dbo].[SeedYields].SubVarietyId = SubVariety.SubVarietyId LEFT OUTER JOIN ProductGeneration ON [dbo].[SeedYields].IssueGenerationId = ProductGeneration.ProductGenerationId LEFT OUTER JOIN ProductGeneration AS ProductGeneration_1 ON [dbo].[SeedYields].RecallGenerationId = ProductGeneration_1.ProductGenerationId"
	''' <summary>
	''' Appended by Data.CreateCommand after the generated WHERE clause, so the grid sorts by sub
	''' variety, then issue generation, then recall generation.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubVariety.SubVarietyDescription, ProductGeneration.ProductGenerationDescription, ProductGeneration_1.ProductGenerationDescription"

	''' <summary>
	''' Lets base-class code get a filter object that knows this table's columns and starts with the
	''' default deleted-date parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Maps a property name from a filter expression to its column name. Because it is Shared and
	''' Shadows, it is chosen by the type it is called through, not by the runtime object. Any other
	''' member, such as the SubVariety navigation property, throws NotSupportedException.
	''' </summary>
	Public Shared Shadows Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "ID"
				GetPropertysFieldName = "SeedYieldsId"
			Case "SubVarietyId"
				GetPropertysFieldName = "SubVarietyId"
			Case "MultiplicationFactor"
				GetPropertysFieldName = "MultiplicationFactor"
			Case "IssueGenerationId"
				GetPropertysFieldName = "IssueGenerationId"
			Case "RecallGenerationId"
				GetPropertysFieldName = "RecallGenerationId"
			Case "DeletedDate"
				GetPropertysFieldName = "DeletedDate"
			Case "CreatedDateTime"
				GetPropertysFieldName = "CreatedDateTime"
			Case "ConcurTimeStamp"
				GetPropertysFieldName = "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Shares UniqueDescription's behaviour, so it can read the database and can throw if a related
	''' record fails to open.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Joins the three related records' own descriptions with ", ". The first length test runs on
	''' an empty builder and never adds anything; each later one adds a separator only if text
	''' precedes it. Example: sub variety "", issue "G1", recall "G2" gives "G1, G2". Reading this
	''' property opens all three related records.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(Me.SubVariety.UniqueDescription)
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(IssueGeneration.UniqueDescription)
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(RecallGeneration.UniqueDescription)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' Both FindMember and DisplayMember return the empty DISPLAY_FIELDNAME, so no single display
	''' column is named for this class.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "SeedYieldsId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "SeedYieldsId"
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
			Return MyBase.ObjectHasBeenUpdated()
		End Get
	End Property

	''' <summary>
	''' SeedYieldsId field.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			' A DBNull id is reported as 0, the value that OpenRecord, DeleteRecord and RecordData
			' treat as "no record yet".
			If IsDBNull(mDataRow("SeedYieldsId")) Then
				Return 0
			Else
				Return mDataRow("SeedYieldsId")
			End If
		End Get
		Set
			' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("SeedYieldsId") = DBNull.Value
			Else
				mDataRow("SeedYieldsId") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' New rows get -1 here from mDataTableInit, which is why SubVariety and ValidateRecord both
	''' test for -1. The getter converts the stored Object to Integer, so a DBNull value would
	''' throw.
	''' </summary>
	<DisplayName("Sub Variety")>
	<RadPropertyKey("[dbo].[SeedYields]", "SubVarietyId")>
	<Required(ErrorMessage:="Sub Variety is required")>
	<UIHint("DDLSubVarietys")>
	<RadListFilter(True, 0)>
	Public Property SubVarietyId() As Integer
		Get
			Return mDataRow("SubVarietyId")
		End Get
		Set
			mDataRow("SubVarietyId") = Value
		End Set
	End Property

	''' <summary>
	''' Creates a blank SubVariety on first use, then compares its ID with SubVarietyId. A -1 id
	''' resets it to a blank record; any other different id opens that record. Example: after
	''' SubVarietyId changes from 5 to 7, the cached ID 5 differs and OpenRecord(7) runs. On failure
	''' the cache is cleared so the next read tries again, and an ApplicationException is thrown.
	''' </summary>
	Public ReadOnly Property SubVariety() As SubVariety
		Get
			If _subVariety Is Nothing Then
				_subVariety = New SubVariety(mSysArgs, mDbTransaction)
				_subVariety.AddNew()
			End If
			With _subVariety
				If .ID <> Me.SubVarietyId Then
					If Me.SubVarietyId = -1 Then
						.AddNew()
					Else
						Dim openResult As IMethodResult = .OpenRecord(Me.SubVarietyId)
						If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_subVariety = Nothing
							' The With block holds its own reference, so .ClassNameAsWords still
							' reads the failed object after the field has been set to Nothing.
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _subVariety
		End Get
	End Property


	''' <summary>
	''' FetchList shows this value divided by 100 under a percent format, so a stored 250 displays
	''' as "250%" and 12.5 displays as "12.5%". ValidateRecord does not check it, so the column
	''' default of 0 passes validation.
	''' </summary>
	<DisplayName("Multiplication Factor")>
	<RadPropertyKey("[dbo].[SeedYields]", "MultiplicationFactor")>
	<StringLength(12)>
	<Required(ErrorMessage:="Multiplication Factor is required")>
	Public Property MultiplicationFactor() As Decimal
		Get
			Return mDataRow("MultiplicationFactor")
		End Get
		Set
			mDataRow("MultiplicationFactor") = Value
		End Set
	End Property


	''' <summary>
	''' Defaults to 0 in mDataTableInit, which ValidateRecord rejects; -1 is not rejected for this
	''' column.
	''' </summary>
	<DisplayName("Issue Generation")>
	<RadPropertyKey("[dbo].[SeedYields]", "IssueGenerationId")>
	<Required(ErrorMessage:="Issue Generation is required")>
	<UIHint("DDLProductGenerations")>
	<RadListFilter(True, 0)>
	Public Property IssueGenerationId() As Integer
		Get
			Return mDataRow("IssueGenerationId")
		End Get
		Set
			mDataRow("IssueGenerationId") = Value
		End Set
	End Property

	''' <summary>
	''' Follows the same pattern as SubVariety. Only -1 takes the blank-record branch, and this
	''' column defaults to 0, so a 0 id is compared and opened like any other value.
	''' </summary>
	Public ReadOnly Property IssueGeneration() As ProductGeneration
		Get
			If _issueGeneration Is Nothing Then
				_issueGeneration = New ProductGeneration(mSysArgs, mDbTransaction)
				_issueGeneration.AddNew()
			End If
			With _issueGeneration
				If .ID <> Me.IssueGenerationId Then
					If Me.IssueGenerationId = -1 Then
						.AddNew()
					Else
						Dim openResult As IMethodResult = .OpenRecord(Me.IssueGenerationId)
						If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_issueGeneration = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _issueGeneration
		End Get
	End Property


	<DisplayName("Recall Generation")>
	<RadPropertyKey("[dbo].[SeedYields]", "RecallGenerationId")>
	<Required(ErrorMessage:="Recall Generation is required")>
	<UIHint("DDLProductGenerations")>
	<RadListFilter(True, 0)>
	Public Property RecallGenerationId() As Integer
		Get
			Return mDataRow("RecallGenerationId")
		End Get
		Set
			mDataRow("RecallGenerationId") = Value
		End Set
	End Property

	''' <summary>
	''' Works like IssueGeneration, but for RecallGenerationId, with its own cached object so the
	''' two generations never share state.
	''' </summary>
	Public ReadOnly Property RecallGeneration() As ProductGeneration
		Get
			If _recallGeneration Is Nothing Then
				_recallGeneration = New ProductGeneration(mSysArgs, mDbTransaction)
				_recallGeneration.AddNew()
			End If
			With _recallGeneration
				If .ID <> Me.RecallGenerationId Then
					If Me.RecallGenerationId = -1 Then
						.AddNew()
					Else
						Dim openResult As IMethodResult = .OpenRecord(Me.RecallGenerationId)
						If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_recallGeneration = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _recallGeneration
		End Get
	End Property


	''' <summary>
	''' Setting Nothing, the DateTime default, stores EmptyDateValue instead. RecordIsDeleted then
	''' follows whether the stored value differs from EmptyDateValue. This changes only the row and
	''' the flag; SaveRecord must still run to write it.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[SeedYields]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As DateTime
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set
			If Value = Nothing Then
				Value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = Value <> Constants.EmptyDateValue
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	''' <summary>
	''' Returns Nothing for DBNull. AddNew fills it from the local clock, but it is not in the
	''' INSERT column list, so that value is not sent by an insert.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[SeedYields]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	''' <summary>
	''' The UPDATE's WHERE clause compares this value, and SaveRecord replaces it after every
	''' successful write so the next update can match.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[SeedYields]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

	''' <summary>
	''' The new row takes the defaults set in mDataTableInit: id 0, SubVarietyId -1, the other ids
	''' 0, and an empty deleted date. With OldId 0, a later IsTimeStampCurrent filters on id 0. The
	''' cached related objects are kept and are reconciled on their next read, because they compare
	''' ids.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps every column value, including ConcurTimeStamp, and only marks the row as new with id
	''' 0, so the next SaveRecord inserts a copy. Unless one of the three ids is changed first or
	''' SkipDbUniquesness is set, the duplicate check in ValidateRecordUsingDatabase can match the
	''' original row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("SeedYieldsId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull gives False without a query. Any other value becomes an id-equals filter for the
	''' FilterArguments overload.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Builds a blank row from a throwaway SeedYields instance, so the columns and defaults from
	''' mDataTableInit are present, and passes it with the full field list to the base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newDataRow As DataRow = New SeedYields(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' Id 0 returns NoSelect without touching the database. Other values are opened through an
	''' id-equals filter.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		If value = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NoSelect, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens by the three-id combination that ValidateRecordUsingDatabase and FetchListTestUnique
	''' treat as unique.
	''' </summary>
	Public Function OpenRecordBySubVarietyIdIssueGenerationIdRecallGenerationId _
	 (ByVal subVarietyId As Integer, ByVal issueGenerationId As Integer, ByVal recallGenerationId As Integer) As IMethodResult

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.SubVarietyId("=") = subVarietyId
			.IssueGenerationId("=") = issueGenerationId
			.RecallGenerationId("=") = recallGenerationId
		End With
		Return Me.OpenRecordByFilterArguments(filterArgs)
	End Function
	''' <summary>
	''' MyClass makes this call the RecordExists in this class even if a subclass overrides it.
	''' </summary>
	Public Function RecordExistsForSubVarietyIdIssueGenerationIdRecallGenerationId _
	 (ByVal subVarietyId As Integer, ByVal issueGenerationId As Integer, ByVal recallGenerationId As Integer) As Boolean

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.SubVarietyId("=") = subVarietyId
			.IssueGenerationId("=") = issueGenerationId
			.RecallGenerationId("=") = recallGenerationId
		End With
		Return MyClass.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' The no-argument save always broadcasts. SaveCheckedListData calls SaveRecord(False) to
	''' suppress events.
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		Return SaveRecord(True)
		' need to call SaveRecord(boolean broadCastEvents) to turn off broadcastEvents (i.e. SaveRecord(false))
	End Function

	''' <summary>
	''' Remote client types hand the whole save to DalvaVanProvider and skip local validation.
	''' The local path runs field checks, then database checks for duplicates and the timestamp,
	''' and writes nothing if any error is found.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim SaveRecordMethodResult As IMethodResult = New MethodResult
		' Chosen before the save because mbIsNew is cleared afterwards. The same value goes to the
		' audit and the broadcast.
		Dim rAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			rAction = IObjectEvents.zalbeRexAction.Add
		Else
			rAction = IObjectEvents.zalbeRexAction.Update
		End If

		' Remote clients skip local validation, HasChanges and auditing here. Events are broadcast
		' only when the provider reports success.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				Dim wsResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, wsResult.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(rAction, Me.ID)
					End If
					wsResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					wsResult.Result = IMethodResult.MethodResultStatus.Fail
				End If
				SaveRecord = wsResult
			Case Else

				' Reset here so that ReOpenRequired shows only a clash from this call.
				ReOpenRequired = False

				' Both validation passes add to one list, so field errors, duplicate errors and
				' timestamp errors come back together in a single result.
				Dim errorCollection As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errorCollection)
				If errorCollection.Count > 0 Then
					SaveRecord = New MethodResult(errorCollection)
				Else
					' Runs after validation, so an unchanged record with a stale timestamp still
					' fails. An unchanged valid record returns Success with no SQL, audit or
					' broadcast, and mbIsNew is left as it was.
					If Me.HasChanges = False Then
						SaveRecord = New MethodResult(IMethodResult.MethodResultStatus.Success)
						Exit Function
					End If
					Try

						Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
						Dim iRowsAffected As Integer
						iRowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

						' An update whose timestamp no longer matches changes 0 rows. The row
						' keeps its pending changes, nothing is audited, and the caller is told to
						' reopen.
						If iRowsAffected = 0 Then
							ReOpenRequired = True
							SaveRecord = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyClash)
							Exit Function
						End If

						If mbIsNew Then
							' For inserts, ReturnId holds the SCOPE_IDENTITY value read by the
							' batch's trailing SELECT.
							mDataRow("SeedYieldsId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
						End If
						' The literal is non-empty, so this always runs. It stores the timestamp
						' the database now holds so that the next UPDATE's WHERE clause can match.
						If "ConcurTimeStamp".Length > 0 Then
							mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
						End If
						' The audit runs while the row still holds its pending changes, before
						' AcceptChanges makes the current values the original ones.
						SaveRecordAudit(rAction)
						mDataRow.AcceptChanges()
						If broadCastEvents Then
							Me.Broadcast(rAction, Me.ID)
						End If
						' The next UPDATE's @WhereId and IsTimeStampCurrent both use OldId, so it
						' must follow the saved id.
						OldId = Me.ID
						mbIsNew = False
						SaveRecordMethodResult.Result = IMethodResult.MethodResultStatus.Success
					Catch ex As Exception

						' Any exception, including one from the audit or the broadcast after the
						' SQL has already run, becomes a failed result. In that case mbIsNew and
						' OldId keep their earlier values.
						SaveRecordMethodResult = New MethodResult("Error Saving Seed Yields", ex)
					End Try
					SaveRecord = SaveRecordMethodResult
				End If
		End Select
	End Function

	''' <summary>
	''' Remote client types hand the whole operation to DalvaVanProvider. The local path returns
	''' the first failing save or delete result.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
		' Remote clients pass the whole operation to DalvaVanProvider. Locally, each failing save
		' or delete returns at once, leaving the remaining values unprocessed.
		Dim dpResult As New MethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				Dim wsResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
				 parentId, checkedValues, unCheckedValues, optionalArgument, wsResult.ErrorMessage) Then
					wsResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					wsResult.Result = IMethodResult.MethodResultStatus.Fail
				End If
				dpResult = wsResult
				Return dpResult

			Case Else

				Dim intParentId As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments

				With filterArgs
					For i As Integer = 0 To checkedValues.Length - 1
						Dim id As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						If Not RecordExists(filterArgs) Then
							AddNew()
							Dim svRes As IMethodResult = SaveRecord(False)
							If svRes.Result <> IMethodResult.MethodResultStatus.Success Then
								Return svRes
							End If
						End If
					Next
					' Each unchecked value is treated as a SeedYieldsId, and the matching row is
					' deleted without broadcasting.
					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim id As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id("=") = id
						If RecordExists(filterArgs) Then
							' EnforceDelete is left True after the loop, so later DeleteRecord and
							' GetDeleteFilterArguments calls on this instance see it set.
							EnforceDelete = True
							Dim delRes As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If delRes.Result <> IMethodResult.MethodResultStatus.Success Then
								Return delRes
							End If
						End If
					Next
				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	' Save a new record or changes to an existing record to the database.
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		' mbIsNew chooses the statement and bIsInsert chooses the timestamp parameter's direction.
		' SaveRecord passes mbIsNew for both, so they agree.
		Dim myDbCommand As DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function

	''' <summary>
	''' The id, CreatedDateTime and ConcurTimeStamp are left for the database to fill. The trailing
	''' SELECT in the same batch returns the new identity and its timestamp through output
	''' parameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim sInsert As New StringBuilder
		sInsert.Append("INSERT INTO [dbo].[SeedYields](")
		sInsert.Append("SubVarietyId")
		sInsert.Append(", MultiplicationFactor")
		sInsert.Append(", IssueGenerationId")
		sInsert.Append(", RecallGenerationId")
		sInsert.Append(", DeletedDate")
		sInsert.Append(") VALUES(")
		sInsert.Append(" @SubVarietyId")
		sInsert.Append(", @MultiplicationFactor")
		sInsert.Append(", @IssueGenerationId")
		sInsert.Append(", @RecallGenerationId")
		sInsert.Append(", @DeletedDate")
		sInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SeedYields] WHERE SeedYieldsId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sInsert.ToString)
	End Function

	''' <summary>
	''' The SET list comes from the base SaveRecordUpdateSQLGet. If another user has changed the
	''' row, the timestamp test fails and 0 rows update. The trailing SELECT still runs, but
	''' SaveRecord exits on 0 rows before reading its outputs.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim sUpdate As New StringBuilder
		sUpdate.Append("UPDATE [dbo].[SeedYields] SET ")
		sUpdate.Append(SaveRecordUpdateSQLGet)
		sUpdate.Append(" WHERE SeedYieldsId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SeedYields] WHERE SeedYieldsId=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sUpdate.ToString)
		' Uses OldId rather than ID, so the row updated is the one that was opened or last saved.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
	 ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, "SubVarietyId", DbType.Int32, Me.SubVarietyId)
		myDb.AddInParameter(myDbCommand, "MultiplicationFactor", DbType.Decimal, Me.MultiplicationFactor)
		myDb.AddInParameter(myDbCommand, "IssueGenerationId", DbType.Int32, Me.IssueGenerationId)
		myDb.AddInParameter(myDbCommand, "RecallGenerationId", DbType.Int32, Me.RecallGenerationId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

		' Added on the SqlCommand directly so that its SqlDbType and size can be set. A command
		' from any other provider would fail this cast.
		Dim tsParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' An insert only receives the new timestamp. An update sends the current one for the WHERE
		' test and gets the new one back in the same parameter.
		If bIsInsert Then
			tsParameter.Direction = ParameterDirection.Output
		Else
			tsParameter.Direction = ParameterDirection.InputOutput
			tsParameter.Value = Me.ConcurTimeStamp
		End If

		' Needed in both cases: the insert fills it from SCOPE_IDENTITY and the update echoes
		' @WhereId.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	' Return a collection of errors (string) describing any invalid data, empty string returned if no error(s).
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' Only the three ids are checked here, and 0 (or -1, the sub variety column default)
		' counts as not chosen. Uniqueness and
		' concurrency are checked in ValidateRecordUsingDatabase.
		Dim errorCollection As New List(Of IValidateRecordResult)

		If Me.SubVarietyId = 0 OrElse Me.SubVarietyId = -1 Then
			errorCollection.Add(New ValidateRecordResult("SubVarietyId", "Sub Variety must be specified."))
		End If
		' Only SubVarietyId also rejects -1, matching its column default. The two generation ids
		' reject only 0, their default.
		If Me.IssueGenerationId = 0 Then
			errorCollection.Add(New ValidateRecordResult("IssueGenerationId", "Issue Generation must be specified."))
		End If
		If Me.RecallGenerationId = 0 Then
			errorCollection.Add(New ValidateRecordResult("RecallGenerationId", "Recall Generation must be specified."))
		End If

		Return errorCollection
	End Function

	''' <summary>
	''' Counts other rows with the same three ids, excluding this record's own ID. A new record has
	''' ID 0, so every match counts. Example: editing id 12 with ids (3, 5, 6) while id 20 holds (3,
	''' 5, 6) gives a tally of 1 and an error on SeedYieldsId.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' check for dulicate records
		If Not (SkipDbUniquesness And Me.IsNew) Then
			Dim filterArgs As New FilterArguments()
			filterArgs.SubVarietyId("=") = SubVarietyId
			filterArgs.IssueGenerationId("=") = IssueGenerationId
			filterArgs.RecallGenerationId("=") = RecallGenerationId
			filterArgs.Id("<>") = ID

			Dim tally As Integer
			Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, _
			 "SELECT COUNT(SeedYieldsId) AS Tally FROM [dbo].[SeedYields] ")
				tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, sqlCommand, 0)
			End Using
			If tally > 0 Then
				errors.Add(New ValidateRecordResult("SeedYieldsId", "Record already exists. Note: Check for any deleted record(s)" &
				 " which may conflict and reactivate if necessary."))
			End If
		End If

		' Runs even when a duplicate was found, so both errors can be returned together.
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' The literal is non-empty, so the early return is never taken. The base overload decides the
	''' result from an OldId and timestamp filter.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' if ConcurTimeStamp field contains string.empty then mTable most likely doesn't have a ConcurTimeStamp field. 
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function

	''' <summary>
	''' Delete a row from the database (depending on 'SoftDelete' attribute then the record is just flagged as being deleted,
	''' rather than being physically removed from the table). 
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Equals matches only a boxed Integer 0. A Long 0 or the string "0" goes on to OpenRecord,
		' and Nothing would throw NullReferenceException here.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NoSelect, "Unable to delete " & Me.ClassNameAsWords & " & record where SeedYieldsId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				Dim wsResult As New MethodResult
				' EnforceDelete is passed on so the remote side receives the same setting as the
				' local path.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, wsResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					wsResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					wsResult.Result = IMethodResult.MethodResultStatus.Fail
				End If
				DeleteRecord = wsResult
			Case Else

				Try
					' Opening loads the target into this instance and replaces whatever row it
					' held, so the later checks and the audit apply to that record.
					DeleteRecord = OpenRecord(value)

					' A record whose DeletedDate is earlier than the server date is treated as
					' already done and returns Success without running any delete. EnforceDelete
					' bypasses this shortcut.
					If DeleteRecord.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						DeleteRecord = New MethodResult(IMethodResult.MethodResultStatus.Success)
						Exit Function
					End If
					If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then
						Exit Function
					End If

					' Passes True, so warnings are ignored here whatever ignoreWarnings was. Only
					' an error stops the delete.
					DeleteRecord = DeleteRecordOK(value, True)
					If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then
						Exit Function
					End If
					DeleteRecord = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then
						Exit Function
					End If

					' soft delete
					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
					End With
					' CreateDeleteDbCommand is built from the id filter. The affected row count is
					' not checked.
					Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
					End Using
					' Only the in-memory flag changes; this instance's DeletedDate column is not
					' updated here.
					RecordIsDeleted = True
					DeleteRecordAudit()

					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Catch ex As Exception

					' SQL Server error 547 is turned into the shared foreign-key message. Every
					' other exception gets a generic message that includes its text.
					If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Seed Yields' Record: " & ex.Message, ex)
					End If
				End Try
		End Select

	End Function

	''' <summary>
	''' Remote failure returns NoSelect, not Fail. Locally no check adds a message, so the three
	''' tests only return early in the order error, ignore-warnings, warning.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim deleteOKMethodResult As New MethodResult(IMethodResult.MethodResultStatus.NoSelect)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOKMethodResult.ErrorMessage, deleteOKMethodResult.WarningMessage, ignoreWarnings) Then
					deleteOKMethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					deleteOKMethodResult.Result = IMethodResult.MethodResultStatus.NoSelect
				End If
				DeleteRecordOK = deleteOKMethodResult
			Case Else

				Dim sSeedYields As String = Me.ClassNameAsWords

				If Len(deleteOKMethodResult.ErrorMessage) > 0 Then Return deleteOKMethodResult
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				If Len(deleteOKMethodResult.WarningMessage) > 0 Then Return deleteOKMethodResult
				deleteOKMethodResult.Result = IMethodResult.MethodResultStatus.Success
				Return deleteOKMethodResult
		End Select

	End Function


	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, _
	 ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' The worker instance is built without mDbTransaction, so its deletes do not join this
		' object's transaction.
		Return Me.DeleteRecordsByIds(New SeedYields(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' The new filter carries only the default deleted-date parameter from its constructor. The
	''' delete runs with no broadcast and without ignoring warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' Do not call me, call me indirectly via DeleteRecord()
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Seed Yields", ex)
		End Try
	End Function

	''' <summary>
	''' Only EnforceDelete calls ClearFilterParameters. Otherwise the filter keeps the default
	''' deleted-date parameter its constructor added.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function
	''' <summary>
	''' Deletes every record matching the given SubVarietyId through the base filter delete. The
	''' next two methods do the same for the two generation ids.
	''' </summary>
	Public Function DeleteRecordsBySubVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.SubVarietyId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByIssueGenerationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.IssueGenerationId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByRecallGenerationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.RecallGenerationId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


	''' <summary>
	''' Works on a separate instance, so this object's row is untouched. Clearing DeletedDate
	''' through the property resets RecordIsDeleted, and the save runs full validation, so a live
	''' duplicate makes reactivation throw. The cutoff for children is one minute before the old
	''' deletion time, for example 10:30 gives 10:29.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub ' Soft Delete Attribute has not been set.
		Dim rec As SeedYields = New SeedYields(mSysArgs, mDbTransaction)
		Dim opRes As IMethodResult = rec.OpenRecord(value)
		If opRes.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(opRes.ErrorMessage)
		End If
		Dim originalDeletedDate As DateTime = rec.DeletedDate.AddMinutes(-1)
		rec.DeletedDate = Constants.EmptyDateValue
		opRes = rec.SaveRecord()
		If opRes.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(opRes.ErrorMessage)
		End If
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' There are no child records, so there is nothing to reactivate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
	End Sub

	' *****************************************************************************
	' Fetch Method to return record(s) as an IQueryable list of type SeedYields.
	' Record(s) are loaded into a collection of SeedYields objects and the collection is passed 
	' back as an IQueryable object.
	'
	' ** Do not use this method if the record set will be large, use List() instead **
	' *****************************************************************************		
	Public Function SeedYieldss() As IQueryable(Of SeedYields)
		Return SeedYieldss(New FilterArguments)
	End Function

	''' <summary>
	''' Reads every column and loads each row into its own instance that shares mDbTransaction. The
	''' array is wrapped with AsQueryable, so any LINQ applied later runs in memory over rows that
	''' have already been fetched.
	''' </summary>
	Private Function SeedYieldss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of SeedYields)
		Dim col As New List(Of SeedYields)
		Dim row As DataRow
		Dim obj As SeedYields
		Dim dat As DataTable
		Dim sSelect As String = "SELECT  SeedYieldsId, SubVarietyId, MultiplicationFactor, IssueGenerationId, RecallGenerationId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SeedYields]"
		Dim sOrderBy As String = String.Empty

		Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
		End Using

		For Each row In dat.Rows
			obj = New SeedYields(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			col.Add(obj)
		Next
		Return col.ToArray.AsQueryable()
	End Function

	' *****************************************************************************
	' Fetch Method to return record(s) as a DataTable.
	' Record(s) are loaded into a DataTable and the Table is passed 
	' back as a DataTable object.	
	' *****************************************************************************		
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Only an empty OptionalStringArgument is supported locally; any other value throws
	''' SystemException. The WHERE clause is generated from the filter and placed before
	''' LIST_SQL_ORDER_BY.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSelect As String
		Dim sOrderBy As String
		Dim sGroupBy As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				ListAsDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else

				Select Case filterArgs.OptionalStringArgument
					Case ""
						sSelect = LIST_SQL
						sOrderBy = LIST_SQL_ORDER_BY
						sGroupBy = ""
					Case Else
						Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

				Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
					ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
				End Using

		End Select

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Returns an ID column and a Sub Variety column sorted by description. The first empty ORDER
	''' BY is overwritten before use.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSelect As String
		Dim sOrderBy As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				Dim sGroupBy As String = ""
				sOrderBy = ""
				sSelect = "SELECT  [dbo].[SeedYields].SeedYieldsId As [ID], [dbo].[SubVariety].SubVarietyDescription AS [Sub Variety] FROM [dbo].[SeedYields]  LEFT OUTER JOIN [dbo].[SubVariety] ON [dbo].[SeedYields].SubVarietyId = [dbo].[SubVariety].SubVarietyId"
				sOrderBy = " ORDER BY dbo.SubVariety.SubVarietyDescription ASC"

				Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
				Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
	End Function

	' aka "Seed Yield must be unique per Variety/Product Generation Issued/Product Generation Recalled combination."
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim parmNames As String() = {"SubVarietyId", "IssueGenerationId", "RecallGenerationId"}
		parmNames = GetMappedFieldNames(parmNames) ' get column names used by database table (may not be same name for UI)
		Return Data.IsRecordUniqueInDataTable(datTable, row, parmNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim sOrderBy As String = String.Empty
		Return FetchList(filterArgs, sOrderBy)
	End Function

	''' <summary>
	''' A Nothing filter is replaced by a new one, which brings the default deleted-date parameter.
	''' The INNER JOINs drop rows whose foreign keys match nothing, unlike LIST_SQL.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Dim sSelect As String
		Dim sFrom As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sFrom = ""

				sSelect = "SELECT [dbo].[SeedYields].SeedYieldsId AS [ID], [dbo].[SubVariety].SubVarietyId, [dbo].[SubVariety].SubVarietyDescription AS [Sub Variety], FORMAT([dbo].[SeedYields].MultiplicationFactor / 100, '#,0.##%') AS [Multiplication Factor], [dbo].[ProductGeneration].ProductGenerationId, [dbo].[ProductGeneration].ProductGenerationDescription AS [Issue Generation], ProductGeneration_1.ProductGenerationDescription AS [Recall Generation], [dbo].[SeedYields].DeletedDate AS [Deleted Date], [dbo].[SeedYields].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SeedYields]  INNER JOIN dbo.[SubVariety] ON [dbo].[SeedYields].[SubVarietyId] = dbo.[SubVariety].[SubVarietyId] INNER JOIN dbo.[ProductGeneration] ON [dbo].[SeedYields].[IssueGenerationId] = dbo.[ProductGeneration].[ProductGenerationId] INNER JOIN dbo.[ProductGeneration] AS ProductGeneration_1 ON [dbo].[SeedYields].[RecallGenerationId] = ProductGeneration_1.[ProductGenerationId]"

			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sFrom)
	End Function

	''' <summary>
	''' No fetch names exist locally, so local clients always get a SystemException.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				FetchDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				Select Case fetchName
					Case Else
						Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select

	End Function


	''' <summary>
	''' Local clients support no method names. The message goes back through errmsg and the result
	''' is False. The DataSet overload below works the same way.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				PerformGenericOperation = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.SoftwareService
				PerformGenericOperation = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function


	' *****************************************************************************
	' Fetch Method to return record(s) as a List of type SeedYields.
	' Record(s) are loaded into a List of SeedYields objects and the Collection is passed 
	' back as a List of SeedYields objects.	
	' *****************************************************************************		
	Public Function ListAsSeedYieldss() As List(Of SeedYields)
		' Passes Nothing as the filter, while SeedYieldss() passes a new FilterArguments with its
		' default deleted-date parameter.
		Return ListAsSeedYieldss(Nothing)
	End Function

	''' <summary>
	''' Loads rows the same way as SeedYieldss but returns the List itself.
	''' </summary>
	Private Function ListAsSeedYieldss(ByVal filterArgs As IFilterArguments) As List(Of SeedYields)
		Dim col As New List(Of SeedYields)
		Dim row As DataRow
		Dim obj As SeedYields
		Dim dat As DataTable

		Dim sSelect As String = "SELECT  SeedYieldsId, SubVarietyId, MultiplicationFactor, IssueGenerationId, RecallGenerationId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SeedYields]"
		Dim sOrderBy As String = String.Empty
		Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
		End Using
		For Each row In dat.Rows
			obj = New SeedYields(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			col.Add(obj)
		Next

		Return col
	End Function


	' *****************************************************************************
	' START: Insert 'Versions' of Fetch() for each column in table based on SeedYields
	' to each COLUMN 
	' *****************************************************************************


	' *****************************************************************************
	' SubVarietyId column
	' *****************************************************************************		

	Public Function SeedYieldssBySubVarietyId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SeedYields)

		' Each per-column helper sets DeletedDate ">=" to the caller's date alongside the column
		' match, so the caller chooses which deleted rows are included.
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubVarietyId("=") = value
		End With
		Return SeedYieldss(filterArgs)
	End Function

	Public Function ListAsDataTableBySubVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubVarietyId("=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsSeedYieldssBySubVarietyId(ByVal value As Integer, deletedDate As DateTime) As List(Of SeedYields)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubVarietyId("=") = value
		End With
		Return ListAsSeedYieldss(filterArgs)
	End Function

	Public Function FetchListForComboControlBySubVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubVarietyId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

	' *****************************************************************************
	' IssueGenerationId column
	' *****************************************************************************		

	Public Function SeedYieldssByIssueGenerationId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SeedYields)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.IssueGenerationId("=") = value
		End With
		Return SeedYieldss(filterArgs)
	End Function

	Public Function ListAsDataTableByIssueGenerationId(ByVal value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.IssueGenerationId("=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsSeedYieldssByIssueGenerationId(ByVal value As Integer, deletedDate As DateTime) As List(Of SeedYields)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.IssueGenerationId("=") = value
		End With
		Return ListAsSeedYieldss(filterArgs)
	End Function

	Public Function FetchListForComboControlByIssueGenerationId(ByVal value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.IssueGenerationId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

	' *****************************************************************************
	' RecallGenerationId column
	' *****************************************************************************		

	Public Function SeedYieldssByRecallGenerationId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SeedYields)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.RecallGenerationId("=") = value
		End With
		Return SeedYieldss(filterArgs)
	End Function

	Public Function ListAsDataTableByRecallGenerationId(ByVal value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.RecallGenerationId("=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsSeedYieldssByRecallGenerationId(ByVal value As Integer, deletedDate As DateTime) As List(Of SeedYields)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.RecallGenerationId("=") = value
		End With
		Return ListAsSeedYieldss(filterArgs)
	End Function

	Public Function FetchListForComboControlByRecallGenerationId(ByVal value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.RecallGenerationId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

	' *****************************************************************************
	' DeletedDate column
	' *****************************************************************************		

	Public Function SeedYieldssByDeletedDate(ByVal value As DateTime) As IQueryable(Of SeedYields)

		' Filters on the deleted-date cutoff alone. The other DeletedDate helpers below do the
		' same for each output form.
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return SeedYieldss(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsSeedYieldssByDeletedDate(ByVal value As DateTime) As List(Of SeedYields)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return ListAsSeedYieldss(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

	' *****************************************************************************
	' Fetch transaction record(s) by foreign key field and return a record count
	' *****************************************************************************

	' *****************************************************************************
	' SubVarietyId column
	' *****************************************************************************		

	Public Function RecordCountBySubVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

		' RecordCount in the base class counts rows under the same filter shape as the list
		' helpers above.
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubVarietyId("=") = value
		End With
		Return RecordCount(filterArgs)
	End Function

	' *****************************************************************************
	' IssueGenerationId column
	' *****************************************************************************		

	Public Function RecordCountByIssueGenerationId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.IssueGenerationId("=") = value
		End With
		Return RecordCount(filterArgs)
	End Function

	' *****************************************************************************
	' RecallGenerationId column
	' *****************************************************************************		

	Public Function RecordCountByRecallGenerationId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.RecallGenerationId("=") = value
		End With
		Return RecordCount(filterArgs)
	End Function

	' *****************************************************************************
	' DeletedDate column
	' *****************************************************************************		

	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return RecordCount(filterArgs)
	End Function

	' *****************************************************************************
	' END: Insert 'Versions' of Fetch() for each columns
	' *****************************************************************************	

	''' <summary>
	''' Used for deserialization of this object.
	''' </summary>
	Public Sub New()
		' Needed so the DataContract serializer can create an instance.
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
	''' Sets ClassNameAsWords, which the error messages in this class use, and UsesDeletedDate for
	''' the base class.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, _
		ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			' The setter creates a row if none exists, copies the dictionary in, and sets OldId
			' from it. A SeedYieldsId of 0 marks the record new, so the next save inserts it. CInt
			' throws if the id is DBNull.
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(Value, mDataRow)
			OldId = Me.ID
			mbIsNew = CInt(mDataRow("SeedYieldsId")) = 0
			RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
		End Set
	End Property

	''' <summary>
	''' Column defaults here set the starting state of AddNew and of every row from NewRow.
	''' CreatedDateTime has no default and stays DBNull until AddNew sets it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn
			col = New DataColumn("SeedYieldsId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("SubVarietyId", GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn("MultiplicationFactor", GetType(Decimal))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("IssueGenerationId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("RecallGenerationId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(DateTime))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub

	'	********************************************************************************
	' The FilterArguments Class is used to take a volitile number of arguments to be 
	' used for filter criteria when performing (ie listing or processing) records from a 
	' database via the procedures that make up this class.
	' ********************************************************************************

	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' The getter ignores arithOperator and reads the value by table and column only. The
		''' setter records the operator, which defaults to "=".
		''' </summary>
		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeedYieldsId, 0)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.SeedYieldsId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property [SubVarietyId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubVarietyId, 0)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property [MultiplicationFactor](Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.MultiplicationFactor, 0)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.MultiplicationFactor, DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Public Property [IssueGenerationId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.IssueGenerationId, 0)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.IssueGenerationId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property [RecallGenerationId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.RecallGenerationId, 0)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.RecallGenerationId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from-to filter on DeletedDate through the base SetDateRange.
		''' CreatedDateTimeRangeSet below does the same for CreatedDateTime.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new filter starts with the default deleted-date parameter.
		''' GetDeleteFilterArguments removes it only when EnforceDelete is set.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub
	End Class

	''' <summary>
	''' Id and SeedYieldsId hold the same column name. ToArray lists the columns in the same order
	''' as OpenRecordSelect.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "SeedYieldsId"
		Public Const SeedYieldsId As String = "SeedYieldsId"
		Public Const SubVarietyId As String = "SubVarietyId"
		Public Const MultiplicationFactor As String = "MultiplicationFactor"
		Public Const IssueGenerationId As String = "IssueGenerationId"
		Public Const RecallGenerationId As String = "RecallGenerationId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  SeedYieldsId, SubVarietyId, MultiplicationFactor, IssueGenerationId, RecallGenerationId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SeedYields]"

		Public Shared Function ToArray() As String()
			Return New String() {SeedYieldsId, SubVarietyId, MultiplicationFactor, IssueGenerationId, RecallGenerationId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
End Class
