Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Models

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract>
Public Class FreightLegInvoice
	Inherits BaseBusinessClass


	Public Const DISPLAY_FIELDNAME As String = "InvoiceNumber"

	Public Const ClassNameToText As String = "Freight Leg Invoice"

	Public Const TABLE_NAME As String = "[dbo].[FreightLegInvoice]"

	Public SkipDbUniquesness As Boolean  ' Set property to True before calling SaveRecord() to bypass

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


	'-------------------------------------------------------------------
	'	FILTER ARGUMENTS FOR A LIST OF FreightLegInvoice OBJECTS
	'-------------------------------------------------------------------
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments  ' No DB dependencies
		Return New FreightLegInvoice.FilterArguments
	End Function

	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		' No DB dependencies
		Dim fieldName As String
		' Only these properties map to columns in filter expressions. Any other name throws
		' NotSupportedException.
		Select Case m.Name
			Case "ID" : fieldName = "FreightLegInvoiceId"
			Case "TransportCompanyId" : fieldName = "TransportCompanyId"
			Case DISPLAY_FIELDNAME : fieldName = DISPLAY_FIELDNAME
			Case "InvoiceDate" : fieldName = "InvoiceDate"
			Case "PaymentDueDate" : fieldName = "PaymentDueDate"
			Case "Total" : fieldName = "Total"
			Case "DeletedDate" : fieldName = "DeletedDate"
			Case "CreatedDateTime" : fieldName = "CreatedDateTime"
			Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return fieldName

	End Function


	'-------------------------------------------------------------------
	'  PUBLISHED PROPERTIES
	'-------------------------------------------------------------------
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False	'We're overriding the Generic UI and enhancing with more features in a custom form!
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sb As New System.Text.StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(InvoiceNumber)

			Return sb.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "FreightLegInvoiceId"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "FreightLegInvoiceId"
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


	Public Overrides Property ID() As Object
		Get
			' A DBNull key reads as 0, the value used throughout to mean an unsaved record.
			If IsDBNull(mDataRow("FreightLegInvoiceId")) Then
				Return 0
			Else
				Return mDataRow("FreightLegInvoiceId")
			End If
		End Get
		Set(ByVal Value As Object)
			' Nothing and DBNull both store DBNull, which the getter then reports as 0.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("FreightLegInvoiceId") = DBNull.Value
			Else
				mDataRow("FreightLegInvoiceId") = Value
			End If
		End Set
	End Property

	'   WARNING: Take extra care when making changes to the 'RadPropertyKey' attribute in all (Public/Internal) Memebers
	'            as this information is serialized with the record when sending to a MobileClient
	'            This attribute is also used when serializing records to a text file.
	'            So will need to re-associate the files on the MobileClient!!

	<DisplayName("Transport Company")>
	<RadPropertyKey(TABLE_NAME, "TransportCompanyId")>
	<Required(ErrorMessage:="Transport Company is required")>
	<UIHint("DDLTransportCompanys")>
	<RadListFilter(True, 0)>
	Public Property TransportCompanyId() As Integer
		Get
			Return CInt(mDataRow("TransportCompanyId"))
		End Get
		Set(ByVal Value As Integer)
			mDataRow("TransportCompanyId") = Value

		End Set
	End Property

	Private _transportCompany As TransportCompany

	Public ReadOnly Property TransportCompany As TransportCompany
		Get
			' On first access, an empty company is created on this object's transaction.
			If _transportCompany Is Nothing Then
				_transportCompany = New TransportCompany(Me.mSysArgs, mDbTransaction)
				_transportCompany.AddNew()
			End If

			With _transportCompany
				' The cached company is reopened whenever its ID no longer matches. Changing
				' TransportCompanyId is therefore enough to refresh it.
				If CInt(.ID) <> TransportCompanyId Then
					If TransportCompanyId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(TransportCompanyId)
						If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then
							' The cache is cleared before throwing, so the next read tries again
							' instead of returning the company that failed to open.
							_transportCompany = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _transportCompany
		End Get
	End Property

	''' <summary>Set the Primary Key to a incremental Generator Type (e.g. INVOICENUMBER) - to enable the developer to automatically generate the next key in sequence.</summary>
	<DisplayName("Invoice Number")>
	<RadPropertyKey(TABLE_NAME, "InvoiceNumber")>
	<StringLength(20)>
	<Required(ErrorMessage:="Invoice Number is required")>
	Public Property InvoiceNumber() As String
		Get
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal Value As String)
			' Surrounding spaces are removed on set, so duplicate checks and lookups compare the
			' trimmed number.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<DisplayName("Invoice Date")>
	<RadPropertyKey(TABLE_NAME, "InvoiceDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Invoice Date is required")>
	Public Property InvoiceDate() As Date
		Get
			Return CDate(mDataRow("InvoiceDate"))
		End Get
		Set(ByVal Value As Date)
			mDataRow("InvoiceDate") = Value
		End Set
	End Property

	<DisplayName("Payment Due Date")>
	<RadPropertyKey(TABLE_NAME, "PaymentDueDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Payment Due Date is required")>
	Public Property PaymentDueDate() As Date
		Get
			Return CDate(mDataRow("PaymentDueDate"))
		End Get
		Set(ByVal Value As Date)
			mDataRow("PaymentDueDate") = Value
		End Set
	End Property

	<DisplayName("Total")>
	<RadPropertyKey(TABLE_NAME, "Total")>
	<StringLength(12)>
	Public Property Total() As Decimal
		Get
			Return CDec(mDataRow("Total"))
		End Get
		Set(ByVal Value As Decimal)
			mDataRow("Total") = Value
		End Set
	End Property

	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal Value As Date)
			'NB. This is also defined on MobileClients to indicate when to replicate this object's DELETE to the Mobile Client ..
			If Value = Date.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
			Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' DBNull reads as Nothing, which for a Date is Date.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property


	Public ReadOnly Property FreightLegs As List(Of FreightLeg)
		Get
			Dim obj As New FreightLeg(Me.mSysArgs, Me.mDbTransaction)
			Return obj.ListAsFreightLegsByFreightLegInvoiceId(CInt(Me.ID), Me.CreatedDateTime)

		End Get
	End Property


	Public Function CreateInvoice(freightLegIds As IEnumerable(Of Integer), transportCompanyId As Integer, paymentDueDate As Date, ByRef errmsg As String) As FreightLegInvoice

		Dim transaction As System.Data.Common.DbTransaction = Nothing
		Dim result As IMethodResult = Nothing
		Dim cn As System.Data.Common.DbConnection = Nothing
		Try

			cn = mSysArgs.Db.CreateConnection()
			cn.Open()
			transaction = cn.BeginTransaction()
			' This object now uses the new transaction, so GetNextInvoiceNumber counts inside it
			' and sees invoices already inserted there.
			Me.mDbTransaction = transaction
			' Object events are cached from this point. They are committed only after the database
			' commit and dropped on any failure.
			Me.mSysArgs.ObjectEvents.CacheStart()


			Dim tx As New TransportCompany(Me.mSysArgs, transaction)
			result = tx.OpenRecord(transportCompanyId)
			If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Throw New ApplicationException(result.ErrorMessage)


			Dim nextInvoiceNum As Integer = GetNextInvoiceNumber(transportCompanyId, Now.StartOfDay)

			Dim invoice As New FreightLegInvoice(Me.mSysArgs, transaction)
			With invoice
				.AddNew()
				' InvoiceDate takes the local time of creation, and the sequence above was counted
				' for that same day.
				.InvoiceDate = Now
				' The number is the company code, then the day as ddMMyy, then the day's sequence
				' padded to two digits. A company's third invoice of the day therefore ends in
				' "03". From the hundredth invoice of a day, the sequence takes three digits and
				' the number grows by one character. The whole value must stay within the
				' 20-character limit on InvoiceNumber.
				.InvoiceNumber = tx.TransportCompanyCode & Now.ToString("ddMMyy") & nextInvoiceNum.ToString("00")
				.PaymentDueDate = paymentDueDate
				.TransportCompanyId = transportCompanyId
				.Total = 0
				' The invoice is saved first with a zero total so that it has a database ID to
				' write into each freight leg. The real total is saved once all legs have been
				' linked.
				result = .SaveRecord()
			End With


			'NB. Not needed for INVOICE object population !!				'Inside RadFreight app this is done via the SAVE after checking recordcount for each frieghtleg changed
			Dim invoiceTotal As Decimal
			Dim fl As New FreightLeg(Me.mSysArgs, transaction)

			For Each flId As Integer In freightLegIds
				'...... Update FreightLeg itself and add its Total to the invoice total .....
				result = fl.OpenRecord(flId)
				If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Throw New ApplicationException(result.ErrorMessage)
				For Each dp As DespatchPallet In fl.Despatch.DespatchPallets
					' Adds the leg's rate plus its fuel levy once for every despatch pallet on the
					' leg, so a leg contributes (Rate + Rate × FuelLevy / 100) × pallet count.
					' Example: Rate 100 and FuelLevy 10 give 110 per pallet, and three pallets add
					' 330. A leg whose despatch has no pallets adds nothing to the invoice total.
					invoiceTotal += fl.Rate + (fl.Rate * (fl.FuelLevy / 100))
				Next

				' The leg takes the new invoice's ID and is saved within the same transaction,
				' before the commit below.
				fl.FreightLegInvoiceId = CInt(invoice.ID)
				result = fl.SaveRecord()
				If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Throw New ApplicationException(result.ErrorMessage)

			Next

			' The second save updates the row inserted above, now carrying the summed total.
			invoice.Total = invoiceTotal
			result = invoice.SaveRecord()
			If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Throw New ApplicationException(result.ErrorMessage)

			' Cached object events are committed only after the database commit succeeds.
			transaction.Commit()
			Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()


			Return invoice

		Catch ex As Exception
			errmsg = ex.Message
			Me.mSysArgs.ObjectEvents.CacheDrop()
			If transaction IsNot Nothing Then
				Try
					transaction.Rollback()
				Catch
				End Try
			End If
			Return Nothing
		Finally
			If transaction IsNot Nothing Then transaction.Dispose()
			If cn IsNot Nothing Then cn.Dispose()
		End Try

	End Function

	Private Function GetNextInvoiceNumber(transportCompanyId As Integer, invoiceDate As Date) As Integer

		Try

			' Counts all of this company's invoices dated within the given day. Deleted ones are
			' included because there is no DeletedDate condition. The next sequence is that count
			' plus one.
			Dim SQLtext As String = "SELECT COUNT(FreightLegInvoiceId) FROM FreightLegInvoice " &
									"WHERE TransportCompanyId = @TransportCompanyId " &
									"AND InvoiceDate >= @InvoiceDate " &
									"AND InvoiceDate <= @InvoiceDateEnd"
			Using cmd As DbCommand = CreateCommand(mSysArgs.Db, mDbTransaction, SQLtext)
				mSysArgs.Db.AddInParameter(cmd, "TransportCompanyId", DbType.Int32, transportCompanyId)
				mSysArgs.Db.AddInParameter(cmd, "InvoiceDate", DbType.DateTime, invoiceDate)
				mSysArgs.Db.AddInParameter(cmd, "InvoiceDateEnd", DbType.DateTime, invoiceDate.EndOfDay)
				Return ExecuteScalar(Of Integer)(mSysArgs.Db, cmd, 0) + 1

			End Using
		Catch ex As Exception
			' Any failure of the count falls back to sequence 1 instead of stopping invoice
			' creation.
			Return 1

		End Try


	End Function

	'-------------------------------------------------------------------
	' 	OBJECT CREATION & INITIALISATION
	'-------------------------------------------------------------------
	Public Overrides Sub AddNew()

		'----------------------------------------
		'      Set defaults for a NEW object
		'       (Listed alphabetically)
		'----------------------------------------
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()

		'----------------------------------------------
		'		Specify any non-standard defaults
		'		for required fields.
		'		For example:
		'----------------------------------------------
		mDataRow("CreatedDateTime") = DateTime.Now
		' A new invoice starts as not deleted. CreatedDateTime above takes the local clock, not
		' the server date.
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub

	''' <summary>Use this method to CLONE this object as a NEW RECORD (e.g. in screen input forms - "Save Copy As")</summary>
	Public Overrides Sub Clone()

		'Ensure Object is cloned as a NEW record - VERY IMPORTANT!!
		mbIsNew = True
		OldId = 0
		' Setting the key and OldId to 0 makes the next save an INSERT. All other values are kept,
		' and the timestamp is replaced by the one the insert returns.
		mDataRow("FreightLegInvoiceId") = 0

	End Sub

	'-------------------------------------------------------------------
	' 	ROW PROPERTY BINDING & UPDATE
	'-------------------------------------------------------------------
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>Returns TRUE if ID passed in exists on DB as a single record, either as a DELETED OR a NON-DELETED record</summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean

		' DBNull means no record. Any other value must convert with CInt.
		If IsDBNull(value) Then Return False

		Dim args As New FreightLegInvoice.FilterArguments
		With args
			' Clearing the filters drops the default DeletedDate condition, which is why deleted
			' records are found as well.
			.ClearFilterParameters()
			.Id() = CInt(value)
		End With

		Return RecordExists(args)

	End Function


	'-------------------------------------------------------------------
	' 	DATA ROW CREATION / INITIALISATION
	'-------------------------------------------------------------------
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

		Dim t As New FreightLegInvoice(Me.mSysArgs, Me.mDbTransaction)
		Dim newRow As DataRow = t.mDataTable.NewRow()
		InitDataRow(dataRow, newRow, FieldNames.ToArray)

	End Sub

	'---------------------------------------------------------
	'		Retrieve - ID by selecting on this object's
	'		display field (i.e. Code)
	'		.........................................
	'		This function is usually used when importing
	'		data from SPREADSHEET, parameters, or
	'		pre-existing databases
	'		......................................
	'		If not found - 0 (zéro) is returned
	'---------------------------------------------------------
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' An ID of 0 is refused before any query is run.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_FAILURE, _
						"Unable to open record where Id has not been specified.")
		End If

		Dim args As New FreightLegInvoice.FilterArguments
		With args
			.ClearFilterParameters()
			.Id() = CInt(value)
		End With
		Return OpenRecordByFilterArguments(args)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function OpenRecordByInvoiceNumber(invoiceNumber As String) As IMethodResult
		Dim args As New FreightLegInvoice.FilterArguments
		With args
			.ClearFilterParameters()
			.InvoiceNumber() = invoiceNumber
		End With
		Return OpenRecordByFilterArguments(args)
	End Function
	Public Function RecordExistsForInvoiceNumber(invoiceNumber As String) As Boolean
		Dim args As New FreightLegInvoice.FilterArguments
		With args
			.ClearFilterParameters()
			.InvoiceNumber() = invoiceNumber
		End With
		Return RecordExists(args)
	End Function

	'------------------------------------------------------------
	'   SAVE CURRENT RECORD
	'------------------------------------------------------------
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Add record to table if it is NEW, or update if it is NOT NEW
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim result As IMethodResult = New MethodResult
		Dim action As IObjectEvents.zalbeRexAction
		Dim errors As List(Of IValidateRecordResult)


		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.ACTION_ADD
		Else
			action = IObjectEvents.zalbeRexAction.ACTION_UPDATE
		End If


		Select Case Me.mSysArgs.ClientType

			' API and portal clients hand the record to DalvaVanProvider. ValidateRecord and the
			' database checks below are not run on this path.
			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL

				Dim result2 As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
					If broadCastEvents Then Broadcast(action, ID)
					result2.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS
				Else
					result2.Result = IMethodResult.MethodResultStatus.METHODRESULT_EXCEPTION_ERROR
				End If

				Return result2

			Case Else

				ReOpenRequired = False  'Used in a EDITING scenario when another user might have deleted the record (or something else bad happened)
				errors = ValidateRecord()

				'Check for a Concurrency Error !
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					Return New MethodResult(errors)
				Else

					' With nothing changed, success is returned without a database round trip, and
					' the stored timestamp is left as it is.
					If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS)

					Try
						Dim sqlCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
						Dim iRows As Integer = ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, sqlCommand)
						' The UPDATE matches on ConcurTimeStamp as well as the ID. Zero rows means
						' the row was changed or removed after this object read it. ReOpenRequired
						' tells the caller to reload before trying again.
						If iRows = 0 Then
							ReOpenRequired = True
							Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_RECORD_NOT_SAVED)
						End If

						' The identity from the insert is copied in only for new records. For an
						' update, ReturnId just echoes WhereId.
						If mbIsNew Then mDataRow("FreightLegInvoiceId") = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
						' The timestamp read back after the write must replace the old one.
						' Otherwise the next save from this object would fail the concurrency
						' check against its own change.
						If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")

						'. Save Audit record for interface types [Insert/Update/Delete] ?
						SaveRecordAudit(action)

						' Clears the row's pending state, so HasChanges stays false until the next
						' edit. A repeated save then returns success without touching the
						' database.
						mDataRow.AcceptChanges()
						If broadCastEvents Then Broadcast(action, ID)

						' The UPDATE finds its row by OldId, so OldId must be refreshed after
						' every save. This includes the first insert, where it was 0.
						OldId = ID() ' in case Code is the PrimaryKey and has been changed !
						mbIsNew = False

						result.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS
					Catch ex As Exception
						result = New MethodResult("Error Saving Freight Leg Invoice", ex)
					End Try
					Return result


				End If
		End Select


	End Function

	''' <summary>Save many-to-many checked list box options - without saving the record itself ..</summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ParentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult


		'------------------------------------------------------------------------------------------------------------------
		'          DO NOT CHECK THIS OBJECT TYPE FOR DISCONNECTED APPLICATIONS LIKE MOBILECLIENT - NOT NEEDED !!
		'------------------------------------------------------------------------------------------------------------------

		Select Case Me.mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, ParentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
					result.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS
				Else
					result.Result = IMethodResult.MethodResultStatus.METHODRESULT_EXCEPTION_ERROR
				End If
				Return result


			Case Else


				'--------------------------------------------------------------------------
				' Insert all NEW Options (i.e. Checked List Item Values) and SET .DELETED
				' any NON-Checked values for this parent - not the other way round, so that
				' we have a full audit trail of additions and deletions.
				' This method looks a bit complicated as it allows the method RecordExists
				' to work without specifying ALL the necessary fields
				' ------------------------------------------------------------------------
				Dim parentIdValue As Integer = CInt(ParentId)
				Dim args As New FreightLegInvoice.FilterArguments
				With args
					' Add Missing values (if any)
					For I As Integer = 0 To checkedValues.Length - 1
						Dim childValue As Integer = CInt(checkedValues(I))
						.ClearFilterParameters()
						If Not RecordExists(args) Then
							' Add New Record ....
							AddNew()
							Dim result As IMethodResult = SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Return result
						End If
					Next

					' Delete Unwanted Values as 'DELETED' (if any)
					For I As Integer = 0 To unCheckedValues.Length - 1
						Dim childValue As Integer = CInt(unCheckedValues(I))
						.ClearFilterParameters()
						.Id = childValue
						If RecordExists(args) Then
							' Set .DELETED on all records where values have been unselected by the user ...
							EnforceDelete = True
							Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Return result
						End If
					Next
				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS)

		End Select


	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	'-------------------------------------------------------------------
	' 	CREATE INSERT or UPDATE COMMANDS
	'-------------------------------------------------------------------
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim cmd As Common.DbCommand
		If mbIsNew Then
			cmd = CreateInsertDbCommand(myDb)
		Else
			cmd = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
		Return cmd

	End Function

	''' <summary>
	''' Build String for creating new record
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim sSQL As New StringBuilder

		sSQL.Append("INSERT INTO [dbo].[FreightLegInvoice](")
		sSQL.Append("TransportCompanyId")
		sSQL.Append(", InvoiceNumber")
		sSQL.Append(", InvoiceDate")
		sSQL.Append(", PaymentDueDate")
		sSQL.Append(", Total")
		sSQL.Append(", DeletedDate")
		sSQL.Append(") VALUES(")

		sSQL.Append(" @TransportCompanyId")
		sSQL.Append(", @InvoiceNumber")
		sSQL.Append(", @InvoiceDate")
		sSQL.Append(", @PaymentDueDate")
		sSQL.Append(", @Total")
		sSQL.Append(", @DeletedDate")
		' SCOPE_IDENTITY returns the identity created in this batch. The ID and the fresh
		' ConcurTimeStamp therefore belong to the row just inserted, even when other inserts run
		' at the same time.
		sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLegInvoice] WHERE FreightLegInvoiceId= SCOPE_IDENTITY()") 'Add ReturnId Output Parameter

		Return myDb.GetSqlStringCommand(sSQL.ToString)

	End Function

	''' <summary>
	''' Build String for updating existing record
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim sSQL As New StringBuilder

		sSQL.Append("UPDATE [dbo].[FreightLegInvoice] SET ")
		sSQL.Append(SaveRecordUpdateSQLGet())
		' Matching on the timestamp as well as the ID turns a stale edit into a zero-row update
		' instead of an overwrite of the newer row.
		sSQL.Append(" WHERE FreightLegInvoiceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp") 'Add New ConcurTimeStamp Filter
		sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLegInvoice] WHERE FreightLegInvoiceId=@WhereId") 'Add ReturnIs Output Parameter and New ConcurTimeStamp

		Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
		' WhereId takes OldId rather than ID, so the row is found by the key it was loaded or last
		' saved with.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

		Return myDbCommand

	End Function

	''' <summary>
	''' Add Database Input and Output Command Parameters before Saving to DB
	''' -  Both Insert and Update SQL Updates 
	''' </summary>
	''' <remarks>NB. When updating records - ensure ConcurTimeStamp is persisted and returned after querying for WhereId and ConcurTimeStamp ...</remarks>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)


		Dim prmTimeStamp As SqlParameter

		'. LISTED ALPHABETICALLY FOR QUICK REFERENCE TO PROPERTY DECLARATIONS .

		myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, InvoiceNumber)
		myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, InvoiceDate)
		myDb.AddInParameter(myDbCommand, "PaymentDueDate", DbType.DateTime, PaymentDueDate)
		myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Total)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

		' Assignm ConcurTimeStamp parameter to a variable so that it can be updated to the latest value (used as concurrency check!) - triggered within SQL by every UPDATE
		prmTimeStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
		' A new row has no timestamp yet, so the parameter only receives one. An update sends the
		' loaded timestamp and gets the new value back in the same parameter.
		If bIsInsert Then
			prmTimeStamp.Direction = ParameterDirection.Output
		Else
			prmTimeStamp.Direction = ParameterDirection.InputOutput
			prmTimeStamp.Value = Me.ConcurTimeStamp
		End If

		'Add ReturnID output parameter
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub


	'----------------------------------------
	'  DATABASE / RECORD VALIDATION
	'----------------------------------------
	''' <summary>Validate all values in the current object ignoring values stored in Database.  ReturnType: List of ValidateDataResults</summary>
	''' <remarks>Coded by Developer</remarks>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		' Check that all must-have fields are present and correct by table entry...

		Dim results As New List(Of IValidateRecordResult)

		If TransportCompanyId = 0 Then
			results.Add(New ValidateRecordResult("TransportCompanyId", "Transport Company must be specified."))
		End If

		If String.IsNullOrEmpty(InvoiceNumber) Then
			results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Invoice Number must be specified."))
		End If

		If InvoiceDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
			results.Add(New ValidateRecordResult("InvoiceDate", "Invoice Date must be specified."))
		End If

		If PaymentDueDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
			results.Add(New ValidateRecordResult("PaymentDueDate", "Payment Due Date must be specified."))
		End If

		' Return any Errors
		Return results

	End Function

	''' <summary>Validate current object against "similar" key values STORED in the Database (e.g. Primary Key) - before Update or Insert</summary>
	''' <remarks>Coded by Developer</remarks>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		Dim args As New FreightLegInvoice.FilterArguments

		'----------------------------------------------------------
		'   UQ database constraint based on the following fields
		'----------------------------------------------------------
		With args
			' Clearing the filters also removes the default DeletedDate condition. Deleted
			' invoices with the same number therefore count as duplicates, which is why the
			' message suggests reactivating them.
			.ClearFilterParameters()
			.InvoiceNumber() = InvoiceNumber
			' The record's own ID is excluded so that saving an existing invoice does not collide
			' with itself. A new record has ID 0 here.
			.Id("<>") = CInt(ID)
		End With
		Dim existingCount As Integer = RecordCount(args)
		If existingCount > 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Invoice Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean

		If "ConcurTimeStamp".Length = 0 Then
			Return True
		Else
			Dim args As New FreightLegInvoice.FilterArguments
			With args
				.ClearFilterParameters()
				' The check uses OldId, the key the row was loaded with, together with the
				' timestamp held in memory.
				.Id() = CInt(OldId)
				.ConcurTimeStamp() = Me.ConcurTimeStamp
			End With
			Return IsTimeStampCurrent(args)
		End If

	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_FAILURE, _
												"Unable to delete " & ClassNameAsWords & " & record where FreightLegInvoiceId has not been specified.")
		End If

		Select Case Me.mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ACTION_DELETE, value)
					result.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS
				Else
					result.Result = IMethodResult.MethodResultStatus.METHODRESULT_EXCEPTION_ERROR
				End If
				Return result

			Case Else

				Try

					Dim result As IMethodResult = OpenRecord(value)
					' A record whose DeletedDate is before the server date is treated as already
					' deleted. It is reported as success without any change, unless EnforceDelete
					' is set.
					If result.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
						' Just ignore this record as it has already been marked as DELETED.  This helps the function KeepInSync on Mobile Client work more efficiently and smoother under EnforceDelete = True
						Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS)
					Else
						If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Return result
						result = DeleteRecordOK(value, True)
						If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Return result

						'Check for child records that must be deleted first (Many to 1, one to 1, and one to Many) - if required  ...
						result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
						If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Return result

						Dim filterArgs As New FreightLegInvoice.FilterArguments
						With filterArgs
							.ClearFilterParameters()
							.Id() = CInt(value)
							Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
								ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
							End Using
						End With

						RecordIsDeleted = True 'Flag 'Record is DELETED' - just in case it is being called by another object
						DeleteRecordAudit() 'Save an AUDIT Record - if required

						'Broadcast that a Record has been 'Deleted'

						If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ACTION_DELETE, value)
						Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS)

					End If

				Catch ex As Exception

					' This SqlException error code is turned into the foreign-key constraint
					' message from CoreApplication. Every other failure gets the generic delete
					' message.
					If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Freight Leg Invoice' Record: " & ex.Message, ex)
					End If

				End Try

		End Select

	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim deleteResults As New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_FAILURE)

		Select Case Me.mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResults.ErrorMessage, deleteResults.WarningMessage, ignoreWarnings) Then
					deleteResults.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS
				Else
					deleteResults.Result = IMethodResult.MethodResultStatus.METHODRESULT_FAILURE
				End If
				Return deleteResults

			Case Else
				Dim sType As String = ClassNameAsWords

				' On this path deleteResults starts with no messages. No local delete checks are
				' made, and the result is success whether or not warnings are ignored.
				If Len(deleteResults.ErrorMessage) > 0 Then
					Return deleteResults

				ElseIf ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS)

				ElseIf Len(deleteResults.WarningMessage) > 0 Then
					Return deleteResults

				Else
					deleteResults.Result = IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS
					Return deleteResults

				End If

		End Select

	End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New FreightLegInvoice(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim args As New FreightLegInvoice.FilterArguments
		Return DeleteRecordsByFilterArguments(args, False, False)
	End Function

	''' <remarks>Relative to THIS object: MANY to ONE, ONE to ONE and ONE to MANY relationships</remarks>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Try
			Dim obj As New FreightLeg(Me.mSysArgs, Me.mDbTransaction)

			Dim legs As List(Of FreightLeg) = obj.ListAsFreightLegsByFreightLegInvoiceId(CInt(value), Me.CreatedDateTime)
			' NB. Set the FK on the FreightLeg to -1 to indicate the Invoice is no longer there and save the chile record before deleteing the invoice!'
			For Each fl As FreightLeg In legs
				' -1 marks a leg as no longer invoiced. The first leg that fails to save stops the
				' loop and its result is returned, so the invoice row is not deleted.
				fl.FreightLegInvoiceId = -1
				Dim result As IMethodResult = fl.SaveRecord(broadCastEvents)
				If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Return result
			Next

			Return New MethodResult(IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS)

		Catch ex As Exception

			Return New MethodResult("Error deleting child records for Freight Leg Invoice", ex)

		End Try

	End Function


	'-------------------------------------------------------------------
	' 	DELETE FOREIGN KEY CONSTRAINT RECORDS
	'-------------------------------------------------------------------

	Private Function GetDeleteFilterArguments() As FreightLegInvoice.FilterArguments
		Dim filterArgs As New FreightLegInvoice.FilterArguments
		' Clear all parameters IF forcing DELETE - otherwise - use defaults for DeletedDate
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	Public Function DeleteRecordsByTransportCompanyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FreightLegInvoice.FilterArguments = GetDeleteFilterArguments()
		filterArgs.TransportCompanyId() = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If "DeletedDate".Length = 0 Then Return 'No DeletedDate field exists on table - so return without doing anything!

		' A separate instance is opened so this object's own row and state are left as they were.
		' Open and save failures are thrown, not returned.
		Dim obj As New FreightLegInvoice(Me.mSysArgs, mDbTransaction)
		Dim result As IMethodResult = obj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Throw New ApplicationException(result.ErrorMessage)

		' Note: One minute is subtracted from the DeletedDate value to capture this record in a search of
		'       all records deleted ON or AFTER this DeletedDate (in function ReActivateChildRecords)
		Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
		obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

		' Saving through the separate instance runs the normal validation, including the duplicate
		' Invoice Number check. Reactivation fails if another record has since taken the number.
		result = obj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.METHODRESULT_SUCCESS Then Throw New ApplicationException(result.ErrorMessage)

		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' Re-activate all child records (and pass DeletedDate for time comparison)
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

		Dim obj As New FreightLeg(Me.mSysArgs, mDbTransaction)

		' Legs are chosen by invoice ID and by the date one minute before the invoice's deletion.
		' Legs deleted with the invoice or later are reactivated.
		Dim legs As List(Of FreightLeg) = obj.ListAsFreightLegsByFreightLegInvoiceId(CInt(value), originalDeletedDate)
		For Each o As FreightLeg In legs
			o.ReActivateRecord(o.ID)
		Next

	End Sub
	'-------------------------------------------------------------------
	'  Create LIST of FreightLegInvoice OBJECTS (from CURRENT DATA ROW)
	'-------------------------------------------------------------------
	Public Function FreightLegInvoices() As IQueryable(Of FreightLegInvoice)

		Dim args As New FreightLegInvoice.FilterArguments
		Return FreightLegInvoices(args)

	End Function

	Private Function FreightLegInvoices(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightLegInvoice)

		Dim obj As FreightLegInvoice
		Dim objects As New List(Of FreightLegInvoice)
		Dim dt As DataTable


		Dim sSQL As String = "SELECT  FreightLegInvoiceId, TransportCompanyId, InvoiceNumber, InvoiceDate, PaymentDueDate, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
							 "FROM [dbo].[FreightLegInvoice]"
		Dim sWhere As String = String.Empty

		Using sqlCommand As System.Data.Common.DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQL, sWhere)
			dt = ExecuteDataTable(mSysArgs, Me.mDbTransaction, sqlCommand)
		End Using
		For Each row As System.Data.DataRow In dt.Rows
			obj = New FreightLegInvoice(Me.mSysArgs, Me.mDbTransaction)
			obj.OpenRecordByDataRow(row)
			objects.Add(obj)
		Next

		Return (objects.ToArray).AsQueryable

	End Function

	'-------------------------------------------------------------------
	'  CREATE SQL Server VIEWS from a DATA TABLE (Standard Lists)
	'-------------------------------------------------------------------
	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Dim args As New FreightLegInvoice.FilterArguments
		Return ListAsDataTable(args)
	End Function

	Private Const LIST_SQL As String = "SELECT FreightLegInvoiceId, InvoiceNumber As [Invoice Number] FROM [dbo].[FreightLegInvoice]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceNumber"

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim sSql, sOrderBy, sWhere As String

		' Only the empty argument is supported. API and portal clients have already returned from
		' the provider above.
		Select Case filterArgs.OptionalStringArgument

			Case "" 'Standard List used for Radfields display
				sSql = LIST_SQL
				sOrderBy = LIST_SQL_ORDER_BY
				sWhere = ""

			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim sNewWhere As String = CreateWhereFromArrayList(filterArgs)

		Dim dt As DataTable
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sNewWhere, sOrderBy, sWhere)
			dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		Return dt

	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Dim args As New FreightLegInvoice.FilterArguments
		Return FetchListForComboControl(args)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		Dim selectSQL As String
		Dim orderBySql As String
		' OptionalStringArgument selects the query. Only the empty value is handled, and anything
		' else throws.
		Dim whereSql As String = filterArgs.OptionalStringArgument
		Select Case whereSql

			Case ""
				whereSql = ""
				orderBySql = ""

				selectSQL = "SELECT  [dbo].[FreightLegInvoice].FreightLegInvoiceId As [ID], [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company] " &
							"FROM [dbo].[FreightLegInvoice] " &
							" LEFT OUTER JOIN [dbo].[TransportCompany] ON [dbo].[FreightLegInvoice].TransportCompanyId = [dbo].[TransportCompany].TransportCompanyId"

				'--- ORDER BY -----
				orderBySql = " ORDER BY dbo.TransportCompany.TransportCompanyDescription ASC"


			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		Dim NewWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, selectSQL, NewWhere, orderBySql, whereSql)

	End Function


	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim uniqueFieldNames As String() = {DISPLAY_FIELDNAME}
		uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
		Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		'This method is used for the Generic UI (i.e. RAD developer environment). Collection and is purposely not Generic
		' - does not require a User Interface Component Developer to create a LINQ.
		' NB. Generates a warning before execution.

		If filterArgs Is Nothing Then filterArgs = New FreightLegInvoice.FilterArguments
		' The ID > -1 condition is added to the arguments passed in. A FilterArguments object
		' reused across calls therefore gains one more condition per call.
		filterArgs.FilterParameters.Add(New FilterParameter(TableName, "FreightLegInvoiceId", DbType.Int32, -1, ">"))

		Dim sSql As String
		Dim sWhere As String

		Select Case filterArgs.OptionalStringArgument

			Case ""
				sSql = "SELECT [dbo].[FreightLegInvoice].FreightLegInvoiceId AS [ID], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[FreightLegInvoice].InvoiceNumber AS [Invoice Number], [dbo].[FreightLegInvoice].InvoiceDate AS [Invoice Date], [dbo].[FreightLegInvoice].PaymentDueDate AS [Payment Due Date], [dbo].[FreightLegInvoice].Total AS [Total Exc. GST], [dbo].[FreightLegInvoice].DeletedDate AS [Deleted Date], [dbo].[FreightLegInvoice].ConcurTimeStamp AS [Concur Time Stamp] " &
					   "FROM [dbo].[FreightLegInvoice] " &
					   " INNER JOIN dbo.[TransportCompany] ON [dbo].[FreightLegInvoice].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]"
				sWhere = ""

				sSql = "SELECT [dbo].[FreightLegInvoice].FreightLegInvoiceId AS [ID], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[FreightLegInvoice].InvoiceNumber AS [Invoice Number], [dbo].[FreightLegInvoice].InvoiceDate AS [Invoice Date], [dbo].[FreightLegInvoice].PaymentDueDate AS [Payment Due Date], [dbo].[FreightLegInvoice].Total AS [Total Exc. GST], [dbo].[FreightLegInvoice].DeletedDate AS [Deleted Date], [dbo].[FreightLegInvoice].ConcurTimeStamp AS [Concur Time Stamp] " &
					   "FROM [dbo].[FreightLegInvoice] " &
					   " INNER JOIN dbo.[TransportCompany] ON [dbo].[FreightLegInvoice].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]"

			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		Dim newWhere As String = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sSql, newWhere, orderBySql, sWhere)

	End Function


	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CLIENT_YODAAPI, ISystemArguments.ClientTypeIndex.CLIENT_PORTAL
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function


	'-------------------------------------------------------------------
	'  Create LIST of FreightLegInvoice OBJECTS (from CURRENT DATA ROW)
	'-------------------------------------------------------------------
	Public Function ListAsFreightLegInvoices() As List(Of FreightLegInvoice)

		Return ListAsFreightLegInvoices(Nothing)

	End Function

	Private Function ListAsFreightLegInvoices(ByVal filterArgs As IFilterArguments) As List(Of FreightLegInvoice)

		Dim obj As FreightLegInvoice
		Dim objects As New List(Of FreightLegInvoice)
		Dim dt As DataTable


		Dim sSQL As String = "SELECT  FreightLegInvoiceId, TransportCompanyId, InvoiceNumber, InvoiceDate, PaymentDueDate, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
							 "FROM [dbo].[FreightLegInvoice]"
		Dim sWhere As String = String.Empty

		Using sqlCommand As System.Data.Common.DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQL, sWhere)
			dt = ExecuteDataTable(mSysArgs, Me.mDbTransaction, sqlCommand)
		End Using
		For Each row As System.Data.DataRow In dt.Rows
			obj = New FreightLegInvoice(Me.mSysArgs, Me.mDbTransaction)
			obj.OpenRecordByDataRow(row)
			objects.Add(obj)
		Next

		Return objects

	End Function

	''' <summary>Collection Filtered on .TransportCompanyId (Foreign Key)</summary>
	Public Function FreightLegInvoicesByTransportCompanyId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of FreightLegInvoice)
		' FK
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TransportCompanyId() = value
		Return FreightLegInvoices(args)

	End Function

	''' <summary>List of values required by COMBO Control on Editing Form</summary>
	Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
		' FK
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TransportCompanyId() = value
		Return ListAsDataTable(args)

	End Function

	''' <summary>List of values required by COMBO Control on Editing Form</summary>
	Public Function ListAsFreightLegInvoicesByTransportCompanyId(ByVal value As Integer, deletedDate As Date) As List(Of FreightLegInvoice)
		' FK
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TransportCompanyId() = value
		Return ListAsFreightLegInvoices(args)

	End Function

	''' <summary>List of values required by COMBO Control on Editing Form (Filtered on .TransportCompanyId foreign key)</summary>
	Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
		' FK
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TransportCompanyId() = value
		Return FetchListForComboControl(args)

	End Function

	''' <summary>Collection Filtered on .DeletedDate</summary>
	Public Function FreightLegInvoicesByDeletedDate(ByVal value As DateTime) As IQueryable(Of FreightLegInvoice)
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = value
		Return FreightLegInvoices(args)

	End Function

	''' <summary>List of values required by COMBO Control on Editing Form</summary>
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = value
		Return ListAsDataTable(args)

	End Function

	''' <summary>List of values required by COMBO Control on Editing Form</summary>
	Public Function ListAsFreightLegInvoicesByDeletedDate(ByVal value As DateTime) As List(Of FreightLegInvoice)
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = value
		Return ListAsFreightLegInvoices(args)

	End Function

	''' <summary>List of values required by COMBO Control on Editing Form (Filtered on .DeletedDate)</summary>
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = value
		Return FetchListForComboControl(args)

	End Function

	Public Function RecordCountByTransportCompanyId(ByVal value As Integer, deletedDate As Date) As Integer
		' FK
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TransportCompanyId() = value
		Return RecordCount(args)
	End Function
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim args As New FreightLegInvoice.FilterArguments
		args.DeletedDate(">=") = value
		Return RecordCount(args)
	End Function

	'------------------------------------------------------------
	' NEW CONSTRUCTOR
	'------------------------------------------------------------
	Public Sub New()
		MyBase.New()
	End Sub

	'NB. Basic Constructor also required for checking uniqueness, initiation and data row construction.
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
		' Maintain constructor integrity - Call MyBase.NewCommon FIRST ..
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		' Records of this class are deleted logically through DeletedDate.
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  FreightLegInvoiceId, TransportCompanyId, InvoiceNumber, InvoiceDate, PaymentDueDate, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
		"FROM [dbo].[FreightLegInvoice]"
	End Function

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			'NOTE: DO NOT REPLICATE/OVERRIDE THIS MEMBER WITHIN THE PromoteReplicatorBO (or other replication Object)
			If mDataRow Is Nothing Then NewData()
			RecordDataToDataRow(value, mDataRow)
			' OldId is taken from the incoming data so that a later update targets this row.
			OldId = ID
			' An ID of 0 marks the record as new, matching the column default and Clone.
			mbIsNew = (CInt(mDataRow("FreightLegInvoiceId")) = 0)
			' This flag is derived from DeletedDate rather than copied, so it always agrees with
			' the loaded date.
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn = New DataColumn("FreightLegInvoiceId", GetType(Integer))
			' 0 is the unsaved ID. OpenRecord refuses it, and RecordData treats it as new.
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("TransportCompanyId", GetType(Integer))
			' -1 is the unset company. The TransportCompany property answers it with an empty new
			' company instead of opening a record.
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn("InvoiceDate", GetType(Date))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("PaymentDueDate", GetType(Date))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("Total", GetType(Decimal))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(Date))
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("CreatedDateTime", GetType(Date))
			.Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub


	'-------------------------------------------------------------------
	'   FILTER ARGUMENTS
	'-------------------------------------------------------------------
	''' <summary>Used to OPEN / FETCH Database records from .OpenCollection method</summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>This Primary Key will be incremented automatically when a new record is Saved.</summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' 0 is returned when no ID filter has been set.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightLegInvoiceId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "FreightLegInvoiceId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'   WARNING: Take extra care when making changes to the 'RadPropertyKey' attribute in all (Public/Internal) Members
		'            as this information is serialized with the record when sending to a MobileClient
		'            This attribute is also used when serializing records to a text file.
		'            So will need to re-associate the files on the MobileClient!!

		<RadPropertyKey(TABLE_NAME, "TransportCompanyId")>
		Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
		Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "InvoiceDate")>
		Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Date.MinValue)
			End Get
			Set(ByVal Value As Date)
				SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
		End Sub

		<RadPropertyKey(TABLE_NAME, "PaymentDueDate")>
		Public Property PaymentDueDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "PaymentDueDate", Date.MinValue)
			End Get
			Set(ByVal Value As Date)
				SetFilter(TABLE_NAME, "PaymentDueDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub PaymentDueDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "PaymentDueDate", fromDate, toDate)
		End Sub

		<RadPropertyKey(TABLE_NAME, "Total")>
		Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", 0)
			End Get
			Set(ByVal Value As Decimal)
				SetFilter(TABLE_NAME, "Total", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "DeletedDate")>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal Value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal Value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal Value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
			End Set
		End Property


		'Default LOGICAL DELETION Criteria
		Public Sub New()
			' Every new FilterArguments starts with the default DeletedDate condition.
			' ClearFilterParameters removes it.
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	'-------------------------------------------------------------------
	'   FIELD NAMES AND TYPES - FOR CREATING GENERIC (e.g. INSERT/UPDATE) COMMANDS
	'-------------------------------------------------------------------
	Public Class FieldNames

		Public Const Id As String = "FreightLegInvoiceId"
		Public Const FreightLegInvoiceId As String = "FreightLegInvoiceId"
		Public Const TransportCompanyId As String = "TransportCompanyId"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const PaymentDueDate As String = "PaymentDueDate"
		Public Const Total As String = "Total"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  FreightLegInvoiceId, TransportCompanyId, InvoiceNumber, InvoiceDate, PaymentDueDate, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
		"FROM [dbo].[FreightLegInvoice]"

		Public Shared Function ToArray() As String()
			' The order matches OpenRecordSelect and mDataTableInit. InitDataRow and GetFieldNames
			' both use this list.
			Return {FieldNames.FreightLegInvoiceId, FieldNames.TransportCompanyId, FieldNames.InvoiceNumber, FieldNames.InvoiceDate, FieldNames.PaymentDueDate, FieldNames.Total, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
		End Function

	End Class


End Class
