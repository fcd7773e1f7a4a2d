' Wraps one row of the [dbo].[SalesInvoiceLine] table as a business object whose values live in a
' single DataRow, mDataRow, inherited from BaseBusinessClass. AddNew, OpenRecord or the RecordData
' setter fill that row, and the typed properties read and write its columns. SaveRecord validates
' the row, checks the concurrency timestamp and runs an INSERT or UPDATE, then writes the new key
' and timestamp back into the row. The flags mbIsNew and OldId tie these steps together: OldId is
' the key later UPDATEs and timestamp checks target. The nested FilterArguments class builds the
' WHERE conditions used by the list, count, exists and delete methods, and FieldNames supplies the
' column list. For WCF and TabletPC client types, saving, deleting and most listing calls go to
' mSysArgs.DalvaVanProvider, and the local SQL path is skipped.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Data.LookupAccessors
Imports DorleZa.DataObjects


''' <summary>
''' DataContract makes the class serializable by the WCF DataContractSerializer. The members it uses
''' without declaring (mDataRow, mDataTable, mSysArgs, mDbTransaction, mDb, mbIsNew, OldId,
''' EnforceDelete, RecordIsDeleted) come from BaseBusinessClass.
''' </summary>
<DataContract()>
Public Class SalesInvoiceLine

Inherits BaseBusinessClass

''' <summary>
''' The same text, "ProductID", is used as the ProductId column name in the DataTable, as the INSERT
''' parameter name, as the filter column and as the find and display member, so changing it renames
''' all of them together.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "ProductID"
Public Const ClassNameToText As String = "Sales Invoice Line"
''' <summary>
''' FilterArguments passes this name as the table qualifier for every filter it sets.
''' </summary>
Public Const TABLE_NAME As String = "[dbo].[SalesInvoiceLine]"
''' <summary>
''' These three fields cache the related objects built on demand by the SalesInvoice, Product and
''' OrderLine properties. Each cache is reused while its ID matches the foreign key, and it is set
''' back to Nothing when opening the related record fails.
''' </summary>
Private _salesInvoice As SalesInvoice
Private _product As Product
Private _orderLine As OrderLine
Public SkipDbUniquesness As Boolean

''' <summary>
''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when the stored
''' timestamp no longer matches the one in this row.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

''' <summary>
''' This is the base query for ListAsDataTable when OptionalStringArgument is empty. It returns only
''' the key and the product id, and the product id is shown under the caption [Product]; the WHERE
''' clause built from the filter goes between this text and LIST_SQL_ORDER_BY.
''' </summary>
Private Const LIST_SQL As String = "SELECT SalesInvoiceLineID, ProductID As [Product] FROM [dbo].[SalesInvoiceLine]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductID"

''' <summary>
''' Lets the base class create a filter object of this table's own type, so base operations such as
''' RecordExists and the delete-by-filter calls use these column mappings and the default
''' deleted-date parameter.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
	Return New FilterArguments
End Function
''' <summary>
''' Translates a property member into the column used in filter expressions. For example, member
''' ProductId maps to DISPLAY_FIELDNAME ("ProductID"), and ID maps to the key column. Any other
''' name, such as the related-object property SalesInvoice, throws NotSupportedException naming the
''' member, so only the listed columns can be filtered on.
''' </summary>
Public Shared Overloads Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
	Dim fieldName As String
	Select Case m.Name
		Case "ID"
			fieldName = "SalesInvoiceLineID"
		Case "SalesInvoiceId"
			fieldName = "SalesInvoiceID"
		Case "ProductId"
			fieldName = SalesInvoiceLine.DISPLAY_FIELDNAME
		Case "Quantity"
			fieldName = "Quantity"
		Case "UnitPrice"
			fieldName = "UnitPrice"
		Case "DeletedDate"
			fieldName = "DeletedDate"
		Case "CreatedDateTime"
			fieldName = "CreatedDateTime"
		Case "ConcurTimeStamp"
			fieldName = "ConcurTimeStamp"
		Case "OrderLineId"
			fieldName = "OrderLineId"
		Case Else
			Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	End Select
	Return fieldName
End Function
Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
	Get
		Return False
	End Get
End Property

''' <summary>
''' Delegates to UniqueDescription, so a line with ProductId 17 prints as "17", and a fresh row
''' still holding the column default prints as "-1".
''' </summary>
Public Overrides Function ToString() As String
	Return UniqueDescription
End Function

''' <summary>
''' The text is built from the product id alone, so two lines for the same product on different
''' invoices have the same description.
''' </summary>
Public Overrides ReadOnly Property UniqueDescription As String
	Get
		Dim stringBuilder As New Text.StringBuilder

		If stringBuilder.Length > 0 Then
			stringBuilder.Append(", ")
		End If
		stringBuilder.Append(ProductId.ToString)
		Return stringBuilder.ToString
	End Get
End Property

Public Overrides ReadOnly Property FindMember As String
	Get
		Return DISPLAY_FIELDNAME
	End Get
End Property

''' <summary>
''' PrimaryKeyFieldName and ValueMember both name the identity key, while FindMember and
''' DisplayMember both use the product column through DISPLAY_FIELDNAME.
''' </summary>
Public Overrides ReadOnly Property PrimaryKeyFieldName As String
	Get
		Return "SalesInvoiceLineID"
	End Get
End Property

Public Overrides ReadOnly Property ValueMember As String
	Get
		Return "SalesInvoiceLineID"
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
		Return MyBase.ObjectHasBeenUpdated
	End Get
End Property

#Region " Public Properties "

''' <summary>
''' Field Name: SalesInvoiceLineID
''' Type: System.Int32
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: True
''' Foreign Key: False
''' Display Member: False
''' </summary>
Public Overrides Property ID() As Object
	Get
		If IsDBNull(mDataRow("SalesInvoiceLineID")) Then
			ID = 0
		Else
			Return mDataRow("SalesInvoiceLineID")  'Integer
		End If
	End Get
	Set(ByVal value As Object)
		' Nothing and DBNull are both stored as DBNull.Value. Any other value is handed to the
		' Integer-typed column, which converts it or rejects it.
		If value Is Nothing OrElse IsDBNull(value) Then
			mDataRow("SalesInvoiceLineID") = DBNull.Value
		Else
			mDataRow("SalesInvoiceLineID") = value
		End If
	End Set
End Property
'
''' <summary>
''' Field Name: SalesInvoiceID
''' Type: System.Int32
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: True
''' Display Member: False
''' </summary>
<DisplayName("Sales Invoice")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "SalesInvoiceID")>
<Required(ErrorMessage:="Sales Invoice is required")>
<UIHint("DDLSalesInvoices")>
<RadListFilterAttribute(True, 0)>
Public Property SalesInvoiceId() As Integer
	Get
		' There is no DBNull check here, so the column must hold a value; rows built from the data
		' table start at 0, which ValidateRecord rejects as "not specified".
		Return mDataRow("SalesInvoiceID")  'Integer
	End Get
	Set(ByVal value As Integer)
		mDataRow("SalesInvoiceID") = value
	End Set
End Property

''' <summary>
''' Builds the related invoice lazily, using this object's sysArgs and transaction so that it reads
''' inside the same transaction. While the cached ID matches SalesInvoiceId, no database call is
''' made. When SalesInvoiceId changes, for example from 5 to 8, the next read calls OpenRecord(8) on
''' the cached object. A foreign key of -1 resets it with AddNew instead.
''' </summary>
Public ReadOnly Property SalesInvoice() As SalesInvoice
	Get
		If _salesInvoice Is Nothing Then
			_salesInvoice = New SalesInvoice(mSysArgs, mDbTransaction)
			_salesInvoice.AddNew()
		End If
		With _salesInvoice
			If CInt(.ID) <> Me.SalesInvoiceId Then
				If Me.SalesInvoiceId = -1 Then
					.AddNew()
				Else
					Dim result As IMethodResult = .OpenRecord(Me.SalesInvoiceId)
					' VB parses this as (Result = EditOK) = False, so the branch runs for any
					' status other than EditOK. The cache is cleared before throwing so the next
					' access starts from a new object instead of a half-opened one.
					If result.Result = IMethodResult.MethodResultStatus.EditOK = False Then
						_salesInvoice = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _salesInvoice
	End Get
End Property


''' <summary>
''' Field Name: ProductID
''' Type: System.Int32
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: True
''' Display Member: True
''' </summary>
<DisplayName("Product")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "ProductID")>
<Required(ErrorMessage:="Product is required")>
<UIHint("DDLProducts")>
<RadListFilterAttribute(True, 0)>
Public Property ProductId() As Integer
	Get
		Return mDataRow("ProductID")  'Integer
	End Get
	Set(ByVal value As Integer)
		mDataRow("ProductID") = value
	End Set
End Property

''' <summary>
''' Works like SalesInvoice, but for ProductId. That column defaults to -1, so a fresh line whose
''' cached product has a different ID goes down the AddNew branch rather than reading the database.
''' </summary>
Public ReadOnly Property Product() As Product
	Get
		If _product Is Nothing Then
			_product = New Product(mSysArgs, mDbTransaction)
			_product.AddNew()
		End If
		With _product
			If CInt(.ID) <> Me.ProductId Then
				If Me.ProductId = -1 Then
					.AddNew()
				Else
					Dim result As IMethodResult = .OpenRecord(Me.ProductId)
					If result.Result = IMethodResult.MethodResultStatus.EditOK = False Then
						_product = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _product
	End Get
End Property

''' <summary>
''' Field Name: Quantity
''' Type: System.Decimal
''' Max Length: 12 bytes
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: False
''' Display Member: False
''' </summary>
<DisplayName("Quantity")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "Quantity")>
<StringLength(12)>
<Required(ErrorMessage:="Quantity is required")>
Public Property Quantity() As Decimal
	Get
		' Quantity and UnitPrice are read and written without conversion or rounding; the Decimal
		' column and the DbType.Decimal parameter carry whatever precision the caller sets.
		Return mDataRow("Quantity")  'Decimal
	End Get
	Set(ByVal value As Decimal)
		mDataRow("Quantity") = value
	End Set
End Property
'
''' <summary>
''' Field Name: UnitPrice
''' Type: System.Decimal
''' Max Length: 12 bytes
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: False
''' Display Member: False
''' </summary>
<DisplayName("Unit Price")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "UnitPrice")>
<StringLength(12)>
<Required(ErrorMessage:="Unit Price is required")>
Public Property UnitPrice() As Decimal
	Get
		Return mDataRow("UnitPrice")  'Decimal
	End Get
	Set(ByVal value As Decimal)
		mDataRow("UnitPrice") = value
	End Set
End Property
'
''' <summary>
''' Field Name: DeletedDate
''' Type: System.DateTime
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: False
''' Display Member: False
''' </summary>
<DisplayName("Deleted Date")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "DeletedDate")>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public Property DeletedDate() As Date
	Get
		' The getter has no DBNull check. It relies on the column default of EmptyDateValue, set
		' again by AddNew, to keep the value present.
		Return mDataRow("DeletedDate")  'Date
	End Get
	Set(ByVal value As Date)
		'System.DateTime has mimimum value 01/01/0001
		'SQL datetime has a minimum value of 1753-01-01
		'It does not support Nullable Dates
		'We therefore have to set a different value to Null
		If value = DateTime.MinValue Then
			' DateTime.MinValue, which is also what VB Nothing gives for a Date, is stored as
			' EmptyDateValue, so clearing the date in code means "not deleted" in the table.
			value = Torvovia.Interfaces.Constants.EmptyDateValue
		End If
		' The in-memory deleted flag follows the date. Any value other than EmptyDateValue,
		' including one later than today, marks the object deleted at once, before it is saved.
		RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
		mDataRow("DeletedDate") = value
	End Set
End Property
'
''' <summary>
''' Field Name: CreatedDateTime
''' Type: System.DateTime
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: False
''' Display Member: False
''' </summary>
<DisplayName("Created Date Time")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "CreatedDateTime")>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public ReadOnly Property CreatedDateTime() As Date
	Get
		' A DBNull value comes back as VB Nothing, which for Date is 1/1/0001 00:00. There is no
		' setter, and the INSERT column list leaves this column out.
		If IsDBNull(mDataRow("CreatedDateTime")) Then
			Return Nothing
		End If
		Return mDataRow("CreatedDateTime") 'Date
	End Get
End Property
'
''' <summary>
''' Field Name: ConcurTimeStamp
''' Type: System.Byte[]
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: False
''' Display Member: False
''' </summary>
<DisplayName("Concur Time Stamp")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "ConcurTimeStamp")>
<UIHint("HiddenInput")>
Public Overrides Property ConcurTimeStamp() As Byte()
	Get
		' The getter returns Nothing for a row that has never been saved, so an INSERT sends no
		' timestamp and gets one back through the Output parameter.
		If IsDBNull(mDataRow("ConcurTimeStamp")) Then
			Return Nothing
		End If
		Return CType(mDataRow("ConcurTimeStamp"), Byte())  'Byte[]
	End Get
	Set(ByVal value As Byte())
		' SaveRecord writes the server's new timestamp back through mDataRow after each write. The
		' UPDATE uses the value held here to detect edits made by other users.
		mDataRow("ConcurTimeStamp") = value
	End Set
End Property
'
''' <summary>
''' Field Name: OrderLineId
''' Type: System.Int32
''' Max Length: 0
''' Can Be Null: False
''' Primary Key: False
''' Foreign Key: True
''' Display Member: False
''' </summary>
<DisplayName("Order Line")>
<RadPropertyKey("[dbo].[SalesInvoiceLine]", "OrderLineId")>
<Required(ErrorMessage:="Order Line is required")>
<UIHint("DDLOrderLines")>
<RadListFilterAttribute(True, 0)>
Public Property OrderLineId() As Integer
	Get
		' Like ProductId, this column defaults to -1 in the data table, and ValidateRecord rejects
		' both 0 and -1.
		Return mDataRow("OrderLineId")  'Integer
	End Get
	Set(ByVal value As Integer)
		mDataRow("OrderLineId") = value
	End Set
End Property

''' <summary>
''' Builds the related order line in the same lazy, cached way as SalesInvoice and Product, keyed on
''' OrderLineId.
''' </summary>
Public ReadOnly Property OrderLine() As OrderLine
	Get
		If _orderLine Is Nothing Then
			_orderLine = New OrderLine(mSysArgs, mDbTransaction)
			_orderLine.AddNew()
		End If
		With _orderLine
			If CInt(.ID) <> Me.OrderLineId Then
				If Me.OrderLineId = -1 Then
					.AddNew()
				Else
					Dim result As IMethodResult = .OpenRecord(Me.OrderLineId)
					If result.Result = IMethodResult.MethodResultStatus.EditOK = False Then
						_orderLine = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _orderLine
	End Get
End Property


#End Region

#Region " Public Instancing Methods "


''' <summary>
''' Starts a new unsaved line. Setting mbIsNew makes the next save an INSERT, and OldId 0 means no
''' earlier key is tracked. The whole DataRow is replaced, so earlier field values on this instance
''' are discarded.
''' </summary>
Public Overrides Sub AddNew()
	mbIsNew = True
	OldId = 0

	'as object added to Db by a service this is done on the server to avoid
	'page loads, in order that client can see the object has been added it will
	'be temporarily added to the dataset

	RecordIsDeleted = False

	mDataRow = CreateDataRow()
	'so set the following two fields so they contain the correct information
	mDataRow("CreatedDateTime") = DateTime.Now
	' This keeps DeletedDate at the "not deleted" value even if the row came from somewhere other
	' than the data table defaults.
	mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
End Sub

''' <summary>
''' Keeps every field value but clears the key and marks the object new, so the next SaveRecord
''' inserts a copy. The old ConcurTimeStamp stays in the row, but the INSERT's Output parameter does
''' not send it.
''' </summary>
Public Overrides Sub Clone()
	'Sets the ID of this object to be 0 after it has been cloned
	mbIsNew = True
	OldId = 0
	'get a new ID
	mDataRow("SalesInvoiceLineID") = 0
End Sub

Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

	Return MyBase.RecordExists(filterArgs)

End Function

''' <summary>
''' A DBNull value returns False without querying. Any other value is converted with CInt and used
''' as a key filter, which also carries any deleted-date parameter the FilterArguments constructor
''' adds.
''' </summary>
Public Overrides Function RecordExists(ByVal value As Object) As Boolean

	If IsDBNull(value) Then
		Return False
	End If

	Dim filterArgs As New FilterArguments
	With filterArgs
		.ClearFilterParameters()
		.Id("=") = CInt(value)
	End With

	Return RecordExists(filterArgs)

End Function

''' <summary>
''' Creates a blank row from a new instance's table as a template and passes it to the base overload
''' together with the nine column names from FieldNames.
''' </summary>
Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
	Dim datRow As DataRow = New SalesInvoiceLine(mSysArgs, mDbTransaction).mDataTable.NewRow
	InitDataRow(dataRow, datRow, SalesInvoiceLine.FieldNames.ToArray)
End Sub

''' <summary>
''' Delegates to the generic base lookup, typed as Integer to match the identity key.
''' </summary>
Public Function GetIdByCode(ByVal value As String) As Integer
	Return MyBase.GetIdByCode(Of Integer)(value)
End Function

Public Overrides Function GetFieldNames() As String()
	Return SalesInvoiceLine.FieldNames.ToArray
End Function

''' <summary>
''' An id of 0 returns BadData without touching the database, and a value CInt cannot convert
''' throws. Otherwise the record is loaded through a key filter by OpenRecordByFilterArguments.
''' </summary>
Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

	If CInt(value) = 0 Then
		Return New MethodResult(IMethodResult.MethodResultStatus.BadData, "Unable to open record where Id has not been specified.")
	End If

	Dim filterArgs As New FilterArguments
	With filterArgs
		.ClearFilterParameters()
		.Id("=") = CInt(value)
	End With
	Return OpenRecordByFilterArguments(filterArgs)

End Function

Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
	Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function

Public Overrides Function SaveRecord() As IMethodResult
	Return MyBase.SaveRecord()
End Function

''' <summary>
''' SaveRecord(broadCastEvents) records whether this is a create or an edit before anything changes,
''' because the same action drives the audit and the broadcast after the write. On the local path,
''' steps run in this order: validate, skip if unchanged, write, read back the key and timestamp,
''' audit, accept changes, broadcast, update OldId.
''' </summary>
Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

	' datastr becomes EditOK only at the end of the success path, and the Catch replaces it with
	' an error result.
	Dim datastr As IMethodResult = New MethodResult
	Dim eAction As IObjectEvents.zalbeRexAction
	If mbIsNew Then
		eAction = IObjectEvents.zalbeRexAction.CreateNew
	Else
		eAction = IObjectEvents.zalbeRexAction.Edited
	End If

	' WCF and TabletPC clients hand the save to DalvaVanProvider and return at once.
	' Validation, SQL and the audit below run only for other client types. The same split
	' appears in every method that checks ClientType.
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			Dim result As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
				If broadCastEvents Then Broadcast(eAction, Me.ID)
				result.Result = IMethodResult.MethodResultStatus.EditOK
			Else
				result.Result = IMethodResult.MethodResultStatus.UserFeedBack
			End If
			Return result

	End Select

	' ReOpenRequired is cleared at the start of each save and set again only when the write
	' matches no row, so callers can tell whether to reload.
	ReOpenRequired = False

	Dim datErrors As Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

	' Field checks and the database timestamp check are collected into one list before any write,
	' so a caller gets every failure in one MethodResult rather than one at a time.
	datErrors = ValidateRecord()
	ValidateRecordUsingDatabase(datErrors)
	If datErrors.Count > 0 Then
		Return New MethodResult(datErrors)
	End If

	' An unchanged record returns success without SQL, audit or broadcast, and mbIsNew and OldId
	' are left as they were.
	If HasChanges = False Then
		Return New MethodResult(IMethodResult.MethodResultStatus.EditOK)
	End If

	Try

		Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

		' A count of zero means the UPDATE's WHERE matched nothing, because the key no longer
		' exists or another user changed the timestamp. This is reported as RecordDeleted rather
		' than as an exception.
		If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
			ReOpenRequired = True
			Return New MethodResult(IMethodResult.MethodResultStatus.RecordDeleted)
		End If

		If mbIsNew Then

			' ReturnId is filled by SCOPE_IDENTITY() in the INSERT batch, giving the new line its
			' identity key.
			mDataRow("SalesInvoiceLineID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))

		End If

		If "ConcurTimeStamp".Length > 0 Then
			'The DataRow version of the object ConcurTimeStamp has to be updated otherwise Save the same record 
			'a second time will fail
			'as it is still the old value
			mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
		End If

		' The audit runs before AcceptChanges while the DataRow still holds its pending changes;
		' AcceptChanges then makes the current values the row's original values.
		SaveRecordAudit(eAction)

		mDataRow.AcceptChanges()

		'Broadcast any changes
		If broadCastEvents Then Broadcast(eAction, Me.ID)

		' OldId now holds the saved key, so the next UPDATE's WhereId and the timestamp check
		' target this row. For example, after an insert returns 42, OldId becomes 42.
		OldId = ID

		mbIsNew = False
		datastr.Result = IMethodResult.MethodResultStatus.EditOK

	Catch ex As Exception
		' Any exception from building or running the command is wrapped in a MethodResult, and
		' mbIsNew and OldId are not changed in that case.
		datastr = New MethodResult("Error Saving Sales Invoice Line", ex)
	End Try

	Return datastr

End Function

''' <summary>
''' Adds lines for checked values and removes lines for unchecked ones, returning the first result
''' that is not EditOK and stopping there. On the local path, each added line goes through AddNew
''' and SaveRecord on this same instance, so the object's current row is replaced as it runs.
''' </summary>
Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
	Dim i As Integer
	'Calls the Provider's SaveCheckedListData Method
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			Dim result As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
				result.Result = IMethodResult.MethodResultStatus.EditOK
			Else
				result.Result = IMethodResult.MethodResultStatus.UserFeedBack
			End If
			Return result
	End Select

	Dim intParentId As Integer

	intParentId = CInt(parentId)

	Dim filtargs As New FilterArguments
	With filtargs
		For i = 0 To checkedValues.Length - 1
			'Check that no records exist that have that exact combination of the children id's 
			'and parent id. The value of the checked column is ignored because, for example,
			'it may well be switched from false to true and already exist in the database but as false.
			Dim intChildChildId As Integer = CInt(checkedValues(i))
			' Filter parameters are cleared before each existence test, so conditions from an
			' earlier pass of the loop, or the constructor's default, do not carry over.
			.ClearFilterParameters()
			'ignore if already exist
			If RecordExists(filtargs) = False Then
				'Does not already exist so add it
				AddNew()
				' Events are not broadcast for each added row; the whole operation returns a
				' single EditOK at the end.
				Dim result As IMethodResult = SaveRecord(False)

				If result.Result <> IMethodResult.MethodResultStatus.EditOK Then
					Return result
				End If
			End If
		Next
		For i = 0 To unCheckedValues.Length - 1
			'Delete the join record so the unchecked item does not exist
			'in the join table
			Dim intChildId As Integer = CInt(unCheckedValues(i))
			' Each unchecked value is used directly as a SalesInvoiceLineID filter for the
			' existence test and the delete.
			.ClearFilterParameters()
			.Id("=") = intChildId

			If RecordExists(filtargs) Then
				' EnforceDelete stays True on this instance after the loop, which changes how
				' later DeleteRecord, GetDeleteFilterArguments and DeleteChildren calls behave on
				' it.
				EnforceDelete = True
				' The arguments are the filter, no broadcast, and ignore warnings, matching the
				' parameter order used by DeleteRecordsBySalesInvoiceId.
				Dim result As IMethodResult = DeleteRecordsByFilterArguments(filtargs, False, True)
				If result.Result <> IMethodResult.MethodResultStatus.EditOK Then
					Return result
				End If
			End If
		Next
	End With

	Return New MethodResult(IMethodResult.MethodResultStatus.EditOK)

End Function

''' <summary>
''' HasChanges can be redefined so that any childcollections also get saved
''' </summary>
Public Overrides ReadOnly Property HasChanges() As Boolean
	Get
		Return MyBase.HasChanges
	End Get
End Property

''' <summary>
''' Use DbCommand to insert or update the current record
''' </summary>
''' <param name="myDb"></param>
''' <returns></returns>
''' <remarks>
''' This function is not supported by the DLINQ object
''' </remarks>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

	' The choice between INSERT and UPDATE follows mbIsNew; SaveRecord passes the same flag as
	' bIsInsert, so the statement and the timestamp parameter direction agree.
	Dim dbCommand As DbCommand

	If mbIsNew Then
		dbCommand = CreateInsertDbCommand(myDb)
	Else
		dbCommand = CreateUpdateDbCommand(myDb)
	End If

	' Parameters are added after the SQL text is built, so both statements share one parameter
	' set. The UPDATE additionally gets WhereId inside CreateUpdateDbCommand.
	SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

	Return dbCommand

End Function

''' <summary>
''' Builds the INSERT from the FieldNames constants, leaving out the key, CreatedDateTime and
''' ConcurTimeStamp, which the database supplies. Each @ placeholder must match a parameter name
''' added in SaveRecordDbCommandCreateAddParameters.
''' </summary>
Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

	Dim sql As New Text.StringBuilder
	sql.Append("INSERT INTO [dbo].[SalesInvoiceLine](")
	sql.Append(FieldNames.SalesInvoiceId)
	sql.Append(", " & FieldNames.ProductId)
	sql.Append(", " & FieldNames.Quantity)
	sql.Append(", " & FieldNames.UnitPrice)
	sql.Append(", " & FieldNames.DeletedDate)
	sql.Append(", " & FieldNames.OrderLineId)
	sql.Append(") VALUES(")
	sql.Append(" @SalesInvoiceID")
	sql.Append(", @ProductID")
	sql.Append(", @Quantity")
	sql.Append(", @UnitPrice")
	sql.Append(", @DeletedDate")
	sql.Append(", @OrderLineId")
	' SCOPE_IDENTITY() returns the identity created by this INSERT in the current scope. The same
	' SELECT reads the server-generated ConcurTimeStamp for that new row into the output
	' parameter.
	sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceLine] WHERE SalesInvoiceLineID= SCOPE_IDENTITY()")
	Return myDb.GetSqlStringCommand(sql.ToString)

End Function

''' <summary>
''' Uses optimistic concurrency. The UPDATE only matches when both the key and the timestamp equal
''' the values this object loaded, and the trailing SELECT returns the new timestamp so a second
''' save from the same object succeeds.
''' </summary>
Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

	Dim sqlUpdate As New Text.StringBuilder

	sqlUpdate.Append("UPDATE [dbo].[SalesInvoiceLine] SET ")
	sqlUpdate.Append(SaveRecordUpdateSQLGet())
	sqlUpdate.Append(" WHERE SalesInvoiceLineID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
	sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceLine] WHERE SalesInvoiceLineID=@WhereId")

	Dim updateDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
	' WhereId comes from OldId, not from the current ID. For example, a row loaded as 42 is
	' updated as 42 even if the ID column has since been changed in memory.
	myDb.AddInParameter(updateDbCommand, "WhereId", DbType.Int32, OldId)
	Return updateDbCommand

End Function

''' <summary>
''' Add the parameters common to both insert and update to the database command
''' </summary>
''' <param name="myDb"></param>
''' <param name="myDbCommand"></param>
''' <remarks></remarks>
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

	' The parameter names match the @ placeholders in the INSERT, and the UPDATE's SET text must
	' use the same names for them.
	myDb.AddInParameter(myDbCommand, "SalesInvoiceID", DbType.Int32, SalesInvoiceId)
	myDb.AddInParameter(myDbCommand, SalesInvoiceLine.DISPLAY_FIELDNAME, DbType.Int32, ProductId)
	myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
	myDb.AddInParameter(myDbCommand, "UnitPrice", DbType.Decimal, UnitPrice)
	myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
	myDb.AddInParameter(myDbCommand, "OrderLineId", DbType.Int32, OrderLineId)

	' The cast requires the command to be a SQL Server SqlCommand; a command from any other
	' provider would throw InvalidCastException here.
	Dim concurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
	' An INSERT only receives a timestamp back. An UPDATE sends the loaded timestamp for the WHERE
	' test and receives the new one in the same parameter.
	If bIsInsert Then
		concurTimeStampParameter.Direction = ParameterDirection.Output
	Else
		concurTimeStampParameter.Direction = ParameterDirection.InputOutput
		concurTimeStampParameter.Value = Me.ConcurTimeStamp
	End If
	' ReturnId is read after an INSERT to set the new key. The UPDATE batch fills it with @WhereId
	' so the parameter exists for both statements.
	myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

End Sub

''' <summary>
''' Runs after ValidateRecord in SaveRecord and adds a concurrency error to the same list, so the
''' save stops before any SQL when another user has changed the row.
''' </summary>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

	If IsTimeStampCurrent() = False Then
		errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
	End If

End Sub

''' <summary>
''' Builds a filter on OldId and the timestamp held in this row, and asks the base overload whether
''' a matching stored row exists.
''' </summary>
Public Overrides Function IsTimeStampCurrent() As Boolean

	If "ConcurTimeStamp".Length = 0 Then
		Return True
	End If

	Dim filterArgs As New FilterArguments
	With filterArgs
		.ClearFilterParameters()
		.Id("=") = CInt(Me.OldId)
		.ConcurTimeStamp("=") = ConcurTimeStamp
	End With
	Return IsTimeStampCurrent(filterArgs)

End Function

''' <summary>
''' Checks the id, opens the record, returns early if it is already deleted, runs DeleteRecordOK,
''' removes the child batch quantities, deletes the row by key, then audits and broadcasts.
''' </summary>
Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

	' Object.Equals on a boxed Integer matches only an Integer zero. A zero of another numeric
	' type passes this test and is then caught by OpenRecord's CInt check, which returns BadData.
	If value.Equals(0) Then
		Return New MethodResult(IMethodResult.MethodResultStatus.BadData, "Unable to delete " & ClassNameAsWords & " & record where SalesInvoiceLineID has not been specified.")
	End If

	Dim datastr As IMethodResult

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			datastr = New MethodResult
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, datastr.ErrorMessage) Then
				If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
				datastr.Result = IMethodResult.MethodResultStatus.EditOK
			Else
				datastr.Result = IMethodResult.MethodResultStatus.UserFeedBack
			End If
			Return datastr

	End Select

	Try

		' Loading the record first puts its DeletedDate into this object's row for the next test.
		datastr = OpenRecord(value)

		' The line counts as already deleted when it opened and its DeletedDate is earlier than
		' the server's date. Unless EnforceDelete is set, success is returned without touching the
		' database, so deleting twice is harmless.
		If datastr.Result = IMethodResult.MethodResultStatus.EditOK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
			'Already deleted
			Return New MethodResult(IMethodResult.MethodResultStatus.EditOK)
		End If

		If datastr.Result <> IMethodResult.MethodResultStatus.EditOK Then
			Return datastr
		End If

		'See of there are any reasons not to delete the record
		'If there are any errors just exit, any messages needed to be shown
		'to the user will have been done automatically.
		datastr = DeleteRecordOK(value, True)
		If datastr.Result <> IMethodResult.MethodResultStatus.EditOK Then
			Return datastr
		End If

		'Delete all sub-objects
		datastr = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
		If datastr.Result <> IMethodResult.MethodResultStatus.EditOK Then
			Return datastr
		End If

		Dim filtargs As New FilterArguments
		With filtargs

			.ClearFilterParameters()
			.Id("=") = CInt(value)

			' The command is built by the base class from a key-only filter and disposed after
			' running. Its affected-row count is not checked.
			Using cmd As DbCommand = Me.CreateDeleteDbCommand(filtargs)
				Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
			End Using

		End With
		RecordIsDeleted = True
		DeleteRecordAudit()

		If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)

		Return New MethodResult(IMethodResult.MethodResultStatus.EditOK)

	Catch ex As Exception
		' SQL Server error 547 is a constraint violation; it is turned into the friendlier
		' foreign-key message, while any other exception gets a generic one.
		If TypeOf ex Is System.Data.SqlClient.SqlException Then
			If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
				'A foreign key constriant error
				Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
		End If
		Return New MethodResult("Error Deleting 'Sales Invoice Line' Record: " & ex.Message, ex)
	End Try

End Function

''' <summary>
''' On the local path, the result starts as BadData and is resolved in order: an error message
''' returns it unchanged, ignoreWarnings gives EditOK, a warning message returns it unchanged, and
''' otherwise it becomes EditOK.
''' </summary>
Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

	Dim result As New MethodResult(IMethodResult.MethodResultStatus.BadData)

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
				result.Result = IMethodResult.MethodResultStatus.EditOK
			Else
				result.Result = IMethodResult.MethodResultStatus.BadData
			End If
			Return result
	End Select

	Dim recTitle As String = ClassNameAsWords

	If Len(result.ErrorMessage) > 0 Then

		Return result

	ElseIf ignoreWarnings Then

		Return New MethodResult(IMethodResult.MethodResultStatus.EditOK)

	ElseIf Len(result.WarningMessage) > 0 Then

		Return result

	End If

	'OK to proceed with delete
	result.Result = IMethodResult.MethodResultStatus.EditOK
	Return result

End Function

''' <summary>
''' Hands the base a new instance built from mSysArgs alone, without this object's transaction, to
''' do the per-id deletes.
''' </summary>
Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
	Return DeleteRecordsByIds(New SalesInvoiceLine(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function

''' <summary>
''' Deletes through a fresh filter, which still carries the constructor's default deleted-date
''' parameter, with no broadcast and warnings not ignored.
''' </summary>
Public Overrides Function DeleteAllRecords() As IMethodResult
	Dim filtargs As New FilterArguments
	Return DeleteRecordsByFilterArguments(filtargs, False, False)
End Function

''' <summary>
''' Removes the SalesInvoiceLineBatchQuantities rows belonging to this line. The child object's own
''' failure result is returned as is, and exceptions become an error result.
''' </summary>
Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
	Dim datastr As IMethodResult
	Dim datObject As SalesInvoiceLineBatchQuantities
	Try
		'SalesInvoiceLineBatchQuantities
		datObject = New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
		' EnforceDelete is copied across so a forced delete of the line also forces the delete of
		' its batch quantities.
		datObject.EnforceDelete = Me.EnforceDelete
		datastr = datObject.DeleteRecordsBySalesInvoiceLineId(CType(value, Integer), broadCastEvents, ignoreWarnings)
		If datastr.Result <> IMethodResult.MethodResultStatus.EditOK Then
			Return datastr
		End If

		Return New MethodResult(IMethodResult.MethodResultStatus.EditOK)

	Catch ex As Exception
		Return New MethodResult("Error deleting child records for Sales Invoice Line", ex)
	End Try
End Function

''' <summary>
''' When EnforceDelete is set, the parameters the FilterArguments constructor added are cleared, so
''' forced deletes also match lines whose DeletedDate would otherwise be filtered out.
''' </summary>
Private Function GetDeleteFilterArguments() As FilterArguments
	Dim filtargs As New FilterArguments
	If Me.EnforceDelete Then
		filtargs.ClearFilterParameters()
	End If
	Return filtargs
End Function

''' <summary>
''' DeleteRecordsBySalesInvoiceId and the two methods after it apply one equality filter on a
''' foreign key on top of GetDeleteFilterArguments, and delete every matching line through the base.
''' </summary>
Public Function DeleteRecordsBySalesInvoiceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

	Dim filtargs As FilterArguments = GetDeleteFilterArguments()
	filtargs.SalesInvoiceId("=") = value
	Return DeleteRecordsByFilterArguments(filtargs, bBroadCastEvents, bIgnoreWarnings)

End Function

Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

	Dim filtargs As FilterArguments = GetDeleteFilterArguments()
	filtargs.ProductId("=") = value
	Return DeleteRecordsByFilterArguments(filtargs, bBroadCastEvents, bIgnoreWarnings)

End Function

Public Function DeleteRecordsByOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

	Dim filtargs As FilterArguments = GetDeleteFilterArguments()
	filtargs.OrderLineId("=") = value
	Return DeleteRecordsByFilterArguments(filtargs, bBroadCastEvents, bIgnoreWarnings)

End Function

''' <summary>
''' Re-activate a Sales Invoice Line record
''' </summary>
''' <param name="value"></param>
''' <remarks></remarks>
Public Overrides Sub ReActivateRecord(value As Object)

	'If dont't have a 'DeletedDate' column then do nothing
	If "DeletedDate".Length = 0 Then
		' The test on a literal column name never returns here, so the method always goes on to
		' reactivate the line.
		Exit Sub
	End If

	' A separate instance does the reload and save, so this object's own row and flags are left
	' unchanged.
	Dim datObject As New SalesInvoiceLine(Me.mSysArgs, mDbTransaction)
	Dim datastr As IMethodResult = datObject.OpenRecord(value)
	If datastr.Result <> IMethodResult.MethodResultStatus.EditOK Then
		Throw New ApplicationException(datastr.ErrorMessage)
	End If

	'use date before 'DeletedDate' so that child records can be reactivated
	Dim originalDeletedDate As Date = datObject.DeletedDate.AddMinutes(-1)

	datObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
	' The save goes through full validation and the timestamp check, so a line that now fails
	' ValidateRecord cannot be reactivated; the failure is thrown as an ApplicationException.
	datastr = datObject.SaveRecord()
	If datastr.Result <> IMethodResult.MethodResultStatus.EditOK Then
		Throw New ApplicationException(datastr.ErrorMessage)
	End If

	'So any child records can be reactivated
	ReActivateChildRecords(value, originalDeletedDate)

End Sub

''' <summary>
''' This override has no body, so reactivating a line does nothing further to any rows below it.
''' </summary>
Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
End Sub

#End Region

#Region " Iquerable Lists "

''' <summary>
''' SalesInvoiceLines() with no arguments passes a default FilterArguments, so its deleted-date
''' default applies.
''' </summary>
Public Function SalesInvoiceLines() As IQueryable(Of SalesInvoiceLine)
	Return Me.SalesInvoiceLines(New FilterArguments)
End Function

''' <summary>
''' Reads every column, then builds one SalesInvoiceLine per row, sharing this object's sysArgs and
''' transaction and loaded through OpenRecordByDataRow. No ORDER BY is given, so the row order is
''' whatever the database returns.
''' </summary>
Private Function SalesInvoiceLines(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of SalesInvoiceLine)

	Dim lst As New Generic.List(Of SalesInvoiceLine)
	Dim sql As String = "SELECT " & " SalesInvoiceLineID, SalesInvoiceID, ProductID, Quantity, UnitPrice, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderLineId FROM [dbo].[SalesInvoiceLine]"
	Dim sqlOrderBy As String = String.Empty

	Dim datTable As DataTable
	Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, sqlOrderBy)
		datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
	End Using

	For Each row As DataRow In datTable.Rows
		Dim datObject As New SalesInvoiceLine(Me.mSysArgs, mDbTransaction)
		datObject.OpenRecordByDataRow(row)
		lst.Add(datObject)
	Next

	' AsQueryable over an array gives an in-memory queryable, so LINQ applied to the result runs
	' over the loaded objects, not as SQL.
	Return lst.ToArray.AsQueryable

End Function

#End Region

#Region " DataTable Lists "

Public Overrides Function ListAsDataTable() As DataTable
	Return ListAsDataTable(New FilterArguments)
End Function

''' <summary>
''' The WCF and TabletPC client types get their table from the provider; other clients build it
''' locally from LIST_SQL.
''' </summary>
Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
	End Select

	Dim sql As String
	Dim sqlOrderBy As String
	Dim makeWhereString As String

	' Only an empty OptionalStringArgument is recognised. Any other value throws SystemException
	' rather than falling back to the default list.
	Select Case filterArgs.OptionalStringArgument
		Case ""
			sql = SalesInvoiceLine.LIST_SQL
			sqlOrderBy = SalesInvoiceLine.LIST_SQL_ORDER_BY
			makeWhereString = ""
		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
	End Select

	' The filter's parameters become the WHERE text, which CreateCommand places between the SELECT
	' and ORDER BY parts.
	Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

	Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, sqlOrderBy, makeWhereString)
		Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
	End Using

End Function


#End Region

#Region " FetchListForComboControl "

Public Overrides Function FetchListForComboControl() As DataTable
	Return FetchListForComboControl(New FilterArguments)
End Function

''' <summary>
''' The combo list shows the invoice date under [Sales Invoice] for each line's ID. There is no
''' provider branch here, so this query runs for every client type.
''' </summary>
Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

	Dim sql As String,
			sqlOrderByFields As String,
			sqlOrderBy As String,
			whereClause As String

	Select Case filterArgs.OptionalStringArgument
		Case ""
			sqlOrderByFields = ""
			sqlOrderBy = ""

			' The LEFT OUTER JOIN keeps lines with no matching invoice; their [Sales Invoice]
			' value is NULL.
			sql = "SELECT " & " [dbo].[SalesInvoiceLine].SalesInvoiceLineID As [ID], [dbo].[SalesInvoice].SalesInvoiceDate AS [Sales Invoice] FROM [dbo].[SalesInvoiceLine]" &
				"  LEFT OUTER JOIN [dbo].[SalesInvoice] ON [dbo].[SalesInvoiceLine].SalesInvoiceID = [dbo].[SalesInvoice].SalesInvioceID"
			' The combo list is sorted by invoice date, and sqlOrderByFields stays empty.
			sqlOrderBy = " ORDER BY dbo.SalesInvoice.SalesInvoiceDate ASC"

		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
	End Select

	whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

	Return FetchListForComboControl(filterArgs, sql, whereClause, sqlOrderBy, sqlOrderByFields)

End Function

''' <summary>
''' When creating a record the FetchList DataTable is iterated through to ensure
''' that the correct fields are unique.
''' </summary>
''' <param name="datTable"></param>
''' <param name="row"></param>
''' <returns></returns>
''' <remarks>Redefine the equivalent function in the object to determine the
''' the fields that must be unique, the default function tests all fields
''' in the table</remarks>
Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

	' The empty array is handed to GetMappedFieldNames, whose result lists the columns that
	' IsRecordUniqueInDataTable compares between the row and the table.
	Dim fieldNames() As String = {}
	fieldNames = GetMappedFieldNames(fieldNames)

	Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

End Function

#End Region

#Region " Fetch List "

Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

	Dim orderBySql As String = String.Empty

	Return FetchList(filterArgs, orderBySql)

End Function

Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

	' A Nothing filter is replaced by a default one, which carries the deleted-date parameter,
	' before OptionalStringArgument is read.
	If filterArgs Is Nothing Then
		filterArgs = New FilterArguments
	End If

	Dim sql As String
	Dim sqlOrderByFields As String

	Select Case filterArgs.OptionalStringArgument
		Case ""
			' The INNER JOINs drop any line whose invoice, product or order line has no matching
			' row. The key columns ProductId and OrderLineID are returned along with their
			' captions.
			sql = "SELECT [dbo].[SalesInvoiceLine].SalesInvoiceLineID AS [ID], " &
				"[dbo].[SalesInvoice].SalesInvoiceDate, " &
				"[dbo].[SalesInvoice].SalesInvoiceDate AS [Sales Invoice], " &
				"[dbo].[Product].ProductId, " &
				"[dbo].[Product].ProductDescription AS [Product], " &
				"[dbo].[SalesInvoiceLine].Quantity AS [Quantity], " &
				"[dbo].[SalesInvoiceLine].UnitPrice AS [Unit Price], " &
				"[dbo].[SalesInvoiceLine].DeletedDate AS [Deleted Date], " &
				"[dbo].[SalesInvoiceLine].ConcurTimeStamp AS [Concur Time Stamp], " &
				"[dbo].[OrderLine].OrderLineID, " &
				"[dbo].[OrderLine].LineNumber AS [Order Line] " &
				"FROM [dbo].[SalesInvoiceLine] " &
				" INNER JOIN dbo.[SalesInvoice] ON [dbo].[SalesInvoiceLine].[SalesInvoiceID] = dbo.[SalesInvoice].[SalesInvioceID]" &
				" INNER JOIN dbo.[Product] ON [dbo].[SalesInvoiceLine].[ProductID] = dbo.[Product].[ProductId]" &
				" INNER JOIN dbo.[OrderLine] ON [dbo].[SalesInvoiceLine].[OrderLineId] = dbo.[OrderLine].[OrderLineID]"
			sqlOrderByFields = ""

		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
	End Select

	Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

	' The caller's orderBySql is passed through unchanged; the one-argument overload sends an
	' empty string, which leaves the order to the database.
	Return FetchList(filterArgs, sql, whereClause, orderBySql, sqlOrderByFields)

End Function


''' <summary>
''' Datasets Specific to this Class ONLY
''' </summary>
''' <param name="fetchName"></param>
''' <param name="filterArgs"></param>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

	' Only the provider branch can return a DataSet. Locally, every fetchName reaches Case Else
	' and throws SystemException.
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
	End Select

	Select Case fetchName
		Case Else
			Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
	End Select


End Function

''' <summary>
''' Locally, every methodName is rejected: errmsg is set and False is returned. Only the provider
''' branch can perform an operation.
''' </summary>
Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
	End Select

	Select Case methodName
		Case Else
			errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
			Return False
	End Select


End Function

''' <summary>
''' This DataSet overload behaves the same way, rejecting every fetchName unless the client type
''' uses the provider.
''' </summary>
Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.TabletPC
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
	End Select

	Select Case fetchName
		Case Else
			errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
			Return False
	End Select


End Function

#End Region

#Region " List As Sales Invoice Line Object Lists "


''' <summary>
''' Passes Nothing as the filter straight to CreateCommand; unlike FetchList, there is no null check
''' here.
''' </summary>
Public Function ListAsSalesInvoiceLines() As List(Of SalesInvoiceLine)
	Return Me.ListAsSalesInvoiceLines(Nothing)
End Function

''' <summary>
''' Builds objects the same way as SalesInvoiceLines but returns a List, so callers can add or
''' remove items.
''' </summary>
Private Function ListAsSalesInvoiceLines(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of SalesInvoiceLine)

	Dim lst As New List(Of SalesInvoiceLine)
	Dim sql As String = "SELECT " & " SalesInvoiceLineID, SalesInvoiceID, ProductID, Quantity, UnitPrice, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderLineId FROM [dbo].[SalesInvoiceLine]"
	Dim sqlOrderBy As String = String.Empty

	Dim datTable As DataTable
	Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, sqlOrderBy)
		datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
	End Using

	For Each row As DataRow In datTable.Rows
		Dim datObject As New SalesInvoiceLine(Me.mSysArgs, mDbTransaction)
		datObject.OpenRecordByDataRow(row)
		lst.Add(datObject)
	Next

	Return lst

End Function

#End Region


#Region " List By Sales Invoice Id As IQueryable List and As DataTable and As Strongly typed List "

''' <summary>
''' Each ...BySalesInvoiceId method combines DeletedDate &gt;= deletedDate with the invoice id. For
''' example, passing the server's current date leaves out lines DeleteRecord would treat as already
''' deleted.
''' </summary>
Public Function SalesInvoiceLinesBySalesInvoiceId(ByVal value As Int32, deletedDate As Date) As IQueryable(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.SalesInvoiceId("=") = value
		Return SalesInvoiceLines(filtArgs)
End Function

Public Function ListAsDataTableBySalesInvoiceId(ByVal value As Int32, deletedDate As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.SalesInvoiceId("=") = value
		Return ListAsDataTable(filtArgs)
End Function

Public Function ListAsSalesInvoiceLinesBySalesInvoiceId(ByVal value As Int32, deletedDate As Date) As List(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.SalesInvoiceId("=") = value
	Return ListAsSalesInvoiceLines(filtArgs)
End Function

Public Function FetchListForComboControlBySalesInvoiceId(ByVal value As Int32, deletedDate As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.SalesInvoiceId("=") = value
		Return FetchListForComboControl(filtArgs)
End Function
#End Region

#Region " List By Product IqQueryAble List and As DataTable and As Strongly typed List "

''' <summary>
''' The ProductId variants use the same deleted-date condition with an equality filter on the
''' product column.
''' </summary>
Public Function SalesInvoiceLinesByProductId(ByVal value As Int32, deletedDate As Date) As IQueryable(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.ProductId("=") = value
		Return SalesInvoiceLines(filtArgs)
End Function

Public Function ListAsDataTableByProductId(ByVal value As Int32, deletedDate As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.ProductId("=") = value
		Return ListAsDataTable(filtArgs)
End Function

Public Function ListAsSalesInvoiceLinesByProductId(ByVal value As Int32, deletedDate As Date) As List(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.ProductId("=") = value
	Return ListAsSalesInvoiceLines(filtArgs)
End Function

Public Function FetchListForComboControlByProductId(ByVal value As Int32, deletedDate As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.ProductId("=") = value
		Return FetchListForComboControl(filtArgs)
End Function
#End Region

#Region " List By Deleted Date IqQueryAble List and As DataTable and As Strongly typed List "

''' <summary>
''' Filters on the deleted-date condition alone, with no foreign key.
''' </summary>
Public Function SalesInvoiceLinesByDeletedDate(ByVal value As Date) As IQueryable(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = value
		Return SalesInvoiceLines(filtArgs)
End Function

Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filtArgs)
End Function

Public Function ListAsSalesInvoiceLinesByDeletedDate(ByVal value As Date) As List(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = value
	Return ListAsSalesInvoiceLines(filtArgs)
End Function

Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filtArgs)
End Function
#End Region

#Region " List By Order Line Id As IQueryable List and As DataTable and As Strongly typed List "

''' <summary>
''' The OrderLineId variants follow the same pattern, keyed on the order line.
''' </summary>
Public Function SalesInvoiceLinesByOrderLineId(ByVal value As Int32, deletedDate As Date) As IQueryable(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.OrderLineId("=") = value
		Return SalesInvoiceLines(filtArgs)
End Function

Public Function ListAsDataTableByOrderLineId(ByVal value As Int32, deletedDate As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.OrderLineId("=") = value
		Return ListAsDataTable(filtArgs)
End Function

Public Function ListAsSalesInvoiceLinesByOrderLineId(ByVal value As Int32, deletedDate As Date) As List(Of SalesInvoiceLine)
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.OrderLineId("=") = value
	Return ListAsSalesInvoiceLines(filtArgs)
End Function

Public Function FetchListForComboControlByOrderLineId(ByVal value As Int32, deletedDate As Date) As DataTable
	Dim filtArgs As New FilterArguments
		filtArgs.DeletedDate(">=") = deletedDate
		filtArgs.OrderLineId("=") = value
		Return FetchListForComboControl(filtArgs)
End Function
#End Region

#Region " RecordCountBy Functions "


''' <summary>
''' The RecordCountBy methods build the same filters as the list methods above and pass them to the
''' base RecordCount.
''' </summary>
Public Function RecordCountBySalesInvoiceId(ByVal value As Int32, deletedDate As Date) As Integer
	Dim filtArgs As New FilterArguments
	filtArgs.DeletedDate(">=") = deletedDate
	filtArgs.SalesInvoiceId("=") = value
	Return RecordCount(filtArgs)
End Function

Public Function RecordCountByProductId(ByVal value As Int32, deletedDate As Date) As Integer
	Dim filtArgs As New FilterArguments
	filtArgs.DeletedDate(">=") = deletedDate
	filtArgs.ProductId("=") = value
	Return RecordCount(filtArgs)
End Function

Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
	Dim filtArgs As New FilterArguments
	filtArgs.DeletedDate(">=") = value
	Return RecordCount(filtArgs)
End Function

Public Function RecordCountByOrderLineId(ByVal value As Int32, deletedDate As Date) As Integer
	Dim filtArgs As New FilterArguments
	filtArgs.DeletedDate(">=") = deletedDate
	filtArgs.OrderLineId("=") = value
	Return RecordCount(filtArgs)
End Function

#End Region

#Region " New "

''' <summary>
''' The four constructors pass their arguments to BaseBusinessClass; the class-specific setup
''' happens in NewCommon.
''' </summary>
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
''' The base setup runs first, then the display name used in messages is set and UsesDeletedDate
''' turns on deleted-date handling.
''' </summary>
Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
	'Calls the parent class NewCommon function to set the SysArgs object
	MyBase.NewCommon(sysArgs, transaction)
	'
	ClassNameAsWords = ClassNameToText
	UsesDeletedDate = True
End Sub

''' <summary>
''' The column list and order are the same as FieldNames.OpenRecordSelect and the list queries, so
''' rows from any of them fit the same DataTable.
''' </summary>
Public Overrides Function GetOpenRecordSelect() As String
	Return "SELECT " & " SalesInvoiceLineID, SalesInvoiceID, ProductID, Quantity, UnitPrice, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderLineId FROM [dbo].[SalesInvoiceLine]"
End Function

''' <summary>
''' Get/Set copy of the Data Object's RecordData
''' </summary>
''' <remarks>
''' The record data is a collection of the Objects Property name and value,
''' it is mainly used for converting the object to an object that is serializable
''' </remarks>
Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
	Get
		' Converts the current row into a dictionary for serialization.
		Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
	End Get
	Set(ByVal value As Generic.Dictionary(Of Object, Object))
		' A row is created first if none exists, so the values always have somewhere to go.
		If mDataRow Is Nothing Then
			NewData()
		End If
		Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

		' After the values are copied, the tracking state is rebuilt from them: OldId takes the
		' incoming key, the object counts as new only when that key is 0, and the deleted flag
		' follows DeletedDate. For example, a dictionary holding SalesInvoiceLineID 42 makes the
		' next save an UPDATE of row 42.
		Me.OldId = ID
		mbIsNew = CInt(mDataRow("SalesInvoiceLineID")) = 0
		RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
	End Set
End Property

''' <summary>
''' These defaults define a blank line: a key of 0, invoice 0, -1 for the product and order line,
''' zero quantity and price, and DeletedDate set to EmptyDateValue. CreatedDateTime has no default
''' and stays DBNull until AddNew or a load sets it.
''' </summary>
Protected Overrides Sub mDataTableInit()

	mDataTable = New DataTable

	With mDataTable

		Dim dc As DataColumn

		dc = New DataColumn("SalesInvoiceLineID", GetType(Integer))
		dc.DefaultValue = 0
		.Columns.Add(dc)

		dc = New DataColumn("SalesInvoiceID", GetType(Integer))
		dc.DefaultValue = 0
		.Columns.Add(dc)

		dc = New DataColumn(SalesInvoiceLine.DISPLAY_FIELDNAME, GetType(Integer))
		' -1 marks "no product chosen". The SalesInvoice, Product and OrderLine properties treat
		' -1 as the blank case, and ValidateRecord rejects it along with 0.
		dc.DefaultValue = -1
		.Columns.Add(dc)

		dc = New DataColumn("Quantity", GetType(Decimal))
		dc.DefaultValue = 0
		.Columns.Add(dc)

		dc = New DataColumn("UnitPrice", GetType(Decimal))
		dc.DefaultValue = 0
		.Columns.Add(dc)

		dc = New DataColumn("DeletedDate", GetType(Date))
		dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
		.Columns.Add(dc)

		dc = New DataColumn("CreatedDateTime", GetType(Date))
		.Columns.Add(dc)

		dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
		dc.DefaultValue = Nothing
		.Columns.Add(dc)

		dc = New DataColumn("OrderLineId", GetType(Integer))
		dc.DefaultValue = -1
		.Columns.Add(dc)


	End With
End Sub

''' <summary>
''' Does the record pass validation tests
''' </summary>
''' <returns>
''' Returns a list of the validation failures, which is empty
''' when the record passes all tests
''' </returns>
''' <remarks></remarks>
Public Overrides Function ValidateRecord() As Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

	' Checks run one after another and all failures are collected. For example, a blank AddNew row
	' yields errors for SalesInvoiceID, ProductID, Quantity and OrderLineId, plus UnitPrice unless
	' zero prices are allowed.
	Dim datErrors As New Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

	'Sales Invoice
	If SalesInvoiceId = 0 Then
		datErrors.Add(New ValidateRecordResult("SalesInvoiceID", "Sales Invoice must be specified."))
	End If

	'Product
	If ProductId = 0 OrElse ProductId = -1 Then
		datErrors.Add(New ValidateRecordResult(SalesInvoiceLine.DISPLAY_FIELDNAME, "Product must be specified."))
	End If

	'Quantity
	If Quantity = 0 Then
		' Only exactly zero is rejected, so negative quantities pass validation.
		datErrors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
	End If

	'Unit Price
	If UnitPrice = 0 Then
		' A zero price is allowed where the application registry permits
		' items to be sold free of charge
		If Not Registry.AppReg(Me.mSysArgs).AllowZeroPriceSales Then
			datErrors.Add(New ValidateRecordResult("UnitPrice", "Unit Price must be specified."))
		End If
	End If

	'Order Line
	If OrderLineId = 0 OrElse OrderLineId = -1 Then
		datErrors.Add(New ValidateRecordResult("OrderLineId", "Order Line must be specified."))
	End If
	Return datErrors

End Function

#End Region

#Region " FilterArguments "

''' <summary>
''' The Filter Arguments for ListAsDataTable, RecordCount, ListAsDataSet methods
''' </summary>
''' <remarks></remarks>
Public Class FilterArguments
	Inherits Torvovia.Core.BaseFilterArguments

	''' <summary>
	''' Each property in this class maps to one column of TABLE_NAME with a comparison operator that
	''' defaults to "=". The getters return 0, or Nothing for dates and bytes, when no filter is
	''' set.
	''' </summary>
	Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(SalesInvoiceLine.TABLE_NAME, "SalesInvoiceLineID", 0)
		End Get
		Set(ByVal value As Integer)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "SalesInvoiceLineID", DbType.Int32, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' SalesInvoice Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SalesInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(SalesInvoiceLine.TABLE_NAME, "SalesInvoiceID", 0)
		End Get
		Set(ByVal value As Integer)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "SalesInvoiceID", DbType.Int32, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Product Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(SalesInvoiceLine.TABLE_NAME, SalesInvoiceLine.DISPLAY_FIELDNAME, 0)
		End Get
		Set(ByVal value As Integer)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, SalesInvoiceLine.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
		End Set
	End Property


	''' <summary>
	''' Quantity Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return Me.GetFilterValue(Of Decimal)(SalesInvoiceLine.TABLE_NAME, "Quantity", 0)
		End Get
		Set(ByVal value As Decimal)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' UnitPrice Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return Me.GetFilterValue(Of Decimal)(SalesInvoiceLine.TABLE_NAME, "UnitPrice", 0)
		End Get
		Set(ByVal value As Decimal)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' DeletedDate Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			' An unset DeletedDate filter reads as VB Nothing, the Date default, not
			' EmptyDateValue.
			Return Me.GetFilterValue(Of Date)(SalesInvoiceLine.TABLE_NAME, "DeletedDate", Nothing)
		End Get
		Set(ByVal value As Date)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Stores and Sets a DateRange for the DeletedDate 
	''' </summary>
	''' <param name="fromDate">
	''' Pass as null value if only looking for record that are less
	''' than a certain date
	''' </param>
	''' <param name="toDate"></param>
	''' <remarks></remarks>
	Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		' Sets both ends of a DeletedDate range through the base SetDateRange.
		Me.SetDateRange(SalesInvoiceLine.TABLE_NAME, "DeletedDate", fromDate, toDate)
	End Sub

	''' <summary>
	''' CreatedDateTime Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return Me.GetFilterValue(Of Date)(SalesInvoiceLine.TABLE_NAME, "CreatedDateTime", Nothing)
		End Get
		Set(ByVal value As Date)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Stores and Sets a DateRange for the CreatedDateTime 
	''' </summary>
	''' <param name="fromDate">
	''' Pass as null value if only looking for record that are less
	''' than a certain date
	''' </param>
	''' <param name="toDate"></param>
	''' <remarks></remarks>
	Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		Me.SetDateRange(SalesInvoiceLine.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
	End Sub

	''' <summary>
	''' ConcurTimeStamp Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return Me.GetFilterValue(Of Byte())(SalesInvoiceLine.TABLE_NAME, "ConcurTimeStamp", Nothing)
		End Get
		Set(ByVal value As Byte())
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
		End Set
	End Property


	''' <summary>
	''' OrderLine Parameter
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(SalesInvoiceLine.TABLE_NAME, "OrderLineId", 0)
		End Get
		Set(ByVal value As Integer)
			Me.SetFilter(SalesInvoiceLine.TABLE_NAME, "OrderLineId", DbType.Int32, value, arithOperator)
		End Set
	End Property


	''' <summary>
	''' Constructor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		' Every new filter gets the default deleted-date parameter, which is why
		' GetDeleteFilterArguments and SaveCheckedListData clear parameters when they need to
		' reach all rows.
		MyBase.New()
		'
		'Adds deleted date parameters if the property has been set
		MyBase.AddDefaultDeletedDateParameter(SalesInvoiceLine.TABLE_NAME, "DeletedDate")
	End Sub

End Class

#End Region

#Region " Field Name Public Constants "

''' <summary>
''' Constants defined for each Field
''' </summary>
''' <remarks>
''' Used as follows:
''' x.set_FieldValue(SalesInvoiceLine.FieldNames.Quantity, 0)
''' Advantage is that Intellisense displays the list of available fields
''' </remarks>
Public Class FieldNames
	''' <summary>
	''' Id and SalesInvoiceLineId name the same key column; ToArray includes it only once, through
	''' Id.
	''' </summary>
	Public Const Id As String = "SalesInvoiceLineID"															 '  SalesInvoiceLineID is a System.Int32
	Public Const SalesInvoiceLineId As String = "SalesInvoiceLineID"														'  SalesInvoiceLineID is a System.Int32
	Public Const SalesInvoiceId As String = "SalesInvoiceID"														'  SalesInvoiceID is a System.Int32
	Public Const ProductId As String = SalesInvoiceLine.DISPLAY_FIELDNAME														'  ProductID is a System.Int32
	Public Const Quantity As String = "Quantity"														'  Quantity is a System.Decimal
	Public Const UnitPrice As String = "UnitPrice"														'  UnitPrice is a System.Decimal
	Public Const DeletedDate As String = "DeletedDate"														'  DeletedDate is a System.DateTime
	Public Const CreatedDateTime As String = "CreatedDateTime"														'  CreatedDateTime is a System.DateTime
	Public Const ConcurTimeStamp As String = "ConcurTimeStamp"														'  ConcurTimeStamp is a System.Byte[]
	Public Const OrderLineId As String = "OrderLineId"														'  OrderLineId is a System.Int32
	Public Const OpenRecordSelect As String = "SELECT " & " SalesInvoiceLineID, SalesInvoiceID, ProductID, Quantity, UnitPrice, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderLineId FROM [dbo].[SalesInvoiceLine]"

	Public Shared Function ToArray() As String()
		' There are nine names here, in the same order as the mDataTableInit columns and
		' OpenRecordSelect. GetFieldNames and InitDataRow both rely on this list.
		Dim fieldNames() As String = {Id, SalesInvoiceId, ProductId, Quantity, UnitPrice, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderLineId}
		Return fieldNames
	End Function
End Class

#End Region

End Class
