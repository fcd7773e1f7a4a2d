' Maps one row of the [dbo].[ItemBrand] table onto a business object whose values live in a single
' DataRow, mDataRow, while the base class supplies the shared open, count, delete and audit
' machinery. Most operations branch on mSysArgs.ClientType. Client-server and multi-user clients
' hand the work to DalvaVanProvider. Other client types build SQL here and run it through the Data
' helpers inside mDbTransaction. A local save validates the fields, checks for a duplicate code
' and a stale ConcurTimeStamp, then runs an INSERT, or an UPDATE guarded by that timestamp, and
' reads back the new id and stamp. Delete and reactivate consult linked Product records, and the
' nested FilterArguments class turns property assignments into the WHERE conditions used by the
' list, count and lookup methods.
#Region "Option Statements"

Option Explicit On


#End Region


#Region "Imports Statements"

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.Interfaces

#End Region


''' <summary>
''' Each instance wraps one ItemBrand row. OldId is reset to 0 by AddNew and Clone, and is set from
''' ID after a successful save or a RecordData assignment. The UPDATE statement and the timestamp
''' check target OldId rather than the current ID.
''' </summary>
<DataContract()> _
Public Class ItemBrand
	Inherits BaseBusinessClass
	Implements IFileImportObjectValidator, ICharacteristicType

#Region "Class Specific Constants"
	''' <summary>
	''' This one column name serves as DisplayMember, as the description filter column, as the
	''' description parameter name and as a case label in GetPropertysFieldName, so renaming it
	''' changes all of those at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ItemBrandDescription"
	Public Const ClassNameToText As String = "Item Brand"

	''' <summary>
	''' Passed as the table qualifier to every FilterArguments call and returned by TableName, so
	''' filter conditions are written against this schema-qualified name.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[ItemBrand]"
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Added by ValidateRecordUsingDatabase under the "ConcurTimeStamp" key when IsTimeStampCurrent
	''' reports that the row changed after it was opened.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Used only by the local branch of ListAsDataTable, which hands it to Data.CreateCommand
	''' together with the filter clause and LIST_SQL_ORDER_BY. The code and description columns get
	''' display aliases containing spaces, while ItemBrandId keeps its raw name.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT ItemBrandId, ItemBrandCode As [Item Brand Code], ItemBrandDescription As [Item Brand Description] FROM [dbo].[ItemBrand]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ItemBrandDescription"

#End Region

#Region "Class Specific Private Variables"
#End Region

#Region "Class Specific Filter Arguments Structure"
	''' <summary>
	''' Arguments used in filtering data used in collections, .SetValue() methods
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region " Public Properties "
		''' <summary>
		''' The operator is chosen at assignment time. For example, .Id("&lt;&gt;") = 7 stores the
		''' condition ItemBrandId &lt;&gt; 7, as ValidateRecordUsingDatabase does, while a plain .Id
		''' = 7 uses "=". The getter ignores the operator and returns the stored value, or 0 when
		''' none is set.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "ItemBrandId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ItemBrandId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The code filter is passed as DbType.AnsiString. The getter falls back to an empty string
		''' when no condition has been set.
		''' </summary>
		Public Property ItemBrandCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "ItemBrandCode", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ItemBrandCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property ItemBrandDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The ByDeletedDate list methods near the end of the class assign this property with
		''' "&gt;=".
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets both bounds on DeletedDate in a single call instead of two separate operator
		''' assignments.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		''' <summary>
		''' Paired with Id by IsTimeStampCurrent so that a match needs both the key and the exact
		''' binary stamp.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every FilterArguments created with New carries this default DeletedDate parameter. The
		''' lookups below call ClearFilterParameters before adding their own conditions, while
		''' DeleteAllRecords, ItemBrands() and the parameterless list overloads use the object as
		''' constructed.
		''' </summary>
		Public Sub New()
			MyBase.New()
			AddDefaultDeletedDateParameter(ItemBrand.TABLE_NAME, "DeletedDate")
		End Sub
#End Region

	End Class
#End Region

#Region "Class Specific Field Name Constants Structure"

	''' <summary>
	''' Column names as constants. Id and ItemBrandId name the same key column, so either can be
	''' used where a key name is expected.
	''' </summary>
	Public Class FieldNames

		Public Const Id As String = "ItemBrandId"
		Public Const ItemBrandId As String = "ItemBrandId"
		Public Const ItemBrandCode As String = "ItemBrandCode"
		Public Const ItemBrandDescription As String = "ItemBrandDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' Its column order matches ToArray and the columns built in mDataTableInit.
		''' GetOpenRecordSelect returns it for the base class's open methods.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  ItemBrandId, ItemBrandCode, ItemBrandDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ItemBrand]"

		''' <summary>
		''' InitDataRow and GetFieldNames both read this array. Adding a column means updating it
		''' together with OpenRecordSelect, mDataTableInit and the insert and parameter builders.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"ItemBrandId", ItemBrandCode, ItemBrandDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function

	End Class

#End Region

#Region "Class Specific Method Overloads"

	''' <summary>
	''' Translates the name of a member used in a filter expression into its column. Only the six
	''' listed names are accepted. For example, "ItemBrandCode" returns "ItemBrandCode", while a
	''' member named "Products" raises NotSupportedException with that name in the message.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
		Select Case m.Name

			Case "ID" : Return FieldNames.Id
			Case "ItemBrandCode" : Return FieldNames.ItemBrandCode
			Case DISPLAY_FIELDNAME : Return FieldNames.ItemBrandDescription
			Case "DeletedDate" : Return FieldNames.DeletedDate
			Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp

			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#Region "CreateInstanceOfFilterArguments"

	''' <summary>
	''' Lets base-class code that works through IFilterArguments obtain this class's
	''' FilterArguments, including the DeletedDate parameter its constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

#End Region

	''' <summary>
	''' Explicit interface member that forwards to the overridable FindMember, so
	''' ICharacteristicType callers also receive "ItemBrandCode".
	''' </summary>
	Private ReadOnly Property ICharacteristicType_FindMember() As String Implements ICharacteristicType.FindMember
		Get
			Return Me.FindMember
		End Get
	End Property

	Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
		Get
			Return ClassNameToText
		End Get
	End Property

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns UniqueDescription, which holds the code alone. For code "BR01" the text is "BR01".
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

	''' <summary>
	''' The unique description is built from ItemBrandCode only, which is the same column that
	''' ValidateRecordUsingDatabase keeps unique.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sbUnique As New System.Text.StringBuilder
			If sbUnique.Length > 0 Then sbUnique.Append(", ")
			sbUnique.Append(Me.ItemBrandCode)

			Return sbUnique.ToString
		End Get
	End Property


	''' <summary>
	''' Names the code column as the member used for find lookups, both here and through
	''' ICharacteristicType_FindMember.
	''' </summary>
	Public Overrides ReadOnly Property [FindMember] As String
		Get
			Return "ItemBrandCode"
		End Get
	End Property

	''' <summary>
	''' PrimaryKeyFieldName and ValueMember both return "ItemBrandId" while DisplayMember returns
	''' the description column, so a bound list stores the id and shows the description.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements ICharacteristicType.PrimaryKeyId
		Get
			Return FieldNames.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.Id
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Return True if the Data has been updated since initialisation
	''' </summary>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated

		End Get
	End Property
#End Region

#Region "Business Properties And Methods"

	''' <summary>
	''' StringLength(10) and Required feed data-annotation validation, and ValidateRecord repeats
	''' the empty check at save time. The getter uses CStr on the row value. A new row never holds
	''' DBNull here, because mDataTableInit gives this column a default of "".
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey(ItemBrand.TABLE_NAME, "ItemBrandCode")>
	<StringLength(10)>
	<Required(ErrorMessage:="Code is required")>
	Public Property ItemBrandCode() As String
		Get
			Return CStr(mDataRow("ItemBrandCode"))
		End Get
		Set(ByVal value As String)
			' Trim runs before the value is stored, so "  BR01 " is kept as "BR01" and both the
			' duplicate-code check and the save see the trimmed code. An input of only spaces
			' becomes "" and then fails ValidateRecord.
			mDataRow("ItemBrandCode") = Trim(value)
		End Set
	End Property
	''' <summary>
	''' Stored in the ItemBrandDescription column and exposed through
	''' ICharacteristicType.DescriptionField. It is limited to 50 characters and trimmed in the same
	''' way as the code.
	''' </summary>
	<DisplayName("Description")>
	<RadPropertyKey(ItemBrand.TABLE_NAME, ItemBrand.DISPLAY_FIELDNAME)>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
		Get
			Return CStr(mDataRow(ItemBrand.DISPLAY_FIELDNAME))
		End Get
		Set(ByVal value As String)
			mDataRow(ItemBrand.DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property
	<DisplayName("Deleted Date")>
	<RadPropertyKey(ItemBrand.TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal value As Date)
			' Date.MinValue is normalised to Constants.EmptyDateValue before the flag is
			' recomputed. Assigning either of those values marks the record live, and any other
			' date sets RecordIsDeleted to True. The row and the flag therefore always change
			' together.
			If value = Date.MinValue Then value = Constants.EmptyDateValue
			Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property
	<DisplayName("Created Date Time")>
	<RadPropertyKey(ItemBrand.TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' The CreatedDateTime column has no default in mDataTableInit, so it stays DBNull
			' until AddNew or an open fills it, and it reads as Date.MinValue until then. It is
			' not among the INSERT columns, so the value AddNew sets is held only in memory.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue Else Return CDate(mDataRow("CreatedDateTime"))
		End Get
	End Property
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(ItemBrand.TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' A new row has no stamp until its first successful save reads one back, so the getter
			' returns Nothing for DBNull rather than failing the cast.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

#End Region

#Region "Child List Properties And Methods"

	''' <summary>
	''' Runs a new query on every read. It creates a Product helper on the same transaction and
	''' passes this brand's id along with CreatedDateTime as the date argument.
	''' </summary>
	Public ReadOnly Property Products As List(Of Product)
		Get
			Dim chdItem As New Product(mSysArgs, mDbTransaction)
			Return chdItem.ListAsProductsByItemBrandId(CInt(ID), CreatedDateTime)
		End Get
	End Property

#End Region

#Region "Add/Clone Methods"

	''' <summary>
	''' CreateDataRow supplies a row carrying the defaults from mDataTableInit: id 0, empty code and
	''' description, and DeletedDate set to EmptyDateValue. OldId 0 together with mbIsNew makes the
	''' next SaveRecord run an INSERT.
	''' </summary>
	Public Overrides Sub AddNew()

		mbIsNew = True
		OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()

		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' What to do when the user clicks on the "clone" button.
	''' Typically, this will be an "AddNew()" with a few (selected) properties copied from the original object.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub Clone()

		' Keeps every current column value and clears only the key, so the next SaveRecord inserts
		' a copy. The duplicate-code check looks for the same code under a different id, so a
		' clone whose code is left unchanged matches the original row and is refused until the
		' code is edited.
		mbIsNew = True
		OldId = 0
		mDataRow("ItemBrandId") = 0

	End Sub

#End Region

#Region "Record Exists Methods"
	''' <summary>
	''' Check If record Exists with the given filterargs values
	''' </summary>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	''' <summary>
	''' Check if record Exists by the primary key.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull returns False without a query. Any other value goes through CInt, so a string
		' such as "12" becomes 12 before the key filter is passed to the filter overload.
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id = CInt(value)
			End With
			Return RecordExists(filterArgs)
		End If
	End Function

#End Region

#Region "Init DataRow"

	''' <summary>
	''' Creates a throwaway ItemBrand only to borrow a blank row from its mDataTable, which carries
	''' the column defaults. It then passes that row, the caller's row and the field list to the
	''' base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim newRow As DataRow = New ItemBrand(mSysArgs, mDbTransaction).mDataTable.NewRow
		InitDataRow(dataRow, newRow, FieldNames.ToArray)
	End Sub

#End Region

#Region "GetIdByCode"
	''' <summary>
	''' Method to get Id for a properky key name (end in Code) for a given value.
	''' </summary>
	''' <param name="value">The value of the properky key we want to find the Id for</param>
	''' <returns>The object Id as an Integer, or 0 if not resolved.</returns>
	Public Function GetIdByCode(ByVal value As String) As Integer
		' The base generic lookup is asked for an Integer key, matching the Int32 ItemBrandId
		' column.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
#End Region

#Region "GetFieldNames"
	''' <summary>
	''' Returns the name of the fields in the [dbo].[ItemBrand] table as an array.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function
#End Region

#Region "OpenRecord Methods"

	''' <summary>
	''' Open the record from the database using the Primary Key value.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
		' CInt(Nothing) is 0, so both Nothing and 0 return InvalidArguments without touching the
		' database. A non-numeric string throws InvalidCastException from CInt instead.
		If CInt(value) = 0 Then
			Return New MethodResult(MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function
	''' <summary>
	''' Open the record from the database using FilterArguments
	''' </summary>
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Looks up a record by exact code equality after clearing the default filter parameters.
	''' ValidateRecordForImport relies on it to load the row matching an imported code.
	''' </summary>
	Public Function OpenRecordByItemBrandCode(ByVal itemBrandCode As String) As IMethodResult
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ItemBrandCode = itemBrandCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Uses the same code-only filter as OpenRecordByItemBrandCode but only asks whether a match
	''' exists.
	''' </summary>
	Public Function RecordExistsForItemBrandCode(ByVal itemBrandCode As String) As Boolean
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ItemBrandCode = itemBrandCode
		End With
		Return RecordExists(filterArgs)
	End Function

#End Region

#Region "Save Record Methods"

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The action is fixed from mbIsNew before either branch runs. SaveNew or SaveEdit then travels
	''' to the broadcast and, on the local path, to SaveRecordAudit.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim result As IMethodResult = New MethodResult
		Dim action As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			action = zalbeRexAction.SaveNew
		Else
			action = zalbeRexAction.SaveEdit
		End If

		' Client-server and multi-user clients hand the whole save to DalvaVanProvider, with no
		' local validation. A provider failure is reported as Unknown with its error message.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Dim myMethodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myMethodResult.ErrorMessage) Then
					If broadCastEvents Then Broadcast(action, Me.ID)
					myMethodResult.Result = MethodResultStatus.Successful
				Else
					myMethodResult.Result = MethodResultStatus.Unknown
				End If
				Return myMethodResult
			Case Else

				' Cleared at the start of every local save so that an earlier stale-update failure
				' does not carry over. It is set to True again only when the statement affects no
				' rows.
				ReOpenRequired = False
				Dim valErrors As List(Of IValidateRecordResult)
				' Field checks and database checks fill one list, so the caller receives every
				' problem in a single result. These include empty code or description, a duplicate
				' code, and a stale timestamp.
				valErrors = ValidateRecord()
				ValidateRecordUsingDatabase(valErrors)

				If valErrors.Count > 0 Then
					' Do Not Save Record. Just Return
					Return New MethodResult(valErrors)
				Else
					' An unchanged record returns Successful without running SQL, writing an audit
					' entry or broadcasting.
					If HasChanges = False Then
						Return New MethodResult(MethodResultStatus.Successful)
					End If

					Try
						Dim myDbCommand As System.Data.Common.DbCommand
						myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

						' The UPDATE's WHERE needs both @WhereId and the stamp held since the open
						' to match. A zero count from Data.ExecuteNonQuery therefore means the row
						' is gone or was saved by someone else, and the caller is told to reopen
						' it.
						If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
							ReOpenRequired = True
							Return New MethodResult(MethodResultStatus.OpenRecordRequired)
						Else
							If mbIsNew Then
								' For an insert, the batch's trailing SELECT put SCOPE_IDENTITY
								' into the ReturnId output parameter, and the new key is copied
								' into the row from there.
								mDataRow("ItemBrandId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
							End If
							' Stores the stamp the batch read back, so the next UPDATE from this
							' object compares against the row's current value rather than the
							' value it was opened with.
							If "ConcurTimeStamp".Length > 0 Then
								mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
							End If
							' The audit runs before AcceptChanges. AcceptChanges comes after the
							' id and stamp are written, so those values become the row's original
							' values. OldId then follows ID so that later updates target the saved
							' key, and clearing mbIsNew makes the next save an UPDATE.
							Me.SaveRecordAudit(action)
							mDataRow.AcceptChanges()
							If broadCastEvents Then Broadcast(action, Me.ID)
							OldId = ID
							mbIsNew = False
							result.Result = MethodResultStatus.Successful
						End If

					Catch ex As Exception
						' mbIsNew and OldId are left as they were, so a retry after an exception
						' issues the same kind of statement against the same key.
						result = New MethodResult("Error Saving Item Brand", ex)
					End Try
					Return result

				End If
		End Select
	End Function

#End Region

#Region "SaveCheckedList Method"
	''' <summary>
	''' Update the child list table in the database with the given list
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

		' Client-server and multi-user clients send the whole checked and unchecked set to the
		' provider and receive Successful or Unknown.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Dim myMethodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) Then
					myMethodResult.Result = MethodResultStatus.Successful
				Else
					myMethodResult.Result = MethodResultStatus.Unknown
				End If
				Return myMethodResult
			Case Else

				' Locally, each checked id with no matching row leads to AddNew and a save without
				' broadcasting. Each unchecked id that exists is deleted with EnforceDelete set.
				' The first failing save or delete ends the method with that result, so later ids
				' are not processed.
				Dim parentIdValue As Integer = CInt(parentId)
				' Loop thru and add any new values
				Dim filterArgs As New FilterArguments
				With filterArgs
					For i As Integer = 0 To checkedValues.Length - 1
						Dim val As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						.Id = val
						If Not Me.RecordExists(filterArgs) Then
							Me.AddNew()
							Dim saveResult As IMethodResult = Me.SaveRecord(False)
							If saveResult.Result <> MethodResultStatus.Successful Then
								Return saveResult
							End If
						End If
					Next
					' Loop thru and remove any non selected values
					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim val As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id = val
						If Me.RecordExists(filterArgs) Then
							Me.EnforceDelete = True
							Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
							If deleteResult.Result <> MethodResultStatus.Successful Then
								Return deleteResult
							End If
						End If
					Next
				End With
				Return New MethodResult(MethodResultStatus.Successful)
		End Select
	End Function

#End Region

#Region "NeedsRecordUpdate Method"
	''' <summary>
	''' Determine whether the record data has changed (and therefore record needs updating).
	''' </summary>
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges

		End Get
	End Property
#End Region

#Region "Save Update Insert Delete Methods"

	''' <summary>
	''' Chooses the INSERT or UPDATE builder from mbIsNew, then adds the shared parameters, with
	''' bIsInsert deciding the timestamp parameter's direction. SaveRecord passes mbIsNew as
	''' bIsInsert, so the two agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim myDbCommand As System.Data.Common.DbCommand
		If mbIsNew Then
			myDbCommand = Me.CreateInsertDbCommand(myDb)
		Else
			myDbCommand = Me.CreateUpdateDbCommand(myDb)
		End If
		Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

		Dim sql As New StringBuilder
		sql.Append("INSERT INTO [dbo].[ItemBrand](")
		sql.Append(FieldNames.ItemBrandCode)
		sql.Append(", ItemBrandDescription")
		sql.Append(", " & FieldNames.DeletedDate)
		sql.Append(") VALUES(")
		sql.Append(" @ItemBrandCode")
		sql.Append(", @ItemBrandDescription")
		sql.Append(", @DeletedDate")
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ItemBrand] WHERE ItemBrandId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sql.ToString)


	End Function
	''' <summary>
	''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause pairs the key with
	''' the stamp for optimistic concurrency, and the trailing SELECT reads the stamp the server
	''' assigned after the update.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
		' @ PrimaryId parameter is created automatically
		Dim sql As New StringBuilder
		sql.Append("UPDATE [dbo].[ItemBrand] SET ")
		sql.Append(Me.SaveRecordUpdateSQLGet)
		sql.Append(" WHERE ItemBrandId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ItemBrand] WHERE ItemBrandId=@WhereId")

		Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' The key parameter takes OldId, not ID, so the update goes to the row that was opened or
		' last saved.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand

	End Function

	''' <summary>
	''' The code, description and DeletedDate parameters feed both statements. ConcurTimeStamp is
	''' added directly to the SqlCommand's parameters, so the command must be a SqlCommand or the
	''' cast throws InvalidCastException.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, FieldNames.ItemBrandCode, DbType.String, Me.ItemBrandCode)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DescriptionField)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

		Dim g1 As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		' An insert has no stamp yet, so the parameter is output only. An update sends the current
		' stamp for the WHERE comparison and receives the new one through the same parameter.
		If bIsInsert Then
			g1.Direction = ParameterDirection.Output
		Else
			g1.Direction = ParameterDirection.InputOutput
			g1.Value = Me.ConcurTimeStamp
		End If

		' Filled by the SELECT in both batches: with SCOPE_IDENTITY for an insert, and with
		' @WhereId for an update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

	End Sub

#End Region

#Region "ValidateRecord Delete Methods"

	''' <summary>
	''' Checks only for missing values. Because the setters trim, a code of "   " arrives as "" and
	''' is reported. The returned list is empty when both fields are present.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

		' Initialise composite list of  error messages        
		Dim colErrors As New List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(Me.ItemBrandCode) Then
			colErrors.Add(New ValidateRecordResult(ItemBrand.FieldNames.ItemBrandCode, "Code must be specified."))
		End If
		If String.IsNullOrEmpty(Me.DescriptionField) Then
			colErrors.Add(New ValidateRecordResult(ItemBrand.DISPLAY_FIELDNAME, "Description must be specified."))
		End If
		Return colErrors
	End Function

	''' <summary>
	''' Counts rows with the same code but a different id. For example, saving a new brand with ID 0
	''' and code "BR01" while row 12 holds "BR01" gives a count of 1 and an error. Editing row 12
	''' itself excludes it through the Id("&lt;&gt;") condition.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ItemBrandCode = ItemBrandCode
			.Id("<>") = CInt(ID)
		End With
		If RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult(FieldNames.ItemBrandCode, String.Concat("A record with this Code already exists.", "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary.")))
		End If

		' The stale-stamp error is added to the same list, so SaveRecord refuses to save before
		' the UPDATE's own timestamp guard is reached.
		If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

	End Sub
	''' <summary>
	''' Builds a filter on OldId plus the stamp held in the row, then asks the base overload whether
	''' a row with both values still exists.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(OldId)
			.ConcurTimeStamp = ConcurTimeStamp
		End With
		Return Me.IsTimeStampCurrent(filterArgs)
	End Function

#Region "DeleteRecord Methods"

#Region "DeleteRecord"
	''' <summary>
	''' Delete the ItemBrand record from the database.
	''' - Implements at Business Rules layer
	''' - Called by Client code.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Two paths follow. The provider path delegates everything, passing EnforceDelete along.
		' The local path opens, checks and deletes, then sets RecordIsDeleted, audits and
		' broadcasts.
		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.InvalidArguments, String.Concat("Unable to delete ", ClassNameAsWords, " & record where ItemBrandId has not been specified."))
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Dim myMethodResult As IMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myMethodResult.ErrorMessage) Then
					If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
					myMethodResult.Result = MethodResultStatus.Successful
				Else
					myMethodResult.Result = MethodResultStatus.Unknown
				End If
				Return myMethodResult
			Case Else

				Dim myMethodResult As IMethodResult
				' The local steps run in a set order, and each step's failure result is returned
				' unchanged. First the record is opened, which loads its DeletedDate. If the open
				' succeeded, the DeletedDate is earlier than the server date and EnforceDelete is
				' off, Successful is returned without deleting. Then DeleteRecordOK runs with
				' warnings ignored, then DeleteChildren, and only then the DELETE statement.
				Try
					' First, need to open the record
					myMethodResult = OpenRecord(value)
					' Check If record can only be deleted if Deleted Date has past
					If myMethodResult.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(MethodResultStatus.Successful)
					' Return any error / warning messages if stale object.
					If myMethodResult.Result <> MethodResultStatus.Successful Then Return myMethodResult
					' Check if we can proceed with the deletion
					myMethodResult = Me.DeleteRecordOK(value, True)
					If myMethodResult.Result <> MethodResultStatus.Successful Then Return myMethodResult
					' Delete All detail records with a DeletedDate less than current
					myMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If myMethodResult.Result <> MethodResultStatus.Successful Then Return myMethodResult

					Dim filterArgs As New FilterArguments()
					With filterArgs
						.ClearFilterParameters()
						.Id = CInt(value)
					End With
					' The base CreateDeleteDbCommand builds the statement from the key filter, and
					' the Using block disposes it. The affected-row count is not checked, so the
					' success result follows whenever no exception is thrown.
					Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
					End Using

					' Marks this object deleted and writes the delete audit before the optional
					' broadcast carries the original key value.
					Me.RecordIsDeleted = True
					Me.DeleteRecordAudit()
					' Broadcast the delete.
					If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
					' Return success to the client
					myMethodResult = New MethodResult(MethodResultStatus.Successful)


				Catch ex As Exception
					' A SqlException with this Number is routed through
					' CreateForeignKeyConstraintErrorMessage. Any other exception gets the
					' generic delete message.
					If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
						myMethodResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

					Else
						myMethodResult = New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
					End If
				End Try
				Return myMethodResult
		End Select
	End Function
#End Region

#Region "DeleteRecordOK"

	''' <summary>
	''' The result starts as InvalidArguments, so any path that returns myMR without setting
	''' Successful reports failure.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim myMR As New MethodResult(MethodResultStatus.InvalidArguments)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMR.ErrorMessage, myMR.WarningMessage, ignoreWarnings) Then
					myMR.Result = MethodResultStatus.Successful
				Else
					myMR.Result = MethodResultStatus.InvalidArguments
				End If
				Return myMR
			Case Else

				' Locally, counts the Product rows linked to this brand as of Date.Now. With 3
				' such rows, the error line names the class, the count 3 and the Product class
				' words, and InvalidArguments is returned.
				Dim sClassName As String = Me.ClassNameAsWords
				Dim myProduct As New Product(mSysArgs, mDbTransaction)
				Dim itemCount As Integer = myProduct.RecordCountByItemBrandId(CInt(value), Date.Now)
				If itemCount > 0 Then
					myMR.ErrorMessage &= sClassName & " is currently assigned to " & itemCount & " " & myProduct.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
				End If

				' An error always wins. Otherwise, ignoreWarnings returns a new Successful result.
				' This branch adds no warning text, so with no error it ends at the final
				' Successful branch.
				If Len(myMR.ErrorMessage) > 0 Then
					Return myMR
				ElseIf ignoreWarnings Then
					Return New MethodResult(MethodResultStatus.Successful)
				ElseIf Len(myMR.WarningMessage) > 0 Then
					Return myMR
				Else
					myMR.Result = MethodResultStatus.Successful
					Return myMR

				End If
		End Select
	End Function

#End Region

#Region "DeleteRecordsByIds"

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' The base routine receives a fresh ItemBrand built from mSysArgs to work with, along with
		' the ids and the three flags.
		Return MyBase.DeleteRecordsByIds(New ItemBrand(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

#End Region

#Region "DeleteAllRecords"

	''' <summary>
	''' Passes a FilterArguments exactly as constructed, holding only its constructor's DeletedDate
	''' parameter, together with two False flags.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

#End Region

#Region "DeleteChildren"

	''' <summary>
	''' Returns Successful without touching any table. Linked Product rows are handled earlier,
	''' because DeleteRecordOK refuses the delete while any exist.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try

			Return New MethodResult(MethodResultStatus.Successful)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Item Brand", ex)
		End Try
	End Function

#End Region

#End Region

#End Region

#Region "GetDeleteFilterArguments Method"

	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

#End Region

#Region "ReActivateRecord Methods"
	''' <summary>
	''' Works on a separate ItemBrand so this object's row is not replaced, and throws
	''' ApplicationException with the provider message if the open or the save fails. The child
	''' threshold is one minute before the stored DeletedDate: a brand deleted at 10:30 passes
	''' 10:29.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub

		' Ok, The DeletedDatefield exists so is the tablename field
		' Get delete date from main db table
		Dim mainItemBrand As New ItemBrand(mSysArgs, mDbTransaction)
		Dim myMR As IMethodResult = mainItemBrand.OpenRecord(value)
		If (myMR.Result <> MethodResultStatus.Successful) Then
			Throw New ApplicationException(myMR.ErrorMessage)
		End If
		Dim originalDeletedDate As Date = mainItemBrand.DeletedDate.AddMinutes(-1)
		' Reset the delete date for this record
		mainItemBrand.DeletedDate = Constants.EmptyDateValue
		myMR = mainItemBrand.SaveRecord()
		If myMR.Result <> MethodResultStatus.Successful Then
			Throw New ApplicationException(myMR.ErrorMessage)
		End If

		Me.ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' Lists the products for this brand using the threshold from ReActivateRecord and reactivates
	''' each one through its own ReActivateRecord, so each product handles its own children.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
		Dim item As New Product(mSysArgs, mDbTransaction)
		Dim childItems As List(Of Product) = item.ListAsProductsByItemBrandId(CInt(value), originalDeletedDate)
		For Each childItem As Product In childItems
			childItem.ReActivateRecord(childItem.ID)
		Next
	End Sub

#End Region

#Region "List and fetch methods"

#Region "Fetch standard list as IQueryable"
	''' <summary>
	''' Fetch ItemBrand collection object.
	''' </summary>   
	''' <returns>IQueryable ItemBrand object</returns>
	Public Function ItemBrands() As IQueryable(Of ItemBrand)
		' Uses a new FilterArguments, so the constructor's DeletedDate parameter applies. The
		' result is an in-memory array wrapped with AsQueryable, so any later LINQ runs over
		' loaded objects rather than as SQL.
		Return ItemBrands(New FilterArguments)
	End Function
	Private Function ItemBrands(ByVal filterArgs As IFilterArguments) As IQueryable(Of ItemBrand)

		' if record does not exist, do not attempt to read it in.
		Dim itemBrandList As New List(Of ItemBrand)
		Dim dTable As DataTable
		Dim item As ItemBrand
		Dim sSQL As String

		sSQL = "SELECT  ItemBrandId, ItemBrandCode, ItemBrandDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ItemBrand]"
		Dim orderBySql As String = String.Empty
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderBySql)
			dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		' Each result row becomes its own ItemBrand on the same transaction, loaded through
		' OpenRecordByDataRow rather than a separate query.
		For Each dRow As DataRow In dTable.Rows
			item = New ItemBrand(mSysArgs, mDbTransaction)
			item.OpenRecordByDataRow(dRow)
			itemBrandList.Add(item)
		Next

		Return itemBrandList.ToArray.AsQueryable

	End Function

#End Region

#Region "Fetch Standard List As DataTable"

	''' <summary>
	''' Standard list as DataTable
	''' </summary>
	''' <returns></returns>
	''' <remarks>An alternative method to ItemBrand() which returns us a databable</remarks>
	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		' Uses a new FilterArguments carrying the constructor's DeletedDate parameter.
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Standard list as DataTable
	''' </summary>
	''' <returns></returns>
	''' <remarks>An alternative method to ItemBrand() which returns us a databable</remarks>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else

				Dim sSQL As String, orderBySql As String, sqlGroupBy As String, filterSql As String
				' Only an empty OptionalStringArgument is accepted. Any other value throws
				' SystemException before a query is built.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sSQL = LIST_SQL
						orderBySql = LIST_SQL_ORDER_BY
						sqlGroupBy = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				'Added to process filterargs as parameters 
				filterSql = Data.CreateWhereFromArrayList(filterArgs)
				Dim dTable As DataTable
				' The command combines LIST_SQL, the WHERE text from CreateWhereFromArrayList, the
				' description ordering and the empty GROUP BY, and is disposed once the table has
				' been filled.
				Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, filterSql, orderBySql, sqlGroupBy)
					dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using
				Return dTable
		End Select
	End Function

#End Region

#Region "Fetch List For Combo Control"

	''' <summary>
	''' Fetch the list for a combo box
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
		' Delegates with a new FilterArguments, so the constructor's DeletedDate parameter also
		' applies to the combo list.
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Fetch a list (as datatable) to be used for a combo control
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

		' Returns columns aliased ID, Code and Description, ordered by code and then description.
		' The base overload runs the assembled pieces, and any other OptionalStringArgument
		' throws.
		Dim sSql, orderBySql, sqlGroupBy, filterSql As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlGroupBy = ""
				orderBySql = ""
				sSql = "SELECT " _
					& " [dbo].[ItemBrand].ItemBrandId As [ID], [dbo].[ItemBrand].ItemBrandCode AS [Code], [dbo].[ItemBrand].ItemBrandDescription AS [Description]" _
					& " FROM [dbo].[ItemBrand]"
				' orderBySql must correspond with sort order of list as needs to return the Id
				' of the record being modified (even if Code & Description are the same)
				orderBySql = " ORDER BY [dbo].[ItemBrand].ItemBrandCode ASC, [dbo].[ItemBrand].ItemBrandDescription ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		'Added to process filterargs as parameters 
		filterSql = Data.CreateWhereFromArrayList(filterArgs)

		' The base overload receives the select, filter, ordering and grouping text separately
		' rather than a single SQL string.
		Return FetchListForComboControl(filterArgs, sSql, filterSql, orderBySql, sqlGroupBy)
	End Function

#End Region

#Region "Fetch List Test Uniqueness"
	''' <summary>
	''' Test uniqueness of values in datatable row by database unique keys.
	''' The datatable is expected to be a fetchlist result, eg.
	''' SELECT [dbo].[ItemBrand].Id AS [ID], [dbo].[ItemBrand].ItemBrandCode AS [Code], [dbo].[ItemBrand].ItemBrandDescription AS [Description] FROM [dbo].[ItemBrand]
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		' Create array list containing the database unique key values
		Dim aFields As String() = {FieldNames.ItemBrandCode}

		' Check value against the datTable field name(s)
		aFields = GetMappedFieldNames(aFields)
		' Only the code column forms the uniqueness key. It is mapped to the DataTable's own
		' column names before the row is compared with the others.
		Return Data.IsRecordUniqueInDataTable(datTable, row, aFields)
	End Function

#End Region

#Region "FetchList with no Mapped Field Name (As Datatable)"

	''' <summary>
	''' This fetchlist performs BOTH the fetchlist select and fetchlist where clauses.
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns>List of ItemBrands as a data table</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		' Forwards to the two-argument overload with an empty string as the ordering, so this
		' class adds no ORDER BY of its own.
		Dim sqlGroupBy As String = String.Empty
		Return FetchList(filterArgs, sqlGroupBy)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sSql, sqlGroupBy, filterSql As String
		' Nothing is replaced by a new FilterArguments, which carries the constructor's
		' DeletedDate parameter. The query then returns the key, code, description, DeletedDate
		' and stamp under display aliases.
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sSql = "SELECT " _
					& "[dbo].[ItemBrand].ItemBrandId AS [ID], [dbo].[ItemBrand].ItemBrandCode AS [Code], [dbo].[ItemBrand].ItemBrandDescription AS [Description], [dbo].[ItemBrand].DeletedDate AS [Deleted Date], [dbo].[ItemBrand].ConcurTimeStamp AS [Concur Time Stamp]" _
					& " FROM [dbo].[ItemBrand] "
				sqlGroupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		'Added to process filterargs as parameters 
		filterSql = Data.CreateWhereFromArrayList(filterArgs)

		Return MyBase.FetchList(filterArgs, sSql, filterSql, orderBySql, sqlGroupBy)

	End Function

#End Region

#Region "Fetch DataSet Methods"

	''' <summary>
	''' Fetch the dataset identified by the fetch name and arguments. Return a dataset.
	''' - Implements at Data Access layer
	''' - Called by Client code.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

		' Only client-server and multi-user clients get a DataSet. Locally, the only case is Case
		' Else, so every fetchName throws SystemException naming the fetch and this type.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

		End Select

		Select Case fetchName

			Case Else

				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

		End Select

	End Function

#End Region

#Region "PerformGenericOperation - String Parameters"
	''' <summary>
	''' Perform a generic non-query database update operation.
	''' </summary>
	''' <param name="methodName"></param>
	''' <param name="szData"></param>
	''' <param name="errmsg"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

		' Locally, no operation name is handled. The method reports False with an explanatory
		' errmsg instead of throwing.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False

		End Select
	End Function
#End Region

#Region "PerformGenericOperation - Dataset Parameters"

	''' <summary>
	''' Perform a generic non-query database update operation.
	''' </summary>
	''' <param name="fetchName"></param>
	''' <param name="dsData"></param>
	''' <param name="errMsg"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

		' Follows the same pattern as the string overload: the provider path performs the work,
		' and the local path fills errMsg and returns False.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.MultiUser
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False

		End Select
	End Function

#End Region

#Region "List As "

	Public Function ListAsItemBrands() As List(Of ItemBrand)
		' Passes Nothing as the filter, unlike ItemBrands(), which passes a new FilterArguments.
		' The private overload hands that straight to Data.CreateCommand and returns a List rather
		' than an IQueryable.
		Return ListAsItemBrands(Nothing)
	End Function

	Private Function ListAsItemBrands(ByVal filterArgs As IFilterArguments) As List(Of ItemBrand)

		' if record does not exist, do not attempt to read it in.
		Dim ItemBrands As New List(Of ItemBrand)
		Dim dTable As DataTable
		Dim item As ItemBrand
		Dim sSQL As String

		sSQL = "SELECT  ItemBrandId, ItemBrandCode, ItemBrandDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ItemBrand]"
		Dim orderBySql As String = String.Empty
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderBySql)
			dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		' Each row is loaded into a separate ItemBrand sharing this object's transaction, so every
		' returned item carries the complete column set.
		For Each dRow As DataRow In dTable.Rows
			item = New ItemBrand(mSysArgs, mDbTransaction)
			item.OpenRecordByDataRow(dRow)
			ItemBrands.Add(item)
		Next

		Return ItemBrands

	End Function

#End Region

#Region "List By DeletedDate"
	''' <summary>
	''' ItemBrands - Fetch ItemBrand collection object by DeletedDate
	''' </summary>
	Public Function ItemBrandsByDeletedDate(ByVal value As Date) As IQueryable(Of ItemBrand)
		Dim filterArgs As New FilterArguments
		' Each ByDeletedDate method sets the ">=" condition the same way and differs only in the
		' fetch it calls, so all of them return rows whose DeletedDate is on or after value.
		filterArgs.DeletedDate(">=") = value
		Return ItemBrands(filterArgs)
	End Function

	''' <summary>
	''' ListAsDataTable - Fetch ItemBrand collection object by DeletedDate
	''' </summary>
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	''' ListAsItemBrands - Fetch ItemBrand collection object by DeletedDate
	''' </summary>
	Public Function ListAsItemBrandsByDeletedDate(ByVal value As Date) As List(Of ItemBrand)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsItemBrands(filterArgs)
	End Function

	''' <summary>
	''' FetchListForComboControl -  Fetch List of ItemBrands For Combo Control by DeletedDate
	''' </summary>
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Returns the Record Count for ItemBrands. by DeletedDate
	''' </summary>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

#End Region

#End Region

#Region "Constructors"

	''' <summary>
	''' The four constructors forward to the base class. Objects created inside this class, such as
	''' the Product helpers and the throwaway ItemBrand instances, receive mSysArgs and
	''' mDbTransaction so they work in the same transaction.
	''' </summary>
	Public Sub New()
		MyBase.New()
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

	''' <summary>
	''' After the base setup, ClassNameAsWords is set for the delete messages, and UsesDeletedDate
	''' is turned on for this table.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True

	End Sub

#End Region

#Region "GetOpenRecordSelect"
	''' <summary>
	''' Return OpenRecord Select SQL
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		' Returns the shared column list so that opening a record selects the same columns that
		' mDataTableInit defines.
		Return ItemBrand.FieldNames.OpenRecordSelect
	End Function
#End Region

#Region "RecordData (For WebService access methods)"

	''' <summary>
	''' The getter flattens the row into a dictionary. The setter creates a row through NewData when
	''' none exists and copies the values in. It then rebuilds OldId, mbIsNew and RecordIsDeleted
	''' from them. A dictionary holding ItemBrandId 12 gives OldId 12 and not new, so the next save
	''' updates row 12.
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow("ItemBrandId")) = 0
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

#End Region

#Region "mDataTableInit"
	''' <summary>
	''' Initialise the private mDataTable object.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		' Defines the columns in the same order as FieldNames.ToArray. The defaults keep a fresh
		' row readable by the property getters: 0, "", "" and EmptyDateValue. CreatedDateTime has
		' no default, which is why its getter checks for DBNull.
		mDataTable = New DataTable
		With mDataTable.Columns

			.Add(New DataColumn("ItemBrandId", GetType(Int32)) With {.DefaultValue = 0})
			.Add(New DataColumn("ItemBrandCode", GetType(String)) With {.DefaultValue = ""})
			.Add(New DataColumn("ItemBrandDescription", GetType(String)) With {.DefaultValue = ""})
			.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
			.Add(New DataColumn("CreatedDateTime", GetType(Date)))
			.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})

		End With

	End Sub
#End Region

#Region "ID Property & Methods"
	''' <summary>
	''' Gets or Sets the Primary Key Value for this ItemBrand object
	''' </summary>
	Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
		Get
			' DBNull reads as 0, so the CInt(ID) calls elsewhere see 0 for an unsaved key. The
			' setter stores Nothing or DBNull as DBNull.
			If IsDBNull(mDataRow("ItemBrandId")) Then Return 0 Else Return mDataRow("ItemBrandId")
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then mDataRow("ItemBrandId") = System.DBNull.Value Else mDataRow("ItemBrandId") = value
		End Set
	End Property
#End Region

#Region "ValidateRecordForImport"

	''' <summary>
	''' An InvalidArguments result from the generic code check is returned with its message
	''' replaced. Otherwise the brand is opened by code, and a failed open is thrown and then
	''' caught. Any exception comes back as Unknown, with the code and the message. On success this
	''' object holds the matching row, and the validator's result is returned.
	''' </summary>
	Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

		Try
			Dim result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
			If result.Result = MethodResultStatus.InvalidArguments Then
				result.ErrorMessage = "Item Brand is required"
				Return result
			End If
			Dim openResult As IMethodResult = OpenRecordByItemBrandCode(code)
			If openResult.Result <> MethodResultStatus.Successful Then
				Throw New Exception(openResult.ErrorMessage)
			End If
			openResult = Nothing
			Return result
		Catch ex As Exception
			Return New MethodResult(MethodResultStatus.Unknown, String.Format("Error opening item brand {0}. {1}", code, ex.Message))
		End Try
	End Function

#End Region
End Class
