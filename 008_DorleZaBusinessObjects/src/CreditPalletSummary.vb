' Maps one row of the CreditPalletSummary table onto the DataRow held by the base business class,
' and carries it through load, validation, save, delete and listing. The row links a credit note
' to a pallet type and holds a quantity, a charge rate and a GST flag. Saves use optimistic
' concurrency: the ConcurTimeStamp read with the record goes into the update's WHERE clause, and
' the new stamp is read back. OldId records which key an update or timestamp check targets. The
' CreditNote and PalletType properties keep cached related objects, reloaded whenever the key
' columns change. The nested FilterArguments class turns typed properties into the WHERE
' conditions used by the list, count and delete helpers, and FieldNames keeps the column names in
' the same order as the SELECT lists.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Reflection
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports DorleZa
Imports Z.BulkOperations
Imports DorleZa.Models

''' <summary>
''' One pallet charge line on a credit note, held in a single DataRow. Remote client types route
''' saves, deletes and listings through DalvaVanProvider. Other client types run SQL against the
''' table directly.
''' </summary>
<DataContract> _
Public Class CreditPalletSummary
Inherits Torvovia.Core.BaseBusinessClass

#Region "Class Constants"
Public Const DISPLAY_FIELDNAME = "CreditNoteId"
Public Const ClassNameToText = "Credit Pallet Summary"
''' <summary>
''' The schema-qualified, bracketed name is passed with each column to SetFilter and GetFilterValue
''' in FilterArguments, while the SQL strings elsewhere repeat the same table name literally.
''' </summary>
Public Const TABLE_NAME As String = "[dbo].[CreditPalletSummary]"
''' <summary>
''' ValidateRecordUsingDatabase adds this under the ConcurTimeStamp field when the stored stamp no
''' longer matches, so SaveRecord returns the error before any SQL is sent.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
''' <summary>
''' ListAsDataTable uses this only when OptionalStringArgument is empty; the WHERE text from the
''' filter and LIST_SQL_ORDER_BY are joined to it by Data.CreateCommand.
''' </summary>
Private Const LIST_SQL As String = "SELECT CreditPalletSummaryId, CreditNoteId As [Credit Note] FROM [dbo].[CreditPalletSummary]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CreditNoteId"
#End Region

#Region "Declarations"
''' <summary>
''' These cached related objects sit behind the CreditNote and PalletType properties. They are
''' created on first read, reuse this instance's mSysArgs and mDbTransaction, and are reopened
''' whenever their ID stops matching the key column.
''' </summary>
Private _creditNote As CreditNote
Private _palletType As PalletType
Public SkipDbUniquesness As Boolean
#End Region

#Region "Methods"

''' <summary>
''' Lets base-class code that knows only IFilterArguments build this type's FilterArguments, whose
''' constructor adds the deleted-date parameter for this table.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
	Return New CreditPalletSummary.FilterArguments
End Function

''' <summary>
''' Translates a property named in a filter expression into its column. Most names map to the same
''' text; ID becomes CreditPalletSummaryId and GstApplicable becomes GSTApplicable. A property not
''' listed here, such as CreditNote or PalletType, throws NotSupportedException.
''' </summary>
Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

	Dim propertyName As String = m.Name
	Dim fieldName As String

	Select Case propertyName
		Case "ID"
			fieldName = "CreditPalletSummaryId"

		Case DISPLAY_FIELDNAME
			fieldName = DISPLAY_FIELDNAME

		Case "PalletTypeId"
			fieldName = "PalletTypeId"

		Case "Quantity"
			fieldName = "Quantity"

		Case "ChargeRate"
			fieldName = "ChargeRate"

		Case "DeletedDate"
			fieldName = "DeletedDate"

		Case "CreatedDateTime"
			fieldName = "CreatedDateTime"

		Case "ConcurTimeStamp"
			fieldName = "ConcurTimeStamp"

		Case "GstApplicable"
			fieldName = "GSTApplicable"

		Case Else
			Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
	End Select

	Return fieldName

End Function

Public Overrides ReadOnly Property GenericUIEnabled As Boolean
	Get
		Return False
	End Get
End Property

Public Overrides Function ToString() As String
	Return UniqueDescription
End Function

''' <summary>
''' Built only from CreditNoteId, so it does not tell lines apart: two pallet lines on credit note
''' 57 both describe themselves as "57". ToString returns this same text.
''' </summary>
Public Overrides ReadOnly Property UniqueDescription As String
	Get
		Dim stb As New System.Text.StringBuilder
		If stb.Length > 0 Then stb.Append(", ")
		stb.Append(CreditNoteId.ToString)
		Return stb.ToString
	End Get
End Property

Public Overrides ReadOnly Property FindMember As String
	Get
		Return DISPLAY_FIELDNAME
	End Get
End Property

Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
	Get
		Return "CreditPalletSummaryId"
	End Get
End Property

Public Overrides ReadOnly Property ValueMember As String
	Get
		Return "CreditPalletSummaryId"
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

Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
	Get
		Return MyBase.ObjectHasBeenUpdated()
	End Get
End Property

''' <summary>
''' The getter turns a DBNull key into 0. That is the value OpenRecord rejects and RecordData treats
''' as an unsaved record. The setter stores DBNull for both Nothing and DBNull.
''' </summary>
Public Overrides Property ID() As Object
	Get
		If IsDBNull(mDataRow("CreditPalletSummaryId")) Then Return 0
		Return mDataRow("CreditPalletSummaryId")
	End Get
	Set(value As Object)
		If value Is Nothing OrElse IsDBNull(value) Then
			mDataRow("CreditPalletSummaryId") = DBNull.Value
		Else
			mDataRow("CreditPalletSummaryId") = value
		End If
	End Set
End Property

''' <summary>
''' Gets Or sets the CreditNoteId
''' </summary>
''' <value>Integer</value>
''' <returns>Integer</returns>
<DisplayName("Credit Note"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), Required(ErrorMessage:="Credit Note is required"), UIHint("DDLCreditNotes"), RadListFilter(True)> _
Public Property CreditNoteId() As Integer
	Get
		' Returns the column converted to Integer. A row from AddNew holds -1 here, the column
		' default, until a credit note is assigned.
		Return mDataRow(DISPLAY_FIELDNAME)
	End Get
	Set(value As Integer)
		mDataRow(DISPLAY_FIELDNAME) = value
	End Set
End Property

''' <summary>
''' Gets the CreditNoteObj
''' </summary>
''' <value>CreditNote</value>
''' <returns>CreditNote</returns>
Public ReadOnly Property CreditNote As CreditNote
	Get

		' On the first read a blank CreditNote is created with AddNew, so the ID comparison below
		' always has an object to compare against.
		If _creditNote Is Nothing Then
			_creditNote = New CreditNote(mSysArgs, mDbTransaction)
			_creditNote.AddNew()
		End If

		With _creditNote
			' Reloads only when the cached ID differs from CreditNoteId. With CreditNoteId 57 and
			' a cached ID of 0, OpenRecord(57) runs; later reads while the key is still 57 return
			' the cached object without a query. The column default -1 means no credit note yet,
			' so the cache is reset with AddNew instead of being opened.
			If CInt(.ID) <> Me.CreditNoteId Then
				If Me.CreditNoteId = -1 Then
					.AddNew()
				Else
					Dim mResult As IMethodResult = .OpenRecord(Me.CreditNoteId)
					If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
						' The field is cleared so the next read starts again from a new object.
						' The With block still refers to the old object, so ClassNameAsWords in
						' the message is read from it.
						_creditNote = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
					End If
				End If
			End If
		End With

		Return _creditNote
	End Get
End Property

''' <summary>
''' Gets Or sets the PalletTypeId
''' </summary>
''' <value>Integer</value>
''' <returns>Integer</returns>
<DisplayName("Pallet Type"), RadPropertyKey(TABLE_NAME, "PalletTypeId"), Required(ErrorMessage:="Pallet Type is required"), UIHint("DDLPalletTypes"), RadListFilter(True)> _
Public Property PalletTypeId() As Integer
	Get
		Return mDataRow("PalletTypeId")
	End Get
	Set(value As Integer)
		mDataRow("PalletTypeId") = value
	End Set
End Property

''' <summary>
''' Gets the PalletTypeObj
''' </summary>
''' <value>PalletType</value>
''' <returns>PalletType</returns>
Public ReadOnly Property PalletType As PalletType
	Get

		' Works the same way as CreditNote: created with AddNew on first read, reopened when its
		' ID differs from PalletTypeId, reset when the key is -1, and dropped before the
		' ApplicationException when OpenRecord fails.
		If _palletType Is Nothing Then
			_palletType = New PalletType(mSysArgs, mDbTransaction)
			_palletType.AddNew()
		End If

		With _palletType
			If CInt(.ID) <> Me.PalletTypeId Then
				If Me.PalletTypeId = -1 Then
					.AddNew()
				Else
					Dim mResult As IMethodResult = .OpenRecord(Me.PalletTypeId)
					If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
						_palletType = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
					End If
				End If
			End If
		End With

		Return _palletType
	End Get
End Property

''' <summary>
''' Gets Or sets the Quantity
''' </summary>
''' <value>Integer</value>
''' <returns>Integer</returns>
<DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, "Quantity"), Required(ErrorMessage:="Quantity is required")> _
Public Property Quantity() As Integer
	Get
		Return mDataRow("Quantity")
	End Get
	Set(value As Integer)
		mDataRow("Quantity") = value
	End Set
End Property

''' <summary>
''' Gets Or sets the ChargeRate
''' </summary>
''' <value>Decimal</value>
''' <returns>Decimal</returns>
<DisplayName("Charge Rate"), RadPropertyKey(TABLE_NAME, "ChargeRate"), StringLength(12), Required(ErrorMessage:="Charge Rate is required")> _
Public Property ChargeRate() As Decimal
	Get
		Return mDataRow("ChargeRate")
	End Get
	Set(value As Decimal)
		mDataRow("ChargeRate") = value
	End Set
End Property

''' <summary>
''' Gets or sets the deleted date
''' </summary>
''' <value>DateTime</value>
''' <returns>DateTime</returns>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
<DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate")> _
Public Overloads Property DeletedDate As DateTime
	Get
		Return mDataRow("DeletedDate")
	End Get
	Set(value As DateTime)
		' DateTime.MinValue, which is also what Nothing becomes for a DateTime, is stored as
		' Constants.EmptyDateValue. Both spellings of "not deleted" therefore reach the column as
		' one value.
		If value = DateTime.MinValue Then
			value = Constants.EmptyDateValue
		End If
		' RecordIsDeleted follows the date on every assignment. Any real date flags the record as
		' deleted; the empty value, as ReActivateRecord assigns, clears the flag.
		RecordIsDeleted = (value <> Constants.EmptyDateValue)
		mDataRow("DeletedDate") = value
	End Set
End Property

''' <summary>
''' Gets the created date
''' </summary>
''' <value>Date Time</value>
''' <returns>Date Time</returns>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
<DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
Public Overloads ReadOnly Property CreatedDateTime As DateTime
	Get
		' The column has no default, so it stays DBNull until AddNew or a load fills it. Returning
		' Nothing for a DateTime gives DateTime.MinValue.
		If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
		Return mDataRow("CreatedDateTime")
	End Get
End Property

''' <summary>
''' Record update management field
''' </summary>
''' <value>TimeStamp</value>
''' <returns>TimeStamp</returns>
<UIHint("HiddenInput")> _
<DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
Public Overrides Property ConcurTimeStamp() As Byte()
	Get
		' This is Nothing on a row never saved. On updates SaveRecordDbCommandCreateAddParameters
		' sends this value as the input side of the timestamp parameter.
		If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
		Return mDataRow("ConcurTimeStamp")
	End Get
	Set(value As Byte())
		mDataRow("ConcurTimeStamp") = value
	End Set
End Property

''' <summary>
''' Gets Or sets the GstApplicable
''' </summary>
''' <value>Boolean</value>
''' <returns>Boolean</returns>
<DisplayName("GSTApplicable"), RadPropertyKey(TABLE_NAME, "GSTApplicable"), UIHint("CheckBox")> _
Public Property GstApplicable() As Boolean
	Get
		Return mDataRow("GSTApplicable")
	End Get
	Set(value As Boolean)
		mDataRow("GSTApplicable") = value
	End Set
End Property

''' <summary>
''' Resets the instance to an unsaved record. mbIsNew makes the next SaveRecord insert, and OldId 0
''' means no stored key. The columns declared in mDataTableInit default to key 0, both foreign keys
''' -1, Quantity and ChargeRate 0, and GSTApplicable False.
''' </summary>
Public Overrides Sub AddNew()
	mbIsNew = True
	OldId = 0
	RecordIsDeleted = False

	'create a new data row in the data table
	mDataRow = CreateDataRow()

	'init default values
	mDataRow("CreatedDateTime") = DateTime.Now
	mDataRow("DeletedDate") = Constants.EmptyDateValue

End Sub

''' <summary>
''' Clone keeps every column except the key, so the next SaveRecord inserts a copy. The copied
''' ConcurTimeStamp is replaced by the stamp the insert reads back.
''' </summary>
Public Overrides Sub Clone()
	mbIsNew = True
	OldId = 0
	mDataRow("CreditPalletSummaryId") = 0

End Sub

Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

	Return MyBase.RecordExists(filterArgs)

End Function

''' <summary>
''' A DBNull key returns False without a query. Any other value is assigned to the Integer Id filter
''' and converted on the way, so Nothing becomes 0 and a non-numeric string throws
''' InvalidCastException.
''' </summary>
Public Overrides Function RecordExists(ByVal value As Object) As Boolean
	If IsDBNull(value) Then Return False
	Dim filterArgs As New FilterArguments
	With filterArgs
		.ClearFilterParameters()
		.Id("=") = value
	End With
	Return Me.RecordExists(filterArgs)
End Function

''' <summary>
''' init datarow with default values
''' </summary>
Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
	' A throwaway instance supplies a row from the mDataTable that mDataTableInit builds, so the
	' template carries this type's column defaults. That row goes to the base overload together
	' with the FieldNames list.
	Dim datTable = New CreditPalletSummary(mSysArgs, mDbTransaction)
	Dim myDataRow As DataRow = datTable.mDataTable.NewRow()
	InitDataRow(dataRow, myDataRow, FieldNames.ToArray())
End Sub

Public Function GetIdByCode(value As String) As Integer
	Return MyBase.GetIdByCode(Of Integer)(value)
End Function

Public Overrides Function GetFieldNames() As String()
	Return FieldNames.ToArray()
End Function

Public Overrides Function OpenRecord(value As Object) As IMethodResult

	' CInt of 0 or of Nothing is 0, so both return InvalidPrimaryKey without touching the
	' database. DBNull or a non-numeric value throws InvalidCastException instead.
	If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidPrimaryKey, "Unable to open record where Id has not been specified.")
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

Public Overrides Function SaveRecord() As IMethodResult
	Return MyBase.SaveRecord()
End Function

Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

	Dim mResult As IMethodResult = New MethodResult
	Dim listAction As IObjectEvents.zalbeRexAction

	' The action is fixed from mbIsNew before either branch runs, so the remote and local paths
	' broadcast the same Insert or Update.
	If mbIsNew = True Then
		listAction = IObjectEvents.zalbeRexAction.Insert
	Else
		listAction = IObjectEvents.zalbeRexAction.Update
	End If

	Select Case mSysArgs.ClientType
		' Remote client types hand the save to DalvaVanProvider and return early. Validation,
		' the change check and the SQL below run only for other client types.
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			Dim locMethodResult As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, locMethodResult.ErrorMessage) Then
				If broadCastEvents Then
					Broadcast(listAction, Me.ID)
				End If
				locMethodResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				locMethodResult.Result = IMethodResult.MethodResultStatus.ErrorRecordSaving
			End If
			Return locMethodResult
	End Select

	'set return flag
	ReOpenRequired = False

	'init errors list 
	Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
	'check data against rules defined in the database
	ValidateRecordUsingDatabase(errors)
	' Field checks and the timestamp check are gathered in one list before anything is returned,
	' so the caller sees every problem at once. With any error nothing is written.
	If errors.Count > 0 Then
		Return New MethodResult(errors)
	End If

	'has a change actually been made
	If HasChanges = False Then
		' An unchanged record returns Success with no SQL, no audit and no broadcast; OldId and
		' mbIsNew stay as they were.
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End If

	Try

		' SaveRecordDbCommandCreate picks the insert or update SQL and adds the parameters for it.
		Dim mDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

		' A zero result is read as a concurrency failure, because the update's WHERE clause also
		' requires the timestamp held here. For example, this object read stamp A, another user
		' saved and the row now holds B; WHERE ConcurTimeStamp = A matches nothing, ReOpenRequired
		' is set and ConcurrencyError is returned.
		If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mDbCommand) = 0 Then
			ReOpenRequired = True
			Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
		Else
			'Get the ID if this is an insert
			If mbIsNew Then
				' Only inserts copy ReturnId into the key. The update batch sets @ReturnId to
				' @WhereId, which is OldId.
				mDataRow("CreditPalletSummaryId") = CInt(mDb.GetParameterValue(mDbCommand, "ReturnId"))
			End If
			If "ConcurTimeStamp".Length > 0 Then
				' The stamp read back by the trailing SELECT replaces the one in the row, so the
				' next update's WHERE clause matches the version just written.
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mDbCommand, "ConcurTimeStamp")
			End If
			' The audit is written before AcceptChanges clears the row's pending-change state.
			SaveRecordAudit(listAction)
			'push record to datatable
			mDataRow.AcceptChanges()

			If broadCastEvents Then
				Broadcast(listAction, Me.ID)
			End If
			' OldId takes the saved key, so later updates and IsTimeStampCurrent target this row.
			' After an insert this is the new identity.
			OldId = Me.ID
			mbIsNew = False
			mResult.Result = IMethodResult.MethodResultStatus.Success
		End If

	Catch ex As Exception
		' On an exception mbIsNew and OldId are left as they were, so a retry repeats the same
		' insert or update.
		mResult = New MethodResult("Error Saving Credit Pallet Summary", ex)
	End Try

	Return mResult

End Function

''' <summary>
''' Brings the pallet-type lines of one credit note into line with a checklist. parentId is the
''' CreditNoteId and each checked or unchecked value is a PalletTypeId. For example, parent 12 with
''' checked {3,5} and unchecked {7}: lines (12,3) and (12,5) are inserted if missing, and a (12,7)
''' line is deleted if present. This instance is the working record, so its previous contents are
''' replaced.
''' </summary>
Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

	' Remote clients pass the whole checked and unchecked set to DalvaVanProvider in one call.
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			Dim locMethodResult As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, locMethodResult.ErrorMessage) Then
				locMethodResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				locMethodResult.Result = IMethodResult.MethodResultStatus.ErrorRecordSaving
			End If
			Return locMethodResult
	End Select

	' parentId and each array element are converted to Integer, and a value that cannot convert
	' throws InvalidCastException. A Nothing array throws NullReferenceException at Length. Empty
	' arrays skip both loops and return Success.
	Dim id As Integer = parentId
	Dim filterArgs As New FilterArguments

	'add in the new records
	For index As Integer = 0 To checkedValues.Length - 1
		Dim childId As Integer = checkedValues(index)
		With filterArgs
			.ClearFilterParameters()
			.CreditNoteId("=") = id
			.PalletTypeId("=") = childId
			' The existence check stops duplicate pairs. Each new line takes its other columns
			' from the defaults (Quantity 0, ChargeRate 0, GST off) and is saved without
			' broadcasting. The first failed save returns at once, and lines already inserted
			' stay.
			If Not RecordExists(filterArgs) Then
				Me.AddNew()
				Me.CreditNoteId = id
				Me.PalletTypeId = childId
				Dim reOpenRecord As IMethodResult = Me.SaveRecord(False)
				If reOpenRecord.Result <> IMethodResult.MethodResultStatus.Success Then
					Return reOpenRecord
				End If
			End If
		End With
	Next

	'delete the records no longer required
	For index As Integer = 0 To unCheckedValues.Length - 1
		Dim childId As Integer = unCheckedValues(index)
		With filterArgs
			.ClearFilterParameters()
			.CreditNoteId("=") = id
			.PalletTypeId("=") = childId
			If RecordExists(filterArgs) Then
				' EnforceDelete is set on this instance and not reset, so later DeleteRecord and
				' GetDeleteFilterArguments calls through it also see it set. The filter delete
				' runs without broadcasting and with warnings ignored.
				Me.EnforceDelete = True
				Dim deleteRecord As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
				If deleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then
					Return deleteRecord
				End If
			End If
		End With
	Next

	Return New MethodResult(IMethodResult.MethodResultStatus.Success)

End Function

Public Overrides ReadOnly Property HasChanges() As Boolean
	Get
		Return MyBase.HasChanges()
	End Get
End Property

''' <summary>
''' The SQL is chosen from mbIsNew, while parameter directions follow bIsInsert. SaveRecord passes
''' mbIsNew for both, so they agree on that path.
''' </summary>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

	'setup sSQL
	Dim mDbCommand As System.Data.Common.DbCommand
	If mbIsNew Then
		mDbCommand = CreateInsertDbCommand(myDb)
	Else
		mDbCommand = CreateUpdateDbCommand(myDb)
	End If

	'add parameters
	SaveRecordDbCommandCreateAddParameters(myDb, mDbCommand, bIsInsert)

	Return mDbCommand

End Function

Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
	Dim stb As New StringBuilder
	' The insert leaves out the key, CreatedDateTime and ConcurTimeStamp. The trailing SELECT in
	' the same batch fills the output parameters @ReturnId and @ConcurTimeStamp from the new row.
	' SCOPE_IDENTITY limits it to the identity produced in this scope.
	stb.Append("INSERT INTO [dbo].[CreditPalletSummary](")

	stb.Append(DISPLAY_FIELDNAME)
	stb.Append(", PalletTypeId")
	stb.Append(", Quantity")
	stb.Append(", ChargeRate")
	stb.Append(", DeletedDate")
	stb.Append(", GSTApplicable")

	stb.Append(") VALUES(")

	stb.Append(" @CreditNoteId")
	stb.Append(", @PalletTypeId")
	stb.Append(", @Quantity")
	stb.Append(", @ChargeRate")
	stb.Append(", @DeletedDate")
	stb.Append(", @GSTApplicable")

	stb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPalletSummary] WHERE CreditPalletSummaryId= SCOPE_IDENTITY()")

	Dim mDbTransaction As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(stb.ToString)
	Return mDbTransaction
End Function

Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

	Dim stb As New StringBuilder
	stb.Append("UPDATE [dbo].[CreditPalletSummary] SET ")
	' The SET list comes from the base SaveRecordUpdateSQLGet; any parameter it names must be
	' among those added in SaveRecordDbCommandCreateAddParameters.
	stb.Append(SaveRecordUpdateSQLGet())

	' The row must match both OldId and the stamp read with the record. @ConcurTimeStamp is
	' InputOutput, so the same parameter carries the old value in and, through the following
	' SELECT, the new value out.
	stb.Append(" WHERE CreditPalletSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
	stb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPalletSummary] WHERE CreditPalletSummaryId=@WhereId")

	Dim mDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(stb.ToString)
	'add the where clause parameter value to the parameter list
	myDb.AddInParameter(mDbCommand, "WhereId", DbType.Int32, Me.OldId)
	Return mDbCommand

End Function

Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

	myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CreditNoteId)
	myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
	myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
	myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
	myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
	myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)


	' The timestamp parameter is added through SqlCommand so that its type and direction can be
	' set. The cast throws InvalidCastException unless the command is a SqlCommand. An insert has
	' no earlier stamp to send, so the parameter is output only.
	Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
	If bIsInsert Then
		p.Direction = ParameterDirection.Output
	Else
		p.Direction = ParameterDirection.InputOutput
		p.Value = Me.ConcurTimeStamp
	End If

	' ReturnId is declared on both paths because both SQL batches assign it.
	myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

End Sub

Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

	Dim errors As New List(Of IValidateRecordResult)

	' Both checks always run, so a record missing both keys reports both errors together. Only the
	' value 0 is tested here.
	If CreditNoteId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Credit Note must be specified."))
	If PalletTypeId = 0 Then errors.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
	Return errors

End Function

''' <summary>
''' here we run sql to validate the save using the database, adds more info about the error to allow us to better inform the user.
''' </summary>
''' <param name="errors"></param>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

	' This runs for inserts as well as updates, before the HasChanges check in SaveRecord.
	If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

End Sub

''' <summary>
''' tests to see if there has been a concurrency issue, this checks ID & timestamp on the database with what is held in the object.
''' </summary>
''' <returns>
''' True if no concurrency issue has occured, False is the record has been modified elsewhere since being read into this object.
''' </returns>
Public Overrides Function IsTimeStampCurrent() As Boolean

	If "ConcurTimeStamp".Length = 0 Then Return True
	Dim filterArgs As New FilterArguments
	With filterArgs
		.ClearFilterParameters()
		' Looks for the row stored under OldId that still carries the stamp held here; the base
		' overload evaluates the filter.
		.Id("=") = Me.OldId
		.ConcurTimeStamp("=") = Me.ConcurTimeStamp
	End With
	Return IsTimeStampCurrent(filterArgs)

End Function

''' <summary>
''' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" passes this check,
''' and a Nothing value throws NullReferenceException.
''' </summary>
Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

	'check params
	If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidPrimaryKey, "Unable to delete " & Me.ClassNameAsWords & " & record where CreditPalletSummaryId has not been specified.")
	Dim mResult As IMethodResult

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			mResult = New MethodResult
			' The remote path passes EnforceDelete along with ignoreWarnings, and none of the
			' local steps run.
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mResult.ErrorMessage) Then
				If broadCastEvents Then
					Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
				End If
				mResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				mResult.Result = IMethodResult.MethodResultStatus.ErrorRecordSaving
			End If
			Return mResult
	End Select

	' OpenRecord loads the row into this instance, replacing what it held; if it fails, that
	' result is returned at the end. A stored DeletedDate earlier than mSysArgs.GetServerDate then
	' returns Success with nothing changed unless EnforceDelete is set, so deleting an
	' already-deleted line does nothing.
	Try

		'Get a copy of this record
		mResult = OpenRecord(value)

		'If this record already has a deleted date then it cant be deleted.
		If mResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		If mResult.Result = IMethodResult.MethodResultStatus.Success Then

			'check if delete is ok 
			mResult = DeleteRecordOK(value, True)

			' DeleteRecordOK was called with ignoreWarnings True, so locally only an error message
			' can stop the delete here. The caller's ignoreWarnings reaches only DeleteChildren.
			If mResult.Result = IMethodResult.MethodResultStatus.Success Then

				'Delete the children!
				mResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

				'if the children are deleted okay
				If mResult.Result = IMethodResult.MethodResultStatus.Success Then

					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
					End With
					' The statement comes from the base CreateDeleteDbCommand with an Id filter.
					' Its affected-row count is not read, so a row that is already gone still ends
					' in Success.
					Using mDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mDbCommand)
					End Using
					'set delete flag
					RecordIsDeleted = True
					DeleteRecordAudit()

					'Create a message indicating what sort of change this was
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					mResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

				End If
			End If

		End If

	Catch ex As Exception
		' 547 is the SQL Server error for a constraint conflict, and it gets a foreign-key message
		' from CoreApplication. Any other exception gets a generic message that includes its text.
		If TypeOf ex Is SqlClient.SqlException Then
			If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
				Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
		End If
		Return New MethodResult("Error Deleting 'Credit Pallet Summary' Record: " & ex.Message, ex)
	End Try

	Return mResult

End Function

''' <summary>
''' Remote clients get the error and warning text from DalvaVanProvider, and a False answer maps
''' to InvalidPrimaryKey. Locally an error message wins, then ignoreWarnings short-circuits to
''' Success, and a warning alone blocks.
''' </summary>
Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

	Dim locMethodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidPrimaryKey)

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, locMethodResult.ErrorMessage, locMethodResult.WarningMessage, ignoreWarnings) Then
				locMethodResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				locMethodResult.Result = IMethodResult.MethodResultStatus.InvalidPrimaryKey
			End If
			Return locMethodResult
	End Select

	Dim sName As String = Me.ClassNameAsWords

	If Len(locMethodResult.ErrorMessage) > 0 Then
		Return locMethodResult
	ElseIf ignoreWarnings Then
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	ElseIf Len(locMethodResult.WarningMessage) > 0 Then
		Return locMethodResult
	Else
		locMethodResult.Result = IMethodResult.MethodResultStatus.Success
		Return locMethodResult
	End If

End Function

Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
	' A fresh instance is handed to the base overload, so this instance's row and flags are left
	' as they are.
	Return DeleteRecordsByIds(New CreditPalletSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function

''' <summary>
''' Only the condition a new FilterArguments starts with is applied, so the delete covers every row
''' that condition admits. Events are not broadcast and warnings are not ignored.
''' </summary>
Public Overrides Function DeleteAllRecords() As IMethodResult
	Dim filterArgs As New FilterArguments
	Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
End Function

''' <summary>
''' No child tables are handled for this type, so DeleteRecord moves past this step with Success.
''' </summary>
Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

	Try
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	Catch ex As Exception
		Return New MethodResult("Error deleting child records for Credit Pallet Summary", ex)
	End Try

End Function

''' <summary>
''' When EnforceDelete is set, the parameters are cleared, dropping what the constructor added for
''' DeletedDate. The delete filter then holds only the key the caller adds.
''' </summary>
Private Function GetDeleteFilterArguments() As FilterArguments
	Dim filterArgs As New FilterArguments

	If EnforceDelete Then
		filterArgs.ClearFilterParameters()
	End If

	Return filterArgs
End Function

''' <summary>
''' Deletes the lines of one credit note through the base filter delete. Which rows match depends on
''' GetDeleteFilterArguments and the current EnforceDelete setting.
''' </summary>
Public Function DeleteRecordsByCreditNoteId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.CreditNoteId("=") = value
	Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.PalletTypeId("=") = value
	Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

Public Overrides Sub ReActivateRecord(value As Object)

	'This method checks the status of a previously marked deleted record and if its all okay, reactivates it.
	'check the current status of this object using the database.
	If "DeletedDate".Length = 0 Then Exit Sub
	' Works on a separate instance, so this object's row and flags are untouched. The deleted date
	' less one minute, for example 10:30 becoming 10:29, is kept as the cut-off for
	' ReActivateChildRecords, which has no body here.
	Dim oParent As New CreditPalletSummary(mSysArgs, mDbTransaction)
	Dim mResult As IMethodResult = oParent.OpenRecord(value)
	If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mResult.ErrorMessage)
	Dim originalDeletedDate As DateTime = oParent.DeletedDate.AddMinutes(-1)
	' Assigning the empty value through the property clears RecordIsDeleted. SaveRecord then runs
	' its full validation and timestamp check, and any failure surfaces as an
	' ApplicationException.
	oParent.DeletedDate = Constants.EmptyDateValue
	mResult = oParent.SaveRecord()
	If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mResult.ErrorMessage)

	'then reactivate the children that match the datetime stamp
	ReActivateChildRecords(value, originalDeletedDate)

End Sub

Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

End Sub

''' <summary>
''' There is no ClientType switch here, so this queries the table directly for every client type,
''' using the conditions a new FilterArguments starts with.
''' </summary>
Public Function CreditPalletSummarys() As IQueryable(Of CreditPalletSummary)
	Return CreditPalletSummarys(New FilterArguments)
End Function

Private Function CreditPalletSummarys(ByVal filterArgs As IFilterArguments) As IQueryable(Of CreditPalletSummary)
	' Each DataRow is wrapped in its own instance that shares mSysArgs and mDbTransaction. The
	' IQueryable sits over an in-memory array, so further LINQ operators run in memory, not as
	' SQL. An empty result gives an empty sequence.
	Dim resultList = New List(Of CreditPalletSummary)()

	Dim mSQL As String = "SELECT  CreditPalletSummaryId, CreditNoteId, PalletTypeId, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable FROM [dbo].[CreditPalletSummary]"
	' No ORDER BY is sent, so rows come back in whatever order the database returns them.
	Dim mSQLOrder As String = String.Empty
	Dim dat As DataTable
	Using mDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mSQL, mSQLOrder)
		dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, mDbCommand)
	End Using

	Dim summary As CreditPalletSummary
	For Each drow As DataRow In dat.Rows
		summary = New CreditPalletSummary(mSysArgs, mDbTransaction)
		summary.OpenRecordByDataRow(drow)
		resultList.Add(summary)
	Next

	Return resultList.ToArray.AsQueryable

End Function

Public Overrides Function ListAsDataTable() As DataTable
	Return ListAsDataTable(New FilterArguments)
End Function

Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

	Dim dtReturnValue As DataTable

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			' Remote clients receive the list from DalvaVanProvider, and the SQL below is used
			' only for other client types.
			dtReturnValue = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Return dtReturnValue
	End Select

	Dim sSQL As String
	Dim sSQLOrder As String
	Dim sSQLGroup As String
	With filterArgs
		' Only an empty OptionalStringArgument is supported. Visual Basic string comparison treats
		' Nothing as empty, so Nothing takes this branch too; any other value throws
		' SystemException.
		Select Case .OptionalStringArgument
			Case ""
				sSQL = LIST_SQL
				sSQLOrder = LIST_SQL_ORDER_BY
				sSQLGroup = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
	End With
	' The WHERE text is built from the filter's parameters, including any the FilterArguments
	' constructor added.
	Dim sSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
	Using mDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSQLWhere, sSQLOrder, sSQLGroup)
		dtReturnValue = Data.ExecuteDataTable(mSysArgs, mDbTransaction, mDbCommand)
	End Using

	Return dtReturnValue

End Function

Public Overrides Function FetchListForComboControl() As DataTable

	Return FetchListForComboControl(New FilterArguments)

End Function

Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

	Dim sSQL As String
	Dim sSQLOrder As String
	Dim sSQLGroup As String
	With filterArgs
		Select Case .OptionalStringArgument
			Case ""
				sSQLGroup = ""
				sSQLOrder = ""
				' The LEFT OUTER JOIN keeps lines whose credit note row is missing, with a null
				' display text. Rows are ordered by CreditRef.
				sSQL = "SELECT  [dbo].[CreditPalletSummary].CreditPalletSummaryId As [ID], [dbo].[CreditNote].CreditRef AS [Credit Note] FROM [dbo].[CreditPalletSummary] " & _
					   " LEFT OUTER JOIN [dbo].[CreditNote] ON [dbo].[CreditPalletSummary].CreditNoteId = [dbo].[CreditNote].CreditNoteID"
				sSQLOrder = " ORDER BY dbo.CreditNote.CreditRef ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
	End With
	Dim sSqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

	Return FetchListForComboControl(filterArgs, sSQL, sSqlWhere, sSQLOrder, sSQLGroup)

End Function

''' <summary>
''' checks out the data table of all rows for uniqueness, subclass & override this method to establish more robust checks, or add a FetchName and respective SQL
''' to test uniquesness when the user hits [save] on the UI
''' </summary>
''' <param name="datTable">Data table with list of records</param>
''' <param name="row">row to test for uniquness</param>
''' <returns>true if unique, false otherwise</returns>
Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
	' An empty array goes to GetMappedFieldNames, and the names it returns are the columns
	' IsRecordUniqueInDataTable compares for the given row.
	Dim sTestFields() As String = New String() {}

	sTestFields = Me.GetMappedFieldNames(sTestFields)

	Dim bUnique As Boolean = Data.IsRecordUniqueInDataTable(datTable, row, sTestFields)

	Return bUnique
End Function


Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
	Dim sSqlOrderBy = String.Empty
	Return FetchList(filterArgs, sSqlOrderBy)
End Function

Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
	Dim sSQL As String
	Dim sSQLGroup As String

	' A Nothing filter becomes a new FilterArguments, so the list still gets the constructor's
	' deleted-date condition.
	If filterArgs Is Nothing Then filterArgs = New FilterArguments

	With filterArgs
		Select Case .OptionalStringArgument
			Case ""
				sSQL = "SELECT [dbo].[CreditPalletSummary].CreditPalletSummaryId AS [ID], " &
					"[dbo].[CreditNote].CreditNoteID, " &
					"[dbo].[CreditNote].CreditRef AS [Credit Note], " &
					"[dbo].[PalletType].PalletTypeID, " &
					"[dbo].[PalletType].PalletTypeDescription AS [Pallet Type], " &
					"[dbo].[CreditPalletSummary].Quantity AS [Quantity], " &
					"[dbo].[CreditPalletSummary].ChargeRate AS [Charge Rate], " &
					"[dbo].[CreditPalletSummary].DeletedDate AS [Deleted Date], " &
					"[dbo].[CreditPalletSummary].ConcurTimeStamp AS [Concur Time Stamp], " &
					"[dbo].[CreditPalletSummary].GSTApplicable AS [GSTApplicable] " &
					"FROM [dbo].[CreditPalletSummary] " &
					" INNER JOIN dbo.[CreditNote] ON [dbo].[CreditPalletSummary].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID] " &
					"INNER JOIN dbo.[PalletType] ON [dbo].[CreditPalletSummary].[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"
				sSQLGroup = ""
				' This query returns Total, computed per row by SQL as ChargeRate * Quantity: a
				' ChargeRate of 12.50 with a Quantity of 4 gives 50.00. ManualAdjustment is a
				' constant false bit. Both INNER JOINs drop lines whose credit note or pallet type
				' row is missing.
				sSQL = "SELECT [dbo].[CreditPalletSummary].CreditPalletSummaryId AS [ID], " &
					"[dbo].[CreditNote].CreditNoteID, " &
					"[dbo].[CreditNote].CreditRef AS [Credit Note], " &
					"[dbo].[PalletType].PalletTypeID, " &
					"[dbo].[PalletType].PalletTypeDescription AS [Pallet Type], " &
					"[dbo].[CreditPalletSummary].GSTApplicable AS [GST Applicable], " &
					"[dbo].[CreditPalletSummary].Quantity AS [Quantity], " &
					"[dbo].[CreditPalletSummary].ChargeRate AS [Charge Rate], " &
					"[dbo].[CreditPalletSummary].ConcurTimeStamp AS [Concur Time Stamp], " &
					"[dbo].[CreditPalletSummary].ChargeRate * [dbo].[CreditPalletSummary].Quantity as Total , " &
					"CAST(0 AS BIT) AS ManualAdjustment " &
					"FROM [dbo].[CreditPalletSummary] " &
					" INNER JOIN dbo.[CreditNote] ON [dbo].[CreditPalletSummary].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID] " &
					"INNER JOIN dbo.[PalletType] ON [dbo].[CreditPalletSummary].[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
	End With

	Dim sSqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

	' orderBySql goes through as given; the one-argument overload sends an empty string.
	Return FetchList(filterArgs, sSQL, sSqlWhere, orderBySql, sSQLGroup)

End Function

Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

		Case Else
			' No fetch names are defined for other client types, so every name reaches Case Else
			' and throws SystemException.
			Select Case fetchName

				Case Else
					Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
			End Select

	End Select

End Function

Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

		Case Else
			' Other client types handle no method names; errmsg is set and False returned. The
			' DataSet overload below behaves the same way.
			Select Case methodName

				Case Else
					errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
					Return False
			End Select

	End Select

End Function

Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WindowsUnicodeClient, ISystemArguments.ClientTypeIndex.WindowsUnicodeTestClient
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

		Case Else
			Select Case fetchName

				Case Else
					errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
					Return False
			End Select

	End Select

End Function

Public Function ListAsCreditPalletSummarys() As List(Of CreditPalletSummary)
	' Passes Nothing as the filter rather than a new FilterArguments, so no FilterArguments, and
	' none of its default conditions, reaches Data.CreateCommand.
	Return ListAsCreditPalletSummarys(Nothing)
End Function

''' <summary>
''' Loads and wraps rows the same way as CreditPalletSummarys, but returns the List itself.
''' </summary>
Private Function ListAsCreditPalletSummarys(ByVal filterArgs As IFilterArguments) As List(Of CreditPalletSummary)
	Dim resultList = New List(Of CreditPalletSummary)()

	Dim mSQL As String = "SELECT  CreditPalletSummaryId, CreditNoteId, PalletTypeId, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable FROM [dbo].[CreditPalletSummary]"
	Dim mSQLOrder As String = String.Empty
	Dim dat As DataTable
	Using mDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mSQL, mSQLOrder)
		dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, mDbCommand)
	End Using

	Dim summary As CreditPalletSummary
	For Each drow As DataRow In dat.Rows
		summary = New CreditPalletSummary(mSysArgs, mDbTransaction)
		summary.OpenRecordByDataRow(drow)
		resultList.Add(summary)
	Next

	Return resultList

End Function

''' <summary>
''' deletedDate is a lower bound joined with the key: passing d keeps lines of that credit note
''' whose DeletedDate is on or after d. The sibling helpers build the same filter and differ only in
''' result shape.
''' </summary>
Public Function CreditPalletSummarysByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CreditPalletSummary)
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.CreditNoteId("=") = value
	Return Me.CreditPalletSummarys(filterArgs)
End Function

Public Function ListAsDataTableByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.CreditNoteId("=") = value
	Return Me.ListAsDataTable(filterArgs)
End Function

Public Function ListAsCreditPalletSummarysByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPalletSummary)
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.CreditNoteId("=") = value
	Return Me.ListAsCreditPalletSummarys(filterArgs)
End Function

Public Function FetchListForComboControlByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.CreditNoteId("=") = value
	Return Me.FetchListForComboControl(filterArgs)
End Function

''' <summary>
''' Same filter as the CreditNoteId helpers, keyed on PalletTypeId instead.
''' </summary>
Public Function CreditPalletSummarysByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CreditPalletSummary)
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.PalletTypeId("=") = value
	Return Me.CreditPalletSummarys(filterArgs)
End Function

Public Function ListAsDataTableByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.PalletTypeId("=") = value
	Return Me.ListAsDataTable(filterArgs)
End Function

Public Function ListAsCreditPalletSummarysByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPalletSummary)
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.PalletTypeId("=") = value
	Return Me.ListAsCreditPalletSummarys(filterArgs)
End Function

Public Function FetchListForComboControlByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.PalletTypeId("=") = value
	Return Me.FetchListForComboControl(filterArgs)
End Function

''' <summary>
''' Filters on DeletedDate alone, with the same on-or-after rule.
''' </summary>
Public Function CreditPalletSummarysByDeletedDate(ByVal value As DateTime) As IQueryable(Of CreditPalletSummary)
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return Me.CreditPalletSummarys(filterArgs)
End Function

Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return Me.ListAsDataTable(filterArgs)
End Function

Public Function ListAsCreditPalletSummarysByDeletedDate(ByVal value As DateTime) As List(Of CreditPalletSummary)
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return Me.ListAsCreditPalletSummarys(filterArgs)
End Function

Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return Me.FetchListForComboControl(filterArgs)
End Function

''' <summary>
''' Counts through the base RecordCount with the same filters the list helpers build.
''' </summary>
Public Function RecordCountByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.CreditNoteId("=") = value
	Return Me.RecordCount(filterArgs)
End Function

Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.PalletTypeId("=") = value
	Return Me.RecordCount(filterArgs)
End Function

Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
	Dim filterArgs As New FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return Me.RecordCount(filterArgs)
End Function


#End Region

#Region "New"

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
''' Base setup runs first; the display name and UsesDeletedDate are then set for this type.
''' </summary>
Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
	MyBase.NewCommon(sysArgs, transaction)
	Me.ClassNameAsWords = ClassNameToText
	UsesDeletedDate = True
End Sub

Public Overrides Function GetOpenRecordSelect() As String
	' This column list must stay in step with FieldNames.OpenRecordSelect, the list queries and
	' the columns in mDataTableInit.
	Dim sSQLOpenRecordSelect As String = "SELECT  CreditPalletSummaryId, CreditNoteId, PalletTypeId, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable FROM [dbo].[CreditPalletSummary]"
	Return sSQLOpenRecordSelect
End Function

Public Overrides Property RecordData() As Dictionary(Of Object, Object)
	Get
		Return Data.DataRowToRecordData(mDataRow)
	End Get
	Set(value As Dictionary(Of Object, Object))
		' NewData creates a row when none exists, so the dictionary has somewhere to be copied.
		If mDataRow Is Nothing Then
			NewData()
		End If
		Data.RecordDataToDataRow(value, mDataRow)
		' After copying, OldId takes the incoming key so an update targets it, and RecordIsDeleted
		' follows DeletedDate.
		OldId = Me.ID
		' A key of 0 marks the record new, so a dictionary with CreditPalletSummaryId 0 is
		' inserted by the next SaveRecord. A DBNull key throws InvalidCastException at CInt here.
		mbIsNew = (CInt(mDataRow("CreditPalletSummaryId")) = 0)
		RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
	End Set
End Property

Protected Overrides Sub mDataTableInit()

	' The defaults carry meaning. Key 0 is the unsaved marker tested by OpenRecord and RecordData.
	' A foreign key of -1 tells CreditNote and PalletType to reset rather than open.
	' CreatedDateTime has no default and reads as DBNull until it is set.
	mDataTable = New DataTable
	With mDataTable
		Dim dc As DataColumn
		dc = New DataColumn("CreditPalletSummaryId", GetType(Integer))
		dc.DefaultValue = 0
		.Columns.Add(dc)
		dc = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
		dc.DefaultValue = -1
		.Columns.Add(dc)
		dc = New DataColumn("PalletTypeId", GetType(Integer))
		dc.DefaultValue = -1
		.Columns.Add(dc)
		dc = New DataColumn("Quantity", GetType(Integer))
		dc.DefaultValue = 0
		.Columns.Add(dc)
		dc = New DataColumn("ChargeRate", GetType(Decimal))
		dc.DefaultValue = 0
		.Columns.Add(dc)
		dc = New DataColumn("DeletedDate", GetType(DateTime))
		dc.DefaultValue = Constants.EmptyDateValue
		.Columns.Add(dc)
		dc = New DataColumn("CreatedDateTime", GetType(DateTime))
		.Columns.Add(dc)
		dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
		dc.DefaultValue = Nothing
		.Columns.Add(dc)
		dc = New DataColumn("GSTApplicable", GetType(Boolean))
		dc.DefaultValue = False
		.Columns.Add(dc)
	End With
End Sub

#End Region

#Region "Define Filter Arguments"

''' <summary>
''' Each typed property pairs this table and a column with a DbType through SetFilter. Each getter
''' reads back through GetFilterValue with a fallback of its type, such as 0, DateTime.MinValue,
''' Nothing or False. The constructor adds the deleted-date parameter that GetDeleteFilterArguments
''' may clear.
''' </summary>
Public Class FilterArguments
	Inherits BaseFilterArguments

	Public Sub New()
		Me.AddDefaultDeletedDateParameter(CreditPalletSummary.TABLE_NAME, "DeletedDate")
	End Sub

	''' <summary>
	''' The operator defaults to "=", so Id() = 5 and Id("=") = 5 set the same condition; the getter
	''' ignores the operator.
	''' </summary>
	Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(CreditPalletSummary.TABLE_NAME, "CreditPalletSummaryId", 0)
		End Get
		Set(value As Integer)
			SetFilter(CreditPalletSummary.TABLE_NAME, "CreditPalletSummaryId", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Overloads Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(CreditPalletSummary.TABLE_NAME, CreditPalletSummary.DISPLAY_FIELDNAME, 0)
		End Get
		Set(value As Integer)
			SetFilter(CreditPalletSummary.TABLE_NAME, CreditPalletSummary.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Overloads Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(CreditPalletSummary.TABLE_NAME, "PalletTypeId", 0)
		End Get
		Set(value As Integer)
			SetFilter(CreditPalletSummary.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(CreditPalletSummary.TABLE_NAME, "Quantity", 0)
		End Get
		Set(value As Integer)
			SetFilter(CreditPalletSummary.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Overloads Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(CreditPalletSummary.TABLE_NAME, "ChargeRate", 0)
		End Get
		Set(value As Decimal)
			SetFilter(CreditPalletSummary.TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
		Get
			Return GetFilterValue(Of DateTime)(CreditPalletSummary.TABLE_NAME, "DeletedDate", DateTime.MinValue)
		End Get
		Set(value As DateTime)
			SetFilter(CreditPalletSummary.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Both dates go to SetDateRange for the DeletedDate column; CreatedDateTimeRangeSet does the
	''' same for CreatedDateTime.
	''' </summary>
	Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
		SetDateRange(CreditPalletSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
	End Sub

	Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
		Get
			Return GetFilterValue(Of DateTime)(CreditPalletSummary.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
		End Get
		Set(value As DateTime)
			SetFilter(CreditPalletSummary.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
		End Set
	End Property

	Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
		SetDateRange(CreditPalletSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
	End Sub

	''' <summary>
	''' Compared as Binary; IsTimeStampCurrent pairs this with Id to find the row still holding the
	''' same stamp.
	''' </summary>
	Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return GetFilterValue(Of Byte())(CreditPalletSummary.TABLE_NAME, "ConcurTimeStamp", Nothing)
		End Get
		Set(value As Byte())
			SetFilter(CreditPalletSummary.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
		End Set
	End Property

	Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return GetFilterValue(Of Boolean)(CreditPalletSummary.TABLE_NAME, "GSTApplicable", False)
		End Get
		Set(value As Boolean)
			SetFilter(CreditPalletSummary.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
		End Set
	End Property

End Class


#End Region

#Region "Define Field Names"

''' <summary>
''' Id and CreditPalletSummaryId name the same column, and GstApplicable holds the upper-case
''' GSTApplicable used by the database.
''' </summary>
Public Class FieldNames
	Public Const Id As String = "CreditPalletSummaryId"
	Public Const CreditPalletSummaryId As String = "CreditPalletSummaryId"
	Public Const CreditNoteId As String = "CreditNoteId"
	Public Const PalletTypeId As String = "PalletTypeId"
	Public Const Quantity As String = "Quantity"
	Public Const ChargeRate As String = "ChargeRate"
	Public Const DeletedDate As String = "DeletedDate"
	Public Const CreatedDateTime As String = "CreatedDateTime"
	Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
	Public Const GstApplicable As String = "GSTApplicable"

	Public Const OpenRecordSelect As String = "SELECT  CreditPalletSummaryId, CreditNoteId, PalletTypeId, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable FROM [dbo].[CreditPalletSummary]"

	''' <summary>
	''' The order matches the SELECT column order. GetFieldNames and InitDataRow both take their
	''' field list from here.
	''' </summary>
	Public Shared Function ToArray() As String()
		Return New String() {CreditPalletSummaryId, CreditNoteId, PalletTypeId, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, GstApplicable}
	End Function
End Class

#End Region

End Class
