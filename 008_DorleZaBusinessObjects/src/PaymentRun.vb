' Keeps one PaymentRun table row in mDataRow and loads, validates, saves, soft-deletes and
' reactivates it. Win32 and web clients hand saves, deletes, ListAsDataTable, FetchDataSet and
' generic operations to DalvaVanProvider. Other client types run the SQL built here, where
' ConcurTimeStamp guards updates and DeletedDate marks deleted rows. AddNew proposes a seven-day
' range after the latest saved run, and ValidateRecord can reject overlapping ranges.
' ProcessPaymentRun rebuilds grower payments with their income and deduction lines in its own
' transaction, then marks the run Processed. The nested FilterArguments builds the filters the
' queries use, and FieldNames holds the column names.
Imports DorleZa.Interfaces
Imports DorleZa.FreshPlatformApiCommunication
Imports Z.BulkOperations
Imports Z.BulkOperations.Misc
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.ComponentModel
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Each column this class touches is listed separately in FieldNames, mDataTableInit, the select
''' strings, CreateInsertDbCommand, SaveRecordDbCommandCreateAddParameters and
''' GetPropertysFieldName. A new column has to be added to each of them, or reads, saves and filters
''' fall out of step.
''' </summary>
<DataContract()>
Public Class PaymentRun
       Inherits BaseBusinessClass

	''' <summary>
	''' DISPLAY_FIELDNAME doubles as the PaymentRunNumber column name, its insert parameter name,
	''' its filter key and the find and display member, so it must match the column exactly.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PaymentRunNumber"
	Public Const ClassNameToText As String = "Payment Run"
	''' <summary>
	''' This bracketed table name is the key of every FilterArguments parameter and of the
	''' RadPropertyKey attributes. FetchList and FetchListForComboControl spell the table out in
	''' their own SQL instead.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[PaymentRun]"
	Public SkipDbUniquesness As Boolean
	''' <summary>
	''' ValidateRecordUsingDatabase reports this message against ConcurTimeStamp when
	''' IsTimeStampCurrent finds that the stored row changed after it was read.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Used by ListAsDataTable only for client types that do not go through DalvaVanProvider.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PaymentRunID, PaymentRunNumber As [Payment Run Number] FROM [dbo].[PaymentRun]"
	''' <summary>
	''' Appended after the WHERE built from the filter in ListAsDataTable, so that list comes back
	''' sorted by run number.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentRunNumber"

#Region "Custom Methods (DO NOT DELETE)"

	''' <summary>
	''' Base-class code asks for filter arguments through this method. It gets the nested
	''' FilterArguments, whose constructor adds this table's default DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() as IFilterArguments
		return new FilterArguments()
		End Function
	''' <summary>
	''' Turns a property name from a filter expression into its column name. Only the ten data
	''' properties listed map; any other member, such as PaymentRunStatus or a child list, throws
	''' NotSupportedException. The property ID maps to the PaymentRunID column.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select m.Name
			Case "ID"
				Return FieldNames.Id
			Case DISPLAY_FIELDNAME
				Return FieldNames.PaymentRunNumber
			Case "Comment"
				Return FieldNames.Comment
			Case "StartDate"
				Return FieldNames.StartDate
			Case "EndDate"
				Return FieldNames.EndDate
			Case "PaymentRunStatusId"
				Return FieldNames.PaymentRunStatusId
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return FieldNames.ConcurTimeStamp
			Case "BctiCoverLetterPath"
				Return FieldNames.BctiCoverLetterPath
			Case Else
				Throw new NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		End Function
	''' <summary>
	''' When True, SaveRecord swaps a '&lt; New &gt;' placeholder for the registry's next payment
	''' run number and advances that counter after a successful insert. Set it to False to save the
	''' number exactly as entered.
	''' </summary>
	Public Property GeneratePaymentRunNumber As Boolean = True


	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function
	''' <summary>
	''' The description is only the run number, and ToString returns the same text. A run whose
	''' number is empty therefore describes itself as an empty string.
	''' </summary>
	Public overrides Readonly Property UniqueDescription() As String
		Get
			Dim sDescription As New System.Text.StringBuilder()
			If sDescription.Length > 0 Then
				sDescription.Append(", ")
			End If
			sDescription.Append(PaymentRunNumber)
			Return sDescription.ToString()
		End Get
		End Property

		''' <summary>
		''' FindMember and DisplayMember both name the number column, so lookups and displays work
		''' by run number, not by key.
		''' </summary>
		Public Overrides Readonly Property FindMember As String
			Get
				Return DISPLAY_FIELDNAME
			End Get
		End Property

		''' <summary>
		''' The primary key and the value member both name the PaymentRunID column, which
		''' FieldNames.Id also holds.
		''' </summary>
		Public Overrides ReadOnly Property PrimaryKeyFieldName As String
			Get
				Return FieldNames.PaymentRunId
			End Get
		End Property


		Public Overrides Readonly Property ValueMember As String
			Get
				Return FieldNames.PaymentRunId
			End Get
		End Property


		Public Overrides Readonly Property DisplayMember As String
			Get
				Return DISPLAY_FIELDNAME
			End Get
		End Property


		Public Overrides Readonly Property TableName As String
			Get
				Return TABLE_NAME
			End Get
		End Property

           Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
               Get
                   Return MyBase.ObjectHasBeenUpdated
               End Get
           End Property
#End Region 'Custom Methods (DO NOT DELETE)

       #Region "Properties"

#Region "Properties - Data Fields"

	'''<summary>
	'''     PaymentRun Data Dictionary.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			' A row whose key column is DBNull reports an ID of 0 as a boxed Integer. OpenRecord
			' and DeleteRecord treat that same value as unspecified.
			If (IsDBNull(mDataRow(FieldNames.PaymentRunId))) Then
				Return 0
			Else
				Return mDataRow(FieldNames.PaymentRunId)
			End If
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull are both stored as DBNull, so reading ID back afterwards returns
			' 0.
			If (value Is Nothing) OrElse (IsDBNull(value)) Then
				mDataRow(FieldNames.PaymentRunId) = DBNull.Value
			Else
				mDataRow(FieldNames.PaymentRunId) = value
			End If
		End Set
	End Property

       '''<summary>
       '''     Max Field Length = 8.
       ''' </summary>
       <StringLength(8),DisplayName("Number")>
	<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
Public Property PaymentRunNumber() As String
		Get
			Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal Value As String)
			' VB's Trim strips leading and trailing spaces and turns Nothing into an empty string,
			' so this setter never stores Nothing.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	'''<summary>
	'''     Max Field Length = 255
	''' </summary>
	<DataType(DataType.MultilineText)> _
	<DisplayName("Comment")> _
	<RadPropertyKey(TABLE_NAME, "Comment")> _
	Public Property Comment() As String
		Get
			Return CType(mDataRow(FieldNames.Comment), String)
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.Comment) = Trim(Value)
		End Set
	End Property
	'''<summary>
	'''     Max Field Length = 3
	''' </summary>
	<DisplayName("Start Date")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<Required(ErrorMessage:="Start Date is required")> _
	<RadPropertyKey(TABLE_NAME, "StartDate")> _
	<RadListFilter(True, 0)> _
	Public Property StartDate() As DateTime
		Get
			' mDataTableInit gives StartDate and EndDate column defaults, and AddNew overwrites
			' both with DefaultDates, so a new record reads back concrete dates.
			Return CType(mDataRow(FieldNames.StartDate), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			mDataRow(FieldNames.StartDate) = Value
		End Set
	End Property
	'''<summary>
	'''     Max Field Length = 3
	''' </summary>
	<DisplayName("End Date")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<Required(ErrorMessage:="End Date is required")> _
	<RadPropertyKey(TABLE_NAME, "EndDate")> _
	<RadListFilter(True, 0)> _
	Public Property EndDate() As DateTime
		Get
			Return CType(mDataRow(FieldNames.EndDate), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			mDataRow(FieldNames.EndDate) = Value
		End Set
	End Property



	<DisplayName("Status")> _
	<RadPropertyKey(TABLE_NAME, "PaymentRunStatusID")> _
	<Required(ErrorMessage:="Status is required")> _
       <UIHint("DDLPaymentRunStatuss")> _
	<RadListFilter(True, 0)> _
	Public Property PaymentRunStatusId() As Integer
		Get
			' The column defaults to -1 in mDataTableInit. AddNew replaces that with the
			' Unprocessed status, and PaymentRunStatus treats -1 as no status.
			Return CType(mDataRow(FieldNames.PaymentRunStatusId), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow(FieldNames.PaymentRunStatusId) = Value
		End Set
	End Property

	''' <summary>
	''' Cached status object behind PaymentRunStatus. It is opened on the system arguments and
	''' transaction this object had when the property was first read.
	''' </summary>
	Private _paymentRunStatus As PaymentRunStatus

	''' <summary>
	''' Builds one PaymentRunStatus object lazily and resyncs it whenever PaymentRunStatusId
	''' changes, so repeated reads with an unchanged id run no query. For example, changing the id
	''' from 1 to 2 makes the next read open record 2.
	''' </summary>
	Public ReadOnly Property PaymentRunStatus() As PaymentRunStatus
		Get
			If _paymentRunStatus Is Nothing Then
				_paymentRunStatus = New PaymentRunStatus(mSysArgs, mDbTransaction)
				_paymentRunStatus.AddNew()
			End If
			With _paymentRunStatus
				If CType(.ID, Integer) <> PaymentRunStatusId Then
					' -1 is the column default from mDataTableInit, so an unset status yields a
					' blank new status object rather than an open attempt.
					If PaymentRunStatusId = -1 Then
						.AddNew()
					Else
						Dim oMethRes As IMethodResult = .OpenRecord(PaymentRunStatusId)
						If oMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
							' The cache is cleared before throwing, so the next read starts over
							' instead of returning an object whose open failed.
							_paymentRunStatus = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oMethRes.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _paymentRunStatus
		End Get
	End Property


	'''<summary>
	'''     Max Field Length = 3
	''' </summary>
	<DisplayName("Deleted Date")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<RadPropertyKey(TABLE_NAME, "DeletedDate")> _
	Public Property DeletedDate() As DateTime
		Get
			Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
		End Get
		Set(ByVal Value As DateTime)
			'Fail save.  Always Ensure Deleted Date is not Nothing.
			If Value = Nothing Then
				' Nothing for a DateTime is DateTime.MinValue, so an unset value is stored as
				' Constants.EmptyDateValue. RecordData and ReActivateRecord also treat that value
				' as not deleted.
				Value = Constants.EmptyDateValue
			End If
			' Any stored value other than EmptyDateValue, past or future, marks the in-memory
			' record deleted. DeleteRecord, by contrast, treats a record as already deleted only
			' when its date is earlier than the server date.
			If Value <> Constants.EmptyDateValue Then
				RecordIsDeleted = True
			Else
				RecordIsDeleted = False
			End If
			mDataRow(FieldNames.DeletedDate) = Value
		End Set
	End Property
	'''<summary>
	'''     Max Field Length = 3
	''' </summary>
	<DisplayName("Created Date Time")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' The CreatedDateTime column has no default, so it stays DBNull until AddNew stamps it
			' or a row is loaded. DBNull reads back as Nothing, which for a DateTime is
			' DateTime.MinValue. There is no setter, and the insert SQL leaves this column out.
			If (IsDBNull(mDataRow(FieldNames.CreatedDateTime))) Then
				Return Nothing
			Else
				Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
			End If
		End Get
	End Property
       <DisplayName("Concur Time Stamp")> _
       <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
       <UIHint("HiddenInput")> _
       Public Overrides Property ConcurTimeStamp() As Byte()
           Get
               ' A new record has no stamp until its insert returns one through the output
               ' parameter. Until then this reads Nothing.
               If (IsDBNull(mDataRow(FieldNames.ConcurTimeStamp))) Then
                   Return Nothing
               Else
                   Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
               End If
           End Get
           Set(ByVal Value As Byte())
               mDataRow(FieldNames.ConcurTimeStamp) = Value
           End Set
       End Property
       '''<summary>
       '''     Max Field Length = 255
       ''' </summary>
       <DataType(DataType.MultilineText)> _
       <DisplayName("Bcti Cover Letter Path")> _
     <RadPropertyKey(TABLE_NAME, "BctiCoverLetterPath")> _
     Public Property BctiCoverLetterPath() As String
           Get
               Return CType(mDataRow(FieldNames.BctiCoverLetterPath), String)
           End Get
           Set(ByVal Value As String)
               mDataRow(FieldNames.BctiCoverLetterPath) = Trim(Value)
           End Set
       End Property


#End Region 'Properties - Data Fields

#Region "Properties - Children"
     
       ''' <summary>
       ''' Each child-list property builds a new child object on this object's system arguments and
       ''' transaction and runs a fresh query on every read. Loops should read it once into a local.
       ''' A new record has ID 0, which the property then passes as the parent id.
       ''' </summary>
       Public ReadOnly Property Batchs() As List(Of Batch)
           Get
               'Process Child Data
               Dim oChildObject As New Batch(mSysArgs, mDbTransaction)
               Dim oChildObjects As List(Of Batch)

               ' CreatedDateTime goes in as the child list's deleted-date argument. In this
               ' class's own ListAs...By methods, that kind of argument becomes a DeletedDate >=
               ' filter.
               oChildObjects = oChildObject.ListAsBatchsByPaymentRunId(CType(ID, Integer), Me.CreatedDateTime)
               Return oChildObjects
           End Get
       End Property

       Public ReadOnly Property GrowerPayments() As List(Of GrowerPayment)
           Get
               'Process Child Data
               Dim oChildObject As New GrowerPayment(mSysArgs, mDbTransaction)
               Dim oChildObjects As List(Of GrowerPayment)

               oChildObjects = oChildObject.ListAsGrowerPaymentsByPaymentRunId(CType(ID, Integer), Me.CreatedDateTime)
               Return oChildObjects
           End Get
       End Property

       Public ReadOnly Property PackrunGroupProductRates() As List(Of PackrunGroupProductRate)
           Get
               'Process Child Data
               Dim oChildObject As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
               Dim oChildObjects As List(Of PackrunGroupProductRate)

               oChildObjects = oChildObject.ListAsPackrunGroupProductRatesByPaymentRunId(CType(ID, Integer), Me.CreatedDateTime)
               Return oChildObjects
           End Get
       End Property

       Public ReadOnly Property PaymentRunClosingBalances() As List(Of PaymentRunClosingBalance)
           Get
               'Process Child Data
               Dim oChildObject As New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
               Dim oChildObjects As List(Of PaymentRunClosingBalance)

               oChildObjects = oChildObject.ListAsPaymentRunClosingBalancesByPaymentRunId(CType(ID, Integer), Me.CreatedDateTime)
               Return oChildObjects
           End Get
       End Property

       Public ReadOnly Property PaymentRunInternalSaless() As List(Of PaymentRunInternalSales)
           Get
               'Process Child Data
               Dim oChildObject As New PaymentRunInternalSales(mSysArgs, mDbTransaction)
               Dim oChildObjects As List(Of PaymentRunInternalSales)

               oChildObjects = oChildObject.ListAsPaymentRunInternalSalessByPaymentRunId(CType(ID, Integer), Me.CreatedDateTime)
               Return oChildObjects
           End Get
       End Property

#End Region 'Properties - Children

#End Region 'Properties

#Region "NewRecord Methods"

       ''' <summary>
       ''' Starts a fresh unsaved record. The new DataRow carries mDataTableInit's defaults, and
       ''' then creation time, the not-deleted marker, default dates and Unprocessed status are
       ''' written over them. DefaultDates queries the database, so AddNew needs a working
       ''' connection.
       ''' </summary>
       Public Overrides Sub AddNew()
           mbIsNew = True
           OldId = 0
           RecordIsDeleted = False
           mDataRow = CreateDataRow()
           mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
           mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
           Dim dtStart, dtEnd As DateTime
           ' Example: if the latest saved run ends on a Sunday at 23:59:59, the new run starts
           ' Monday at midnight and ends the following Sunday at 23:59:59.
           DefaultDates(dtStart, dtEnd)
           mDataRow(FieldNames.StartDate) = dtStart
           mDataRow(FieldNames.EndDate) = dtEnd
           mDataRow(FieldNames.PaymentRunStatusId) = DorleZaConstants.PaymentRunStatusIndex.Unprocessed
       End Sub

	''' <summary>
	''' 	 Clone this object.
	'''   The new object is a new record and unsaved.
	''' </summary>
	Public Overrides Sub Clone()
           ' Only the new-record flag, OldId and the key are reset. Every other field is kept,
           ' including PaymentRunNumber and ConcurTimeStamp. On the non-provider path,
           ' ValidateRecordUsingDatabase therefore reports a duplicate number for the clone until
           ' its number is changed to one not already in the table.
           mbIsNew = True
           OldId = 0
           mDataRow(FieldNames.Id) = 0
       End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	
	''' <summary>
	'''  Return TRUE if a record exists for the specified ID value.
	''' </summary>
	''' <param name="value">
	''' ID value
	''' </param>
	''' <returns></returns>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull means no id, so the method returns False without a query. Any other value is cast
		' to Integer, which throws for text that is not a number.
		If IsDBNull(value) Then
			Return False
		End If
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = CType(value, Integer)
		End With
		Return RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Populates the Base Data Row with values from a New Row
	''' </summary>
	''' <param dataRow="dataRow">The Data Row to be intialized</param>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A throwaway PaymentRun supplies a blank row built by mDataTableInit, so the base
		' overload has a row carrying this table's column defaults to work from.
		Dim oTempRow As DataRow = New PaymentRun(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, oTempRow, FieldNames.ToArray())
	End Sub


	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return GetIdByCode(Of Integer)(value)
	End Function


       Public Overrides Function GetFieldNames() As String()
           Return FieldNames.ToArray()
       End Function

#End Region 'NewRecord Methods

#Region "OpenRecord Methods"

       Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
           ' CInt(Nothing) is also 0, so Nothing is rejected here as well. A non-numeric value
           ' throws from CInt instead of returning a result.
           If (CInt(value) = 0) Then
               Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
           End If
           Dim filterArgs As New FilterArguments()
           With filterArgs
               .ClearFilterParameters()
               .Id = CType(value, Integer)
           End With
           Return OpenRecordByFilterArguments(filterArgs)
       End Function

        Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs as IFilterArguments) As IMethodResult
            Return MyBase.OpenRecordByFilterArguments(filterArgs)
       End Function

	''' <summary>
	''' Matches the number with the default '=' operator. The argument is not trimmed, so an
	''' argument with stray spaces will not match a stored number, which the setter trims.
	''' </summary>
	Public Function OpenRecordByPaymentRunNumber(ByVal paymentRunNumber As String) as IMethodResult
		 Dim filterArgs as New FilterArguments()	
		 With filterArgs
			 .ClearFilterParameters()
			 .PaymentRunNumber = (paymentRunNumber)
		 End With
		 Return OpenRecordByFilterArguments(filterArgs)
	 End Function


#End Region 'OpenRecord Methods

#Region "RecordExists Methods"


        ''' <summary>
        ''' Tests existence by number alone. Unlike ValidateRecordUsingDatabase, it does not exclude
        ''' the current record, so it returns True for this record's own saved number.
        ''' </summary>
        Public Function RecordExistsForPaymentRunNumber(ByVal paymentRunNumber As String) As Boolean
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .PaymentRunNumber = (paymentRunNumber)
            End With
            Return RecordExists(filterArgs)
        End Function
        
#End Region 'RecordExists Methods

#Region "SaveRecord Methods"
       Public Overrides Function SaveRecord() As IMethodResult
           Return MyBase.SaveRecord()
       End Function

       ''' <summary>
       ''' Win32 and web clients hand the whole save to DalvaVanProvider and return at once.
       ''' Validation, number generation, the concurrency check and auditing below run only for
       ''' other client types.
       ''' </summary>
       Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
           ' The non-provider path runs in this order: validate in memory, check uniqueness and
           ' the stamp in the database, skip if unchanged, replace the number placeholder, run the
           ' insert or update, read back key and stamp, audit, accept changes, then broadcast.
           Dim myMethodResult As IMethodResult = New MethodResult
           Dim sAction As IObjectEvents.zalbeRexAction
           ' The action is fixed before anything else, so both paths broadcast Insert or Update
           ' according to the record's state before the save.
           If mbIsNew Then
               sAction = IObjectEvents.zalbeRexAction.Insert
           Else
               sAction = IObjectEvents.zalbeRexAction.Update
           End If
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Dim methodResult As New MethodResult
                   ' The provider fills methodResult.ErrorMessage by reference. A False return
                   ' becomes UnhandledError with that message, and nothing below runs for these
                   ' clients.
                   If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                       If broadCastEvents Then
                           Broadcast(sAction, ID)
                       End If
                       methodResult.Result = IMethodResult.MethodResultStatus.Successful
                   Else
                       methodResult.Result = IMethodResult.MethodResultStatus.UnhandledError
                   End If
                   Return methodResult
               Case Else 'Do nothing
           End Select
           'Assume user does not need to refresh
           ReOpenRequired = False
           'Validation
           'Validate the record and update any calculated fields.
           Dim objErrors As List(Of IValidateRecordResult) = ValidateRecord()

           'Perform Unique Validation via Database Read.
           ValidateRecordUsingDatabase(objErrors)
           ' Errors from ValidateRecord and ValidateRecordUsingDatabase are combined. Any error
           ' returns before the change check, so even an unchanged record is reported invalid.
           If objErrors.Count > 0 Then
               Return New MethodResult(objErrors)
           End If
           Dim nId As Integer
           'Save only if changes have been made.
           If Not HasChanges Then
               ' With no changes, nothing is written, audited or broadcast, and ReOpenRequired
               ' stays False.
               Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
           End If
           nId = 0
           If (GeneratePaymentRunNumber) Then
               ' The comparison ignores case, so '< new >' also triggers numbering. Example: with
               ' the registry counter at 42, the number becomes '42', and after a successful
               ' insert the counter is set to 43.
               If PaymentRunNumber.ToLower = "< New >".ToLower Then
                   nId = Registry.AppReg(mSysArgs).NextPaymentRunNumber
                   PaymentRunNumber = nId.ToString
               End If
           End If
           Try
			Dim oDbCommand As DbCommand
               oDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

               ' For an update, the WHERE clause also requires the stored ConcurTimeStamp to
               ' match. A result of zero therefore means the UPDATE matched no row because the row
               ' changed or vanished after it was read, and ReOpenRequired tells the caller to
               ' reload.
               If (ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand) = 0) Then
                   ReOpenRequired = True
                   myMethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidOldId)
                   Return myMethodResult
               End If
               'Save Audit Information
               If mbIsNew Then
                   If GeneratePaymentRunNumber Then
                       If nId <> 0 Then
                           ' The counter moves only after the insert succeeds, so a failed insert
                           ' leaves it unchanged. When the number was typed in, nId is 0 and the
                           ' counter is left alone.
                           Registry.AppReg(mSysArgs).NextPaymentRunNumber = nId + 1
                       End If
                   End If
                   ' ReturnId is filled by the SELECT that follows the INSERT using
                   ' SCOPE_IDENTITY, which gives this row its new key.
                   mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(oDbCommand, "ReturnId"))
               End If
               'Change Log / Update Information
               If "ConcurTimeStamp".Length > 0 Then
                   ' The new stamp from the trailing SELECT is copied into the row, so the next
                   ' update's WHERE match and IsTimeStampCurrent use the version just written.
                   mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(oDbCommand, "ConcurTimeStamp")
               End If
               ' Auditing runs while the DataRow still holds its pre-save original values, which
               ' AcceptChanges then discards.
               SaveRecordAudit(sAction)
               'Commit the changes to the DataRow.
               mDataRow.AcceptChanges()
               If broadCastEvents Then
                   Broadcast(sAction, ID)
               End If
               ' OldId becomes the saved key because CreateUpdateDbCommand and IsTimeStampCurrent
               ' look the row up by OldId, not by ID.
               OldId = ID
               'Default to not a new record.  This value may be read from the Application.
               mbIsNew = False
               'Set the method status to successful and return the result.
               myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
           Catch ex As System.Exception
               ' Any exception, including a SQL error from the insert or update, becomes a failed
               ' result. mbIsNew and OldId keep their pre-save values because they change only
               ' after success.
               myMethodResult = New MethodResult("Error Saving Payment Run", ex)
           End Try
           'Return the result of the action.
           Return myMethodResult
       End Function
       ''' <summary>
       ''' Provider clients delegate the whole change. Otherwise, for each checked value,
       ''' RecordExists is tested, and when it finds no match a new default record is saved through
       ''' AddNew and SaveRecord(False). Each unchecked value whose record exists is deleted. The
       ''' first failing save or delete is returned, and later values are not processed.
       ''' </summary>
       Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
            Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Dim methodResult As New MethodResult
                   If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                       methodResult.Result = IMethodResult.MethodResultStatus.Successful
                   Else
                       methodResult.Result = IMethodResult.MethodResultStatus.UnhandledError
                   End If
                   Return methodResult
               Case Else 'Do nothing
           End Select
           Dim nId As Integer
       Dim oMethodResult As IMethodResult
       Dim filterArgs As FilterArguments

           ' parentId is cast to Integer here, so a value that cannot convert throws before any
           ' record is touched.
           nId = CType(parentId, Integer)
           filterArgs = New FilterArguments()
           With filterArgs
           'Add Records
           For i As Integer = 0 To checkedValues.Length - 1
               Dim valueId As Integer = CType(checkedValues(i), Integer)
               .ClearFilterParameters()
			If Not RecordExists(filterArgs) Then
				AddNew()
				oMethodResult = SaveRecord(False)
				If oMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
					Return oMethodResult
				End If
			End If
		Next
		'Remove Records
		For i As Integer = 0 To unCheckedValues.Length - 1
			Dim valueId As Integer = CType(unCheckedValues(i), Integer)
			.ClearFilterParameters()
			.Id = valueId
			If RecordExists(filterArgs) Then
				' EnforceDelete stays True on this instance after the call, so later DeleteRecord
				' calls on it skip the already-deleted shortcut and pass True to the provider.
				EnforceDelete = True
				oMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
				If oMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
					Return oMethodResult
				End If
			End If
		Next
	End With
		Return new MethodResult(IMethodResult.MethodResultStatus.Successful)
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges()
		End Get
	End Property

	''' <summary>
	''' The statement shape follows mbIsNew, while the stamp parameter's direction follows
	''' bIsInsert. SaveRecord passes mbIsNew for both. If they differ, an update would send no stamp
	''' to match in its WHERE.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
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
	''' Each column is paired with a parameter of the same name added by
	''' SaveRecordDbCommandCreateAddParameters. PaymentRunID, CreatedDateTime and ConcurTimeStamp
	''' are not in the column list; the key and stamp come back through output parameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim sInsertSQL As New System.Text.StringBuilder
		sInsertSQL.Append("INSERT INTO [dbo].[PaymentRun](")
		sInsertSQL.Append(DISPLAY_FIELDNAME)
		sInsertSQL.Append(", " & FieldNames.Comment)
		sInsertSQL.Append(", " & FieldNames.StartDate)
		sInsertSQL.Append(", " & FieldNames.EndDate)
		sInsertSQL.Append(", " & FieldNames.PaymentRunStatusId)
		sInsertSQL.Append(", " & FieldNames.DeletedDate)
           sInsertSQL.Append(", " & FieldNames.BctiCoverLetterPath)
           sInsertSQL.Append(") VALUES(")
		sInsertSQL.Append(" @" & DISPLAY_FIELDNAME)
		sInsertSQL.Append(", @" & FieldNames.Comment)
		sInsertSQL.Append(", @" & FieldNames.StartDate)
		sInsertSQL.Append(", @" & FieldNames.EndDate)
		sInsertSQL.Append(", @" & FieldNames.PaymentRunStatusId)
		sInsertSQL.Append(", @" & FieldNames.DeletedDate)
	    sInsertSQL.Append(", @" & FieldNames.BctiCoverLetterPath)
           ' SCOPE_IDENTITY returns the identity created by this INSERT in the current scope. The
           ' trailing SELECT uses it to read the new key and the row's generated ConcurTimeStamp
           ' into the output parameters.
           sInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & "[dbo].[PaymentRun]" & " WHERE PaymentRunID= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sInsertSQL.ToString())

	End Function

	''' <summary>
	''' The SET list comes from the base class's SaveRecordUpdateSQLGet. The WHERE uses OldId and
	''' the stamp read earlier, so an update based on a stale copy changes no row.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim sSql As New System.Text.StringBuilder
		Dim oDbCommand As DbCommand
		sSql.Append("UPDATE [dbo].[PaymentRun] SET ")
		sSql.Append(SaveRecordUpdateSQLGet)
		sSql.Append(" WHERE PaymentRunID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & "[dbo].[PaymentRun]" & " WHERE PaymentRunID=@WhereId")
		oDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
		myDb.AddInParameter(oDbCommand, "WhereId", DbType.Int32, OldId)
		Return oDbCommand

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
           myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PaymentRunNumber)
           myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Comment)
           myDb.AddInParameter(myDbCommand, FieldNames.StartDate, DbType.DateTime, StartDate)
           myDb.AddInParameter(myDbCommand, FieldNames.EndDate, DbType.DateTime, EndDate)
           myDb.AddInParameter(myDbCommand, FieldNames.PaymentRunStatusId, DbType.Int32, PaymentRunStatusId)
           myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
           myDb.AddInParameter(myDbCommand, FieldNames.BctiCoverLetterPath, DbType.String, BctiCoverLetterPath)
           Dim oParam As System.Data.SqlClient.SqlParameter
           ' This parameter is added through SqlClient directly so its SQL type and size can be
           ' set. The cast throws InvalidCastException if the command is not a SqlCommand.
           oParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
           If bIsInsert Then
               ' On insert the stamp is output only, because none exists yet. On update it carries
               ' the current stamp in for the WHERE match and brings the new one back out.
               oParam.Direction = ParameterDirection.Output
           Else
               oParam.Direction = ParameterDirection.InputOutput
               oParam.Value = ConcurTimeStamp
           End If
		' ReturnId comes back for both statements: the SCOPE_IDENTITY value after an insert, and
		' @WhereId after an update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub


       ''' <summary>
       ''' Counts rows other than nExcludeId whose range touches dStart to dEnd, among rows that
       ''' carry the DeletedDate literal written in the SQL. True means at least one such row.
       ''' Errors are rethrown as plain exceptions, and ValidateRecord turns any of them into 'Dates
       ''' entered are invalid'.
       ''' </summary>
       Private Function DateRangeConflicts(ByVal dStart As DateTime, ByVal dEnd As DateTime, ByVal nExcludeId As Integer) As Boolean
           ' The three OR clauses catch an existing run that contains the new start, one that
           ' contains the new end, and one lying inside the new range. With day numbers, an
           ' existing run 1 to 7 conflicts with a new 7 to 13, since both ends are inclusive,
           ' while 8 to 14 does not. DefaultDates starts runs at midnight and ends them at
           ' 23:59:59, so the back-to-back runs it proposes do not touch.
           Dim sSQL As String = "Select Count(*) From PaymentRun Where PaymentRunId <> @Id And ((StartDate <= @StartDate AND EndDate >= @StartDate) OR (EndDate >= @EndDate AND StartDate <= @EndDate) OR (StartDate >= @StartDate AND EndDate <= @EndDate))  and DeletedDate =  '2099-12-31 00:00:00.000'"

           Dim oDbCommand As System.Data.Common.DbCommand = mDb.GetSqlStringCommand(sSQL)
           Dim nMinDateVal As Integer = DateTime.Compare(StartDate, Nothing)
           mDb.AddInParameter(oDbCommand, FieldNames.StartDate, DbType.DateTime, dStart)
           mDb.AddInParameter(oDbCommand, FieldNames.EndDate, DbType.DateTime, dEnd)
           mDb.AddInParameter(oDbCommand, "Id", DbType.Int32, nExcludeId)

           Try
               ' The query runs inside this object's transaction when there is one, so rows
               ' written earlier in that transaction are counted.
               If Not mDbTransaction Is Nothing Then
                   Return CType(mDb.ExecuteScalar(oDbCommand, mDbTransaction), Integer) > 0
               Else
                   Return CType(mDb.ExecuteScalar(oDbCommand), Integer) > 0
               End If
           Catch errorInfo As System.Data.SqlTypes.SqlTypeException
               ' A SqlTypeException is what an out-of-range DateTime parameter raises, such as
               ' DateTime.MinValue, which lies below the SQL Server datetime range.
               Throw New Exception("Dates are invalid")
           Catch ex As Exception
               Throw New Exception(ex.Message)
           End Try
       End Function

	''' <summary>
	''' Collects every failure rather than stopping at the first, so the caller can show them all.
	''' The overlap and run-number checks depend on registry settings read through Registry.AppReg
	''' on each call.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
           Dim validateRecordResults As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
		If StartDate = Constants.EmptyDateValue Then
			validateRecordResults.Add(New ValidateRecordResult("StartDate", "Start Date must be specified."))
		End If
		If EndDate = Constants.EmptyDateValue Then
			validateRecordResults.Add(New ValidateRecordResult("EndDate", "End Date must be specified."))
		End If

		' Nothing compares as 0 for an Integer, so this flags a status of 0, not the -1 column
		' default.
		If PaymentRunStatusId = Nothing Then
			validateRecordResults.Add(New ValidateRecordResult("PaymentRunStatusID", "Status must be specified."))
		End If

		If Not Registry.AppReg(mSysArgs).AllowPaymentRunDateOverlap Then
			Dim bDatesConflict As Boolean = False
			Try
				' A new record's ID is 0, so the exclusion removes no row and every matching other
				' run counts. A saved record excludes itself, so resaving it never conflicts with
				' its own dates.
				bDatesConflict = DateRangeConflicts(StartDate, EndDate, CType(ID, Integer))
			Catch ex As Exception
				validateRecordResults.Add(New ValidateRecordResult("StartDate", "Dates entered are invalid"))

			End Try
			If bDatesConflict Then
				validateRecordResults.Add(New ValidateRecordResult("StartDate", "The dates entered overlap with another Payment Run."))
			End If

		End If
		' With payment accounts off, an empty run number is an error. With them on, no number is
		' required by this method.
		If Registry.AppReg(mSysArgs).UsePaymentAccounts = False Then
			If PaymentRunStatusId = Nothing Then
				validateRecordResults.Add(New ValidateRecordResult("PaymentRunStatusID", "Status must be specified."))
			End If
			If String.IsNullOrEmpty(PaymentRunNumber) Then
				validateRecordResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Run Number must be specified."))
			End If
		End If
		' Equal dates pass, and only an end earlier than the start fails. Example: a start on
		' Monday with an end on the previous Sunday gives this error.
		If StartDate > EndDate Then
			validateRecordResults.Add(New ValidateRecordResult("EndDate", "End Date must be after Start Date."))
		End If
		Return validateRecordResults
	End Function


	''' <summary>
	'''Check for any unique field value which conflicts with another matched 
       '''value where the primary key value is not equal to the current primary value.
	''' </summary>
       '''<param name="errors">A list of validation results.</param>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
           ' Looks for another record, with any ID but this one, that has the same number. A new
           ' record's ID is 0, so every stored record with that number counts.
           Dim filterArgs as New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.PaymentRunNumber = PaymentRunNumber
			.Id("<>") = CType(Me.ID, Integer)
           End With
           If RecordCount(filterArgs) > 0 Then
               errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
           End If

		' A stale edit is caught here before the update is tried, so the user sees the concurrency
		' message instead of a zero-row update.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub


	''' <summary>
	'''      Returns TRUE is the version of data being edited has a matching Concur
       '''TimeStamp value to the instance of data currently saved to the database.
	''' </summary>
       Public Overrides Function IsTimeStampCurrent() As Boolean
           If "ConcurTimeStamp".Length = 0 Then
               Return True
           End If
           ' The lookup uses OldId, the key the record was loaded or last saved under, together
           ' with the stamp held in memory. The base overload decides from that filter whether the
           ' stamp is current.
           Dim filterArgs As New FilterArguments()
           With filterArgs
               .ClearFilterParameters()
               .Id = CType(OldId, Integer)
               .ConcurTimeStamp = ConcurTimeStamp
           End With
           Return IsTimeStampCurrent(filterArgs)
       End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Equals on a boxed value also compares the type, so only an Integer 0 is rejected here. A
		' Long 0 or the string '0' gets past this check and is refused by OpenRecord instead.
		If (value.Equals(0)) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & ClassNameAsWords & " & record where PaymentRunID has not been specified.")
		End If

           ' Win32 and web clients delete through DalvaVanProvider with the current EnforceDelete
           ' and return at once. Nothing below runs for them.
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Dim methodResult As New MethodResult
                   If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                       If broadCastEvents Then
                           Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                       End If
                       methodResult.Result = IMethodResult.MethodResultStatus.Successful
                   Else
                       methodResult.Result = IMethodResult.MethodResultStatus.UnhandledError
                   End If
                   Return methodResult
               Case Else 'Do nothing
           End Select

           Dim myMethodResult As IMethodResult
           Try

               'Open the record
               myMethodResult = OpenRecord(value)

               ' A record whose DeletedDate is earlier than the server date counts as already
               ' deleted, and success returns with nothing done, unless EnforceDelete is set. The
               ' comparison uses the server's date, not the local clock.
               If myMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                   Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
               End If
               If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                   Return myMethodResult
               End If

               'Check if FK depentents exist -/Delete is OK
               myMethodResult = DeleteRecordOK(value, True)
               ' DeleteRecordOK is called with ignoreWarnings True, so only dependent-record
               ' errors stop the delete. The caller's ignoreWarnings reaches only the provider
               ' path and DeleteChildren.
               If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                   Return myMethodResult
               End If
               'Delete the Children
               myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
               If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                   Return myMethodResult
               End If

               Dim filterArgs As FilterArguments
               filterArgs = New FilterArguments()
               With filterArgs
                   .ClearFilterParameters()
                   .Id = CType(value, Integer)
                   'Execute the Delete DB Command.
                   Using oDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                       Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
                   End Using
               End With
               RecordIsDeleted = True
               ' Auditing and broadcasting follow the command inside the Try, so a SQL failure
               ' skips both and lands in the Catch.
               DeleteRecordAudit()
               If broadCastEvents Then
                   Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
               End If
               Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
           Catch ex As System.Exception
               'Check for a Foreign Key Constraint Error
               If TypeOf ex Is System.Data.SqlClient.SqlException Then
                   ' Only this Number value gets the foreign key message built by
                   ' CoreApplication. Every other failure reports the raw message.
                   If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                       Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                   Else
                       Return New MethodResult("Error Deleting 'Payment Run' Record: " & ex.Message, ex)
                   End If
               Else
                   Return New MethodResult("Error Deleting 'Payment Run' Record: " & ex.Message, ex)
               End If
           End Try
       End Function

	
	''' <summary>
	''' Writes one error line for each of the six dependent tables that still has records for this
	''' run, counting with Date.Now as the deleted-date argument, and fails if any line was written.
	''' Example: two batches and one grower payment give two lines, naming 2 and 1 record(s).
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
            ' The result starts as InvalidData, so returning it as it stands reports failure; only
            ' the final branch switches it to Successful.
            Dim oMethodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oMethodResult.ErrorMessage, oMethodResult.WarningMessage, ignoreWarnings) Then
                        oMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        oMethodResult.Result = IMethodResult.MethodResultStatus.InvalidData
                    End If
                    Return oMethodResult
                Case Else 'Do nothing
            End Select
            Dim sClassNameWords As String = ClassNameAsWords
            'Process Dependents / Related Records
            Dim oBatchDependents As New Batch(mSysArgs, mDbTransaction)
            Dim nBatchDependentCount As Integer = oBatchDependents.RecordCountByPaymentRunId(CType(value, Integer), Date.Now)
            If nBatchDependentCount > 0 Then
            	oMethodResult.ErrorMessage = oMethodResult.ErrorMessage & sClassNameWords & " is currently assigned to " & nBatchDependentCount & " " & oBatchDependents.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If
            Dim oGrowerPaymentDependents As New GrowerPayment(mSysArgs, mDbTransaction)
            Dim nGrowerPaymentDependentCount As Integer = oGrowerPaymentDependents.RecordCountByPaymentRunId(CType(value, Integer), Date.Now)
            If nGrowerPaymentDependentCount > 0 Then
            	oMethodResult.ErrorMessage = oMethodResult.ErrorMessage & sClassNameWords & " is currently assigned to " & nGrowerPaymentDependentCount & " " & oGrowerPaymentDependents.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If
            Dim oPackrunGroupProductRateDependents As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
            Dim nPackrunGroupProductRateDependentCount As Integer = oPackrunGroupProductRateDependents.RecordCountByPaymentRunId(CType(value, Integer), Date.Now)
            If nPackrunGroupProductRateDependentCount > 0 Then
            	oMethodResult.ErrorMessage = oMethodResult.ErrorMessage & sClassNameWords & " is currently assigned to " & nPackrunGroupProductRateDependentCount & " " & oPackrunGroupProductRateDependents.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If
            Dim oPaymentPoolDependents As New PaymentPool(mSysArgs, mDbTransaction)
            Dim nPaymentPoolDependentCount As Integer = oPaymentPoolDependents.RecordCountByPaymentRunId(CType(value, Integer), Date.Now)
            If nPaymentPoolDependentCount > 0 Then
            	oMethodResult.ErrorMessage = oMethodResult.ErrorMessage & sClassNameWords & " is currently assigned to " & nPaymentPoolDependentCount & " " & oPaymentPoolDependents.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If
            Dim oPaymentRunClosingBalanceDependents As New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
            Dim nPaymentRunClosingBalanceDependentCount As Integer = oPaymentRunClosingBalanceDependents.RecordCountByPaymentRunId(CType(value, Integer), Date.Now)
            If nPaymentRunClosingBalanceDependentCount > 0 Then
            	oMethodResult.ErrorMessage = oMethodResult.ErrorMessage & sClassNameWords & " is currently assigned to " & nPaymentRunClosingBalanceDependentCount & " " & oPaymentRunClosingBalanceDependents.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If
            Dim oPaymentRunInternalSalesDependents As New PaymentRunInternalSales(mSysArgs, mDbTransaction)
            Dim nPaymentRunInternalSalesDependentCount As Integer = oPaymentRunInternalSalesDependents.RecordCountByPaymentRunId(CType(value, Integer), Date.Now)
            If nPaymentRunInternalSalesDependentCount > 0 Then
            	oMethodResult.ErrorMessage = oMethodResult.ErrorMessage & sClassNameWords & " is currently assigned to " & nPaymentRunInternalSalesDependentCount & " " & oPaymentRunInternalSalesDependents.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If
            'Check Warnings - Only if Error Message is blank
            If Len(oMethodResult.ErrorMessage) > 0 Then
                Return oMethodResult
            'Check Warnings
            ElseIf ignoreWarnings Then
              ' With ignoreWarnings set and no errors, a new successful result is returned in
              ' place of the one being built.
              Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            ElseIf Len(oMethodResult.WarningMessage) > 0 Then
              	Return oMethodResult
            Else
            	oMethodResult.Result = IMethodResult.MethodResultStatus.Successful
              	Return oMethodResult
            End If
        End Function


       Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
           Return DeleteRecordsByIds(New PaymentRun(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
       End Function

        ''' <summary>
        ''' Deletes through the filter path using only what a new FilterArguments holds, with
        ''' broadcasting and ignoreWarnings both False.
        ''' </summary>
        Public Overrides Function DeleteAllRecords() As IMethodResult
            Dim filterArgs As New FilterArguments()
               Return DeleteRecordsByFilterArguments(filterArgs, False, False)
       End Function


	''' <summary>
	''' Nothing is deleted here. DeleteRecord reaches this only after DeleteRecordOK found no
	''' dependent records in the six tables it counts.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		Catch ex As System.Exception
			Return New MethodResult("Error deleting child records for Payment Run", ex)
		End Try
	End Function

	'Add custom logic to this function to determine the delete behavior
	'If EnforceDelete is set to False.  Currently no rule has been specified.
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments()
		' When EnforceDelete is set, ClearFilterParameters runs on the new arguments before the
		' caller adds its field filter. Otherwise the constructor's default DeletedDate parameter
		' stays in place.
		If EnforceDelete = True Then
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function

		
	''' <summary>
	''' Deletes every record whose StartDate equals the value with the default '=' operator, time of
	''' day included, through the base DeleteRecordsByFilterArguments.
	''' </summary>
	Public Function DeleteRecordsByStartDate(ByVal value As DateTime, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		 Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		 filterArgs.StartDate = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
		
	Public Function DeleteRecordsByEndDate(ByVal value As DateTime, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		 Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		 filterArgs.EndDate = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
		
		
	Public Function DeleteRecordsByPaymentRunStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		 Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		 filterArgs.PaymentRunStatusId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
		
		

	''' <summary>
	''' Reactivation works on a separate PaymentRun loaded on the same transaction, so this object's
	''' own row is left as it was and must be reopened to show the change.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If FieldNames.DeletedDate.Length = 0 Then
			Return
		End If
           Dim oPaymentRun As New PaymentRun(mSysArgs, mDbTransaction)
           Dim osMethodResult As IMethodResult = oPaymentRun.OpenRecord(value)
           If osMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
               Throw New ApplicationException(osMethodResult.ErrorMessage)
           End If
           'Get any deleted date
           Dim originalDeletedDate As DateTime = oPaymentRun.DeletedDate.AddMinutes(-1)
           ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter.
           oPaymentRun.DeletedDate = Constants.EmptyDateValue
           ' If this save fails, the exception is thrown before any child is reactivated.
           osMethodResult = oPaymentRun.SaveRecord()
           If osMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
               Throw New ApplicationException(osMethodResult.ErrorMessage)
           End If
           ReActivateChildRecords(value, originalDeletedDate)
	End Sub

       ''' <summary>
       ''' Reactivates the same six child tables that DeleteRecordOK counts, calling each child's
       ''' own ReActivateRecord. The order is batches, grower payments, packrun group product rates,
       ''' payment pools, closing balances, then internal sales. An exception from one child stops
       ''' the rest.
       ''' </summary>
       Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
           Dim oChildObjectBatch As New Batch(mSysArgs, mDbTransaction)
           Dim oChildCollectionBatch As List(Of Batch)
           oChildCollectionBatch = oChildObjectBatch.ListAsBatchsByPaymentRunId(CType(value, Integer), originalDeletedDate)
           For Each oObj As Batch In oChildCollectionBatch
               oObj.ReActivateRecord(oObj.ID)
           Next
           Dim oChildObjectGrowerPayment As New GrowerPayment(mSysArgs, mDbTransaction)
           Dim oChildCollectionGrowerPayment As List(Of GrowerPayment)
           oChildCollectionGrowerPayment = oChildObjectGrowerPayment.ListAsGrowerPaymentsByPaymentRunId(CType(value, Integer), originalDeletedDate)
           For Each oObj As GrowerPayment In oChildCollectionGrowerPayment
               oObj.ReActivateRecord(oObj.ID)
           Next
           Dim oChildObjectPackrunGroupProductRate As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
           Dim oChildCollectionPackrunGroupProductRate As List(Of PackrunGroupProductRate)
           oChildCollectionPackrunGroupProductRate = oChildObjectPackrunGroupProductRate.ListAsPackrunGroupProductRatesByPaymentRunId(CType(value, Integer), originalDeletedDate)
           For Each oObj As PackrunGroupProductRate In oChildCollectionPackrunGroupProductRate
               oObj.ReActivateRecord(oObj.ID)
           Next
           Dim oChildObjectPaymentPool As New PaymentPool(mSysArgs, mDbTransaction)
           Dim oChildCollectionPaymentPool As List(Of PaymentPool)
           oChildCollectionPaymentPool = oChildObjectPaymentPool.ListAsPaymentPoolsByPaymentRunId(CType(value, Integer), originalDeletedDate)
           For Each oObj As PaymentPool In oChildCollectionPaymentPool
               oObj.ReActivateRecord(oObj.ID)
           Next
           Dim oChildObjectPaymentRunClosingBalance As New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
           Dim oChildCollectionPaymentRunClosingBalance As List(Of PaymentRunClosingBalance)
           oChildCollectionPaymentRunClosingBalance = oChildObjectPaymentRunClosingBalance.ListAsPaymentRunClosingBalancesByPaymentRunId(CType(value, Integer), originalDeletedDate)
           For Each oObj As PaymentRunClosingBalance In oChildCollectionPaymentRunClosingBalance
               oObj.ReActivateRecord(oObj.ID)
           Next
           Dim oChildObjectPaymentRunInternalSales As New PaymentRunInternalSales(mSysArgs, mDbTransaction)
           Dim oChildCollectionPaymentRunInternalSales As List(Of PaymentRunInternalSales)
           oChildCollectionPaymentRunInternalSales = oChildObjectPaymentRunInternalSales.ListAsPaymentRunInternalSalessByPaymentRunId(CType(value, Integer), originalDeletedDate)
           For Each oObj As PaymentRunInternalSales In oChildCollectionPaymentRunInternalSales
               oObj.ReActivateRecord(oObj.ID)
           Next
       End Sub

#End Region ' SaveRecord Methods

#Region "ListAs Methods"

#Region "ListAsIQueriable Methods"

	'ListAsPaymentRuns Returns IQueryable object.
	Public Function PaymentRuns() As IQueryable(Of PaymentRun)
		' Passes a new FilterArguments, so the constructor's default DeletedDate parameter
		' applies.
		Return PaymentRuns(New FilterArguments())
	End Function

	''' <summary>
	''' Loads every matching row and wraps each in its own PaymentRun on this transaction. The array
	''' is returned through AsQueryable, so further LINQ operators run in memory over objects
	''' already loaded, not in SQL.
	''' </summary>
	Private Function PaymentRuns(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentRun)
		Dim oObjectList As New List(Of PaymentRun)
		Dim sSQLSelect As String = "SELECT  PaymentRunID, PaymentRunNumber, Comment, StartDate, EndDate, PaymentRunStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, BctiCoverLetterPath FROM " & TABLE_NAME
		Dim sSQLOrderBy As String = String.Empty
		Dim datTable As System.Data.DataTable
		Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLOrderBy)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
		End Using
		Dim myNewBusinessObject As PaymentRun
		Dim row As DataRow
		For Each row In datTable.Rows
			myNewBusinessObject = New PaymentRun(mSysArgs, mDbTransaction)
			myNewBusinessObject.OpenRecordByDataRow(row)
			oObjectList.Add(myNewBusinessObject)
		Next
		Return oObjectList.ToArray().AsQueryable()
	End Function

#End Region


       Public Overrides Function ListAsDataTable() As DataTable
           Return ListAsDataTable(New FilterArguments())
       End Function
#Region "ListAsDataTable Methods"
       ''' <summary>
       ''' Return Data Table of List of Items for a field.
       ''' </summary>
       Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
           Dim sListSQL As String
           Dim sListSQLOrderBy As String
           Dim sListSQLGroupBy As String
           Dim sListSQLWhere As String
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
               Case Else
                   'Do Nothing
           End Select
           ' Only an empty OptionalStringArgument is supported; any other value throws, so callers
           ' must leave it unset.
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   sListSQL = LIST_SQL
                   sListSQLOrderBy = LIST_SQL_ORDER_BY
                   sListSQLGroupBy = ""
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           ' The WHERE is built from the filter's parameters and handed to CreateCommand
           ' separately from the select, group and order text.
           sListSQLWhere = CreateWhereFromArrayList(filterArgs)
           'Execute the SQL Statement on the database
           Using oDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sListSQL, sListSQLWhere, sListSQLOrderBy, sListSQLGroupBy)
               Return ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
           End Using
       End Function
#End Region 'ListAsDataTable Methods

#Region "FetchListForComboControl Methods"

       ''' <summary>
       ''' Returns the Combo Data List for a Combo Control
       ''' </summary>
       Public Overrides Function FetchListForComboControl() As DataTable
           Return FetchListForComboControl(New FilterArguments())
       End Function
     ''' <summary>
     ''' Checks that the row's number, mapped through GetMappedFieldNames, is not already present in
     ''' the given table.
     ''' </summary>
     Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
           Dim mappedFieldNames() As String = {DISPLAY_FIELDNAME}
           mappedFieldNames = MyBase.GetMappedFieldNames(mappedFieldNames)
           Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
       End Function

#End Region 'FetchListForComboControl Methods

#Region "FetchList Methods"

       ''' <summary>
       ''' Returns the List Data for the Base Control
       ''' </summary>
       Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
           ' An empty ORDER BY text leaves the ordering to the base FetchList.
           Dim orderBySql As String = String.Empty
           Return FetchList(filterArgs, orderBySql)
       End Function

       ''' <summary>
       ''' Win32 and web clients fetch through DalvaVanProvider. Other clients have no fetch names
       ''' here, and every name throws.
       ''' </summary>
       Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
               Case Else
                   Select Case fetchName
                       Case Else
                           Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                   End Select
           End Select
       End Function
       ''' <summary>
       ''' Win32 and web clients run the operation through DalvaVanProvider. Other clients have no
       ''' operations here, so the result is False with errmsg set.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
               Case Else
                   Select Case methodName
                       Case Else
                           errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                           Return False
                   End Select
           End Select
       End Function

       ''' <summary>
       ''' This follows the same split as the string overload: provider clients delegate, and for
       ''' other clients every name fails with errMsg set.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Win32Client, ISystemArguments.ClientTypeIndex.WebClient
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
               Case Else
                   Select Case fetchName
                       Case Else
                           errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                           Return False
                   End Select
           End Select
       End Function

#End Region 'FetchList Methods

#Region "ListAs Methods - ListAsPaymentRuns"

       ''' <summary>
       ''' 	Returns a List of type PaymentRun.
       ''' </summary>
       Public Function ListAsPaymentRuns() As List(Of PaymentRun)
           ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate parameter
           ' is built. PaymentRuns(), by contrast, passes a new instance.
           Return ListAsPaymentRuns(Nothing)
       End Function

	''' <summary>
	''' Runs the same load loop as PaymentRuns(filter) but returns the List itself. Each element is
	''' a separate PaymentRun opened from its row.
	''' </summary>
	Private Function ListAsPaymentRuns(ByVal filterArgs As IFilterArguments) As List(Of PaymentRun)
		Dim oObjectList As New List(Of PaymentRun)
		Dim sSQLSelect As String = "SELECT  PaymentRunID, PaymentRunNumber, Comment, StartDate, EndDate, PaymentRunStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, BctiCoverLetterPath FROM " & TABLE_NAME
		Dim sSQLOrderBy As String = String.Empty
		Dim datTable As System.Data.DataTable
		Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLOrderBy)
		datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
	End Using
	Dim myNewBusinessObject As PaymentRun
	Dim row As DataRow
	For	Each row In datTable.Rows
		myNewBusinessObject = New PaymentRun(mSysArgs, mDbTransaction)
		myNewBusinessObject.OpenRecordByDataRow(row)
		oObjectList.Add(myNewBusinessObject)
		Next 
		Return oObjectList
	End Function

       ''' <summary>
       ''' The base FetchListWithProperties result is cast to DataTable, so it must be one, and each
       ''' row is opened into its own PaymentRun on this transaction.
       ''' </summary>
       Public Function ListAsPaymentRunsWithProperties(filterArgs as IFilterArguments, propertyList As IEnumerable(Of String)) as List(Of PaymentRun)
           Dim oObjectList As New List(Of PaymentRun)
           Dim datTable As System.Data.DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
           Dim myNewBusinessObject As PaymentRun
           For Each row As DataRow in datTable.Rows
               myNewBusinessObject = New PaymentRun(mSysArgs, mDbTransaction)
               myNewBusinessObject.OpenRecordByDataRow(row)
               oObjectList.Add(myNewBusinessObject)
           Next
           Return oObjectList
       End Function
       
#End Region 'ListAs Methods - ListAsPaymentRuns

#Region "ListAs Methods by Field"


	''' <summary>
	''' The ByX list, table and count methods each pair a match on one field with DeletedDate &gt;=
	''' deletedDate. Example: passing Now keeps runs whose DeletedDate is at or after the current
	''' moment.
	''' </summary>
	Public Function ListAsDataTableByStartDate(ByVal value As DateTime, ByVal deletedDate as DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.StartDate = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPaymentRunsByStartDate(ByVal value As DateTime, ByVal deletedDate as DateTime) As List(Of PaymentRun)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.StartDate = value
		Return ListAsPaymentRuns(filterArgs)
	End Function



	Public Function ListAsDataTableByEndDate(ByVal value As DateTime, ByVal deletedDate as DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EndDate = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPaymentRunsByEndDate(ByVal value As DateTime, ByVal deletedDate as DateTime) As List(Of PaymentRun)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.EndDate = value
		Return ListAsPaymentRuns(filterArgs)
	End Function



	''' <summary>
	''' Returns the in-memory IQueryable form of the status lookup, built through
	''' PaymentRuns(filter).
	''' </summary>
	Public Function PaymentRunsByPaymentRunStatusId(ByVal value As Integer, ByVal deletedDate as DateTime) As IQueryable(Of PaymentRun)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentRunStatusId = value
		Return PaymentRuns(filterArgs)
	End Function
	Public Function ListAsDataTableByPaymentRunStatusId(ByVal value As Integer, ByVal deletedDate as DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentRunStatusId = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPaymentRunsByPaymentRunStatusId(ByVal value As Integer, ByVal deletedDate as DateTime) As List(Of PaymentRun)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentRunStatusId = value
		Return ListAsPaymentRuns(filterArgs)
	End Function
	''' <summary>
	''' Combo rows for one status go through FetchListForComboControl, so they keep its column set
	''' and StartDate DESC order.
	''' </summary>
	Public Function FetchListForComboControlByPaymentRunStatusId(ByVal value As Integer, ByVal deletedDate as DateTime) As DataTable
		Dim filterArgs As new FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentRunStatusId = value
		Return FetchListForComboControl(filterArgs)
	End Function



	''' <summary>
	''' The DeletedDate-only variants use the value as the &gt;= cutoff, with no other field filter.
	''' </summary>
	Public Function PaymentRunsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentRun)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return PaymentRuns(filterArgs)
	End Function
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPaymentRunsByDeletedDate(ByVal value As DateTime) As List(Of PaymentRun)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsPaymentRuns(filterArgs)
	End Function
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArgs As new FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function


#End Region 'ListAs Methods by Field


#End Region 'ListAs Methods


#Region "RecordCount Methods"


	''' <summary>
	''' The RecordCount variants apply the same filters as the matching ListAs...By methods and
	''' return only the count.
	''' </summary>
	Public Function RecordCountByStartDate(ByVal value As DateTime, ByVal deletedDate as DateTime) As Integer
		 Dim filterArgs As New FilterArguments()
		 filterArgs.DeletedDate(">=") = deletedDate
		 filterArgs.StartDate = value
		 Return RecordCount(filterArgs)
	 End Function
	
	
	Public Function RecordCountByEndDate(ByVal value As DateTime, ByVal deletedDate as DateTime) As Integer
		 Dim filterArgs As New FilterArguments()
		 filterArgs.DeletedDate(">=") = deletedDate
		 filterArgs.EndDate = value
		 Return RecordCount(filterArgs)
	 End Function
	
	
	Public Function RecordCountByPaymentRunStatusId(ByVal value As Integer, ByVal deletedDate as DateTime) As Integer
		 Dim filterArgs As New FilterArguments()
		 filterArgs.DeletedDate(">=") = deletedDate
		 filterArgs.PaymentRunStatusId = value
		 Return RecordCount(filterArgs)
	 End Function
	
	
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		 Dim filterArgs As New FilterArguments()
		 filterArgs.DeletedDate(">=") = value
		 Return RecordCount(filterArgs)
	 End Function
	

#End Region 'RecordCount Methods

#Region "Constructors"
	''' <summary>
	'''   Public Constructor
	''' </summary>
	Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	'''    Public Constructor to pass system arguments.
	''' </summary>
	Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	''' <summary>
	'''    Public Constructor to pass a DBTransaction object.
	''' </summary>
	''' <param name="transaction">
	''' Database Transaction to be performed against the database table.
	''' </param>
	Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub
	'''<summary>
	'''   Public Constructor to pass System Arguments and DBTransaction.
	'''</summary>
       '''<param name="sysArgs">
       '''    System Arguments.
       '''</param>
	'''<param name="transaction">Database Transaction to be performed against the database table.</param>
	Sub New (ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub


#End Region 'Constructors

#Region "NewCommon Method"

   '''<summary>
   '''   NewCommon method.
   '''</summary>
   '''<param name="sysArgs">
   '''     System Arguments.
   '''</param>
   '''<param name="transaction">
   '''     Database Transaction to be used.
   '''</param>
   Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
       ' After base setup, sets the class name used in messages and flags the type as having a
       ' DeletedDate column.
       MyBase.NewCommon(sysArgs, transaction)
           ClassNameAsWords = ClassNameToText		
		UsesDeletedDate = True

   End Sub

#End Region

#Region "GetOpenRecordSelect function"

   ''''<summary>
   ''''   Return the Select String to open the record
   ''''</summary>
   Public Overrides Function GetOpenRecordSelect() As String
       ' The column order here matches FieldNames.ToArray and FieldNames.OpenRecordSelect. These
       ' three are separate copies and must be edited together.
       Return "SELECT  PaymentRunID, PaymentRunNumber, Comment, StartDate, EndDate, PaymentRunStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, BctiCoverLetterPath FROM " & TABLE_NAME
   End Function

#End Region

#Region "RecordData Property"

   '''<summary>
   '''    Set or Get the record data. Used to open the record from the supplied data or returns the row as a dictionary.
   '''</summary>
   Public Overrides Property RecordData() As Dictionary(Of Object, Object)
       Get
           Return Data.DataRowToRecordData(mDataRow)
       End Get
       Set(ByVal Value As Dictionary(Of Object, Object))
           ' A record filled only from a dictionary first gets a fresh DataRow, so the values have
           ' somewhere to land.
           If mDataRow Is Nothing Then
               NewData()
           End If
           Data.RecordDataToDataRow(Value, mDataRow)
           OldId = ID
           ' A record counts as new when the dictionary's key is 0. OldId takes the same key
           ' first, so a later update targets that row.
           mbIsNew = (CType(mDataRow(FieldNames.Id), Integer) = 0)
           ' RecordIsDeleted is derived from the loaded DeletedDate rather than kept from this
           ' object's earlier state.
           RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

       End Set
   End Property

#End Region

#Region "mDataTableInit"

   '''<summary>
   '''    Initialize the DataTable.
   ''' </summary>
   '''
   Protected Overrides Sub mDataTableInit()
       ' Defines the in-memory row shape, with defaults AddNew relies on. ID 0 marks a new record,
       ' status -1 means no status, and DeletedDate EmptyDateValue means not deleted.
       ' CreatedDateTime has no default, so it stays DBNull until set.
       mDataTable = New DataTable
       With mDataTable
           Dim col As New DataColumn(FieldNames.PaymentRunId, GetType(Integer))
           col.DefaultValue = 0
           .Columns.Add(col)
           col = New DataColumn(FieldNames.PaymentRunNumber, GetType(String))
           col.DefaultValue = ""
           .Columns.Add(col)
           col = New DataColumn(FieldNames.Comment, GetType(String))
           col.DefaultValue = ""
           .Columns.Add(col)
           col = New DataColumn(FieldNames.StartDate, GetType(DateTime))
           col.DefaultValue = Date.Today()
           .Columns.Add(col)
           col = New DataColumn(FieldNames.EndDate, GetType(DateTime))
           col.DefaultValue = New DateTime(2099, 12, 31)
           .Columns.Add(col)
           col = New DataColumn(FieldNames.PaymentRunStatusId, GetType(Integer))
           col.DefaultValue = -1
           .Columns.Add(col)
           col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
           col.DefaultValue = Constants.EmptyDateValue
           .Columns.Add(col)
           col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
           .Columns.Add(col)
           col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
           col.DefaultValue = Nothing
           .Columns.Add(col)
           col = New DataColumn(FieldNames.BctiCoverLetterPath, GetType(String))
           col.DefaultValue = ""
           .Columns.Add(col)
       End With
   End Sub

#End Region

#Region "Child Object Methods"
       Public ReadOnly Property PaymentPools() As List(Of PaymentPool)
           Get
               'Process Child Data
               Dim oChildObject As New PaymentPool(mSysArgs, mDbTransaction)
               ' Uses Now rather than CreatedDateTime as the deleted-date argument, unlike the
               ' other child properties, and like them it queries on every read.
               Return oChildObject.ListAsPaymentPoolsByPaymentRunId(CType(ID, Integer), Now)
           End Get
       End Property

       ''' <summary>
       ''' Builds the grid list. A Nothing filter is replaced by a new FilterArguments, and the
       ''' optional columns depend on registry settings read on each call. The base FetchList then
       ''' runs the select with the built WHERE and the caller's ORDER BY.
       ''' </summary>
       Public Overrides Function FetchList(filterArgs as IFilterArguments, orderBySql as string) As Object
           dim sFieldNames As String
           Dim sListFromSQL As String
           if filterArgs Is Nothing then
               filterArgs = new FilterArguments()
           End If
        ' Unless the caller already filters on PaymentRunID, a PaymentRunID <> -1 parameter is
        ' added so the row with ID -1 is hidden. The parameter is added to the caller's own
        ' FilterArguments object, which keeps it afterwards.
        if Not filterArgs.FilterParameters.Any(function(fp) fp.ParameterName = "PaymentRunID") then filterArgs.FilterParameters.Add(new FilterParameter(TABLE_NAME,"PaymentRunID", system.Data.DbType.Int32,-1,"<>"))
           Dim sGstBctiColumn As String = ""
           ' The Bcti Cover Letter Path column appears only when EnableBCTICoverPage is True.
           If Registry.AppReg(mSysArgs, Nothing).EnableBCTICoverPage = True then
               sGstBctiColumn = ", [dbo].[PaymentRun].BctiCoverLetterPath AS [Bcti Cover Letter Path]"
           End If
           'a text property can be optionally added to the base control.
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   ' The INNER JOIN drops any run whose PaymentRunStatusID has no PaymentRunStatus
                   ' row. The status description column is included only when UsePaymentAccounts
                   ' is False, while the status id column is always present.
                   sFieldNames = "SELECT [dbo].[PaymentRun].PaymentRunID AS [ID], " & _
                   "[dbo].[PaymentRun].PaymentRunNumber AS [Number], " & _
                   "[dbo].[PaymentRun].Comment AS [Comment], " & _
                   "[dbo].[PaymentRun].StartDate AS [Start Date], " & _
                   "[dbo].[PaymentRun].EndDate AS [End Date], " & _
                   "[dbo].[PaymentRunStatus].PaymentRunStatusID" & If(Not Registry.AppReg(mSysArgs).UsePaymentAccounts, ", [dbo].[PaymentRunStatus].PaymentRunStatusDescription AS [Status]", String.Empty) & _
                   ", [dbo].[PaymentRun].DeletedDate AS [Deleted Date], " & _
                   "[dbo].[PaymentRun].ConcurTimeStamp AS [Concur Time Stamp]" & sGstBctiColumn & " " & _
                   "FROM [dbo].[PaymentRun] " & _
                   " INNER JOIN dbo.[PaymentRunStatus]" & _
                   " ON [dbo].[PaymentRun].[PaymentRunStatusID] = dbo.[PaymentRunStatus].[PaymentRunStatusID]"
                   sListFromSQL = ""
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           Dim sListSQLWhere As String = CreateWhereFromArrayList(filterArgs)
           Return MyBase.FetchList(filterArgs,sFieldNames, sListSQLWhere, orderBySql,sListFromSQL)
       End Function
       ''' <summary>
       ''' Works like FetchListForComboControlByDeletedDate but also excludes the row with ID -1.
       ''' </summary>
       Public Function FetchListForComboControlByDeletedDateExcludeNa(ByVal value As DateTime) As DataTable
           Dim filterArgs As new FilterArguments()
           filterArgs.DeletedDate(">=") = value
           filterArgs.Id("<>") = -1
           Return FetchListForComboControl(filterArgs)
       End Function

       ''' <summary>
       ''' Combo data holds the ID, the number cast to varchar and the two dates, newest StartDate
       ''' first. Only an empty OptionalStringArgument is accepted.
       ''' </summary>
       Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
           Dim sDataSql As String
           Dim sBaseDataWhere As String
     		Dim sBaseDataOrderBy As String
     		Dim sBaseDataFrom As String
           'a text property can be optionally added to the base control.
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   sBaseDataFrom = ""
                   sBaseDataOrderBy = ""
                   sDataSql = "SELECT  dbo.[PaymentRun].PaymentRunID AS [ID], Cast(dbo.[PaymentRun].PaymentRunNumber as varchar) AS [Number], " & _
                       "dbo.[PaymentRun].StartDate AS [Start Date], " & _
                       "dbo.[PaymentRun].EndDate  AS [End Date] FROM dbo.[PaymentRun]"
                   sBaseDataOrderBy = " ORDER BY dbo.[PaymentRun].StartDate DESC"
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           Dim sBaseDataWhereFromValueList As String = CreateWhereFromArrayList(filterArgs)
           Return MyBase.FetchListForComboControl(filterArgs, sDataSql, sBaseDataWhereFromValueList, sBaseDataOrderBy, sBaseDataFrom)
       End Function

#End Region 'Child Object Methods

#Region "Business Logic Methods"

   ''' <summary>
   ''' Works on this run's PaymentRunInternalSales rows in three steps. Every balance is set to
   ''' zero, then each product's Units from the view are written into its row, creating missing
   ''' rows. Rows whose balance is still zero are then deleted. Example: rows for products A and B,
   ''' with view units A=5, leave A at 5 and delete B. Any exception sets errmsg and returns False.
   ''' </summary>
   Public Function UpdateInternalSalesForPaymentRun( ByVal nPaymentRunID as Integer, ByRef errmsg as String) As Boolean
       'any internal sales records where there's no work done must be set to zero
       Try
           ' Object events are cached from here on and committed in Finally, whether or not the
           ' work succeeded.
           mSysArgs.ObjectEvents.CacheStart()
           Dim sSql as String  = "Update PaymentRunInternalSales Set InternalSalesBalance = 0 "
           Dim Params as New System.Collections.Generic.List(Of IFilterParameter)
           Params.Add(new FilterParameter("PaymentRunID", System.Data.Dbtype.Int32, nPaymentRunID))
           Dim sSqlWhere as String = CreateWhereFromArrayList(Params)
           Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Params, sSql, sSqlWhere, "")
               ExecuteNonQuery(mSysArgs,mDbTransaction,oDbCommand)
           End Using
           Dim bi as PaymentRunInternalSales = new PaymentRunInternalSales(mSysArgs)  
           Dim oMeth as IMethodResult
           for Each row as DataRow in GetInternalSalesForPeriod(nPaymentRunID).Rows()
                   With bi
                       ' One PaymentRunInternalSales instance is reused for every product, either
                       ' opened for this run and product or reset by AddNew.
                       If .OpenRecordByPaymentRunIdProductId(nPaymentRunID, CType(row("ProductID"), Integer)).Result <> IMethodResult.MethodResultStatus.Successful then
                           .AddNew()
                       End If

                       .PaymentRunId = nPaymentRunID
                       .ProductId = CType(row("ProductID"), Integer)
                       ' CType to Integer rounds fractional Units to the nearest whole number, and
                       ' halves go to the even number.
                       .InternalSalesBalance = CType(row("Units"), Integer)

                       ' A failed save throws; the Catch turns it into False with the message, and
                       ' rows already written in earlier steps stay as written.
                       oMeth = .SaveRecord()
                       if oMeth.Result <> IMethodResult.MethodResultStatus.Successful then Throw New System.Exception(oMeth.ErrorMessage)
				End With
           Next
           sSql = "DELETE FROM PaymentRunInternalSales "
           ' The AND is appended to the WHERE already built from the PaymentRunID parameter, so
           ' only this run's zero-balance rows are removed.
           sSqlWhere = sSqlWhere & " AND InternalSalesBalance = 0"
           Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Params, sSql, sSqlWhere, "")
               ExecuteNonQuery(mSysArgs,mDbTransaction,oDbCommand)
           End Using
           Return True
       Catch ex as System.Exception
           errmsg = ex.Message
           Return false
       Finally
           mSysArgs.ObjectEvents.CacheObjectTypeCommit()

       End Try
   End Function
   ''' <summary>
   ''' Returns one row per product from vw_InternalSalesByProductForPaymentRun for the given run,
   ''' carrying the Units and ProductId that UpdateInternalSalesForPaymentRun reads.
   ''' </summary>
   Public Function GetInternalSalesForPeriod(ByVal nPaymentRunID as Integer) as DataTable

       Dim sSql as String = "SELECT PaymentRunID, ProductGroupCode, Units, ProductId FROM vw_InternalSalesByProductForPaymentRun"
       Dim Params as New System.Collections.Generic.List(Of IFilterParameter)
       Params.Add(new FilterParameter("PaymentRunID", System.Data.Dbtype.Int32, nPaymentRunID))
       Dim sSqlWhere as String = CreateWhereFromArrayList(Params)
       Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Params, sSql, sSqlWhere, "")
           Return ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
       End Using
   End Function

   ''' <summary>
   ''' Takes the lowest PaymentRunID among rows with the DeletedDate literal whose StartDate equals
   ''' the earliest StartDate of any Future-status row, then opens it. If ExecuteScalar falls back
   ''' to 0 because no id came back, OpenRecord refuses it and its message goes into szErrorMessage.
   ''' </summary>
   public Function OpenNextFuturePaymentRun(optional ByRef szErrorMessage As String = "") As Boolean
       Dim sSql as String = String.Format("select MIN(PaymentRunID) as PaymentRunID from PaymentRun where DeletedDate = '2099-12-31 00:00:00.000' and startdate = (select MIN(startdate) from PaymentRun where PaymentRunStatusID =  {0})", CInt(DorleZaConstants.PaymentRunStatusIndex.Future))
       Dim nID as Integer = ExecuteScalar(Of Integer) (mSysArgs,mDbtransaction, sSql, 0)
       Dim oMethodResult as IMethodResult = OpenRecord(nID)
       if oMethodResult.Result <> IMethodResult.MethodResultStatus.Successful then
           szErrorMessage =  oMethodResult.ErrorMessage
           Return false
       Else
           Return True
       End If
   End Function
   
       ''' <summary>
       ''' Opens the Current-status run with the highest PaymentRunID among rows with the
       ''' DeletedDate literal, and returns False with szErrorMessage set when none opens.
       ''' </summary>
       public Function OpenCurrentPaymentRun(optional ByRef szErrorMessage As String = "") As Boolean
           Dim sSql as String = String.Format("select MAX(PaymentRunID) as PaymentRunID from PaymentRun where DeletedDate = '2099-12-31 00:00:00.000' and PaymentRunStatusID =  {0}", CInt(DorleZaConstants.PaymentRunStatusIndex.Current))
           Dim nID as Integer = ExecuteScalar(Of Integer) (mSysArgs,mDbtransaction, sSql, 0)
           Dim oMethodResult as IMethodResult = OpenRecord(nID)
           if oMethodResult.Result <> IMethodResult.MethodResultStatus.Successful then
               szErrorMessage =  oMethodResult.ErrorMessage
               Return false
           Else
               Return True
           End If
       End Function

   ''' <summary>
   ''' Returns the most recent Sunday strictly before today, at midnight, since Today has no time
   ''' part. Example: on a Wednesday it steps back 3 days, and on a Sunday it steps back a full
   ''' week.
   ''' </summary>
   Private Function LastSunday() As DateTime

       'Obtain the value of the previous date, of the weekday name
       '2/27/2013 Modify to return last Sunday For a Monday
       Dim nDays As Double = 0
       Select Case Today.DayOfWeek
           Case DayOfWeek.Monday
               nDays = -1
           Case DayOfWeek.Tuesday
               nDays = -2
           Case DayOfWeek.Wednesday
               nDays = -3
           Case DayOfWeek.Thursday
               nDays = -4
           Case DayOfWeek.Friday
               nDays = -5
           Case DayOfWeek.Saturday
               nDays = -6
           Case DayOfWeek.Sunday
               nDays = -7
       End Select
       Return DateAdd(DateInterval.Day, nDays, Today())
   End Function
   ''' <summary>
   ''' Totals in-store packs that are not on contract, grouped by product and its descriptive
   ''' columns. Weight and FruitPerPack are summed, and Packs counts distinct pack numbers. The
   ''' status id is formatted straight into the SQL text.
   ''' </summary>
   Public Function InstoreProducts() As DataTable
       Dim oParams As List(Of IFilterParameter) = New List(Of IFilterParameter) From {New FilterParameter("PackStatusID", DbType.Int32, DorleZaConstants.PackStatusIndex.InStore)}
       CreateWhereFromArrayList(oParams)
       Dim sql As String = "SELECT SUM(Weight) AS Weight, SUM(FruitPerPack) AS FruitPerPack, COUNT(DISTINCT PackNumber) AS Packs, ProductID, ProduceCode, ProductDescription, ProductCode, VarietyId, GradeId, ProduceId, ProductSizeId, ProductColourId, BrandID, BrandCode, PackStatusDescription, VarietyCode, GradeCode, HandlingUnitCode, PackTypeCode, ProductSizeCode, ProductColourCode FROM vw_PackListing WHERE (PackStatusID = {0} AND Contract = 0) GROUP BY ProductID, ProduceCode, ProductDescription, ProductCode, VarietyId, GradeId, ProduceId, ProductSizeId, ProductColourId, BrandID, BrandCode, PackStatusDescription, VarietyCode, GradeCode, HandlingUnitCode, PackTypeCode, ProductSizeCode, ProductColourCode"
       sql = String.Format(sql, CInt(DorleZaConstants.PackStatusIndex.InStore))
       Return ExecuteDataTable(mSysArgs, mDbTransaction, sql)

   End Function

   ''' <summary>
   ''' Returns the latest EndDate among rows with the DeletedDate literal, skipping ID -1. When no
   ''' row qualifies, MAX yields NULL and EmptyDateValue is returned instead.
   ''' </summary>
   Private Function LastEndDate() As DateTime

       Dim oFilterArguments As FilterArguments = Nothing
       Dim dbCmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, oFilterArguments, "select MAX(enddate) as enddate from PaymentRun where DeletedDate =  '2099-12-31 00:00:00.000' and PaymentRunID <> -1 ")
       Dim dt As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
       If (dt.Rows(0)("enddate") IsNot DBNull.Value) Then
           Return CType(dt.Rows(0)("enddate"), DateTime)
       Else
           Return Constants.EmptyDateValue
       End If

   End Function
   ''' <summary>
   ''' The start is the day after dLastEndDate at midnight, and the end is six days later at
   ''' 23:59:59, so a run spans seven calendar days. With no prior run the base is LastSunday, so
   ''' the first proposed run starts on the latest Monday on or before today.
   ''' </summary>
   Private Sub DefaultDates(ByRef dStart As DateTime, ByRef dEnd As DateTime)
       Dim dLastEndDate As DateTime = LastEndDate()
       If dLastEndDate = Constants.EmptyDateValue Then
           'Get Last Sunday
           dLastEndDate = LastSunday()
       End If
       'Add 1 day to set the day after the last End Date as Start Date, without time of day.
       Dim dTemp As DateTime = DateAdd(DateInterval.Day, 1, dLastEndDate)
       dStart = New DateTime(dTemp.Year, dTemp.Month, dTemp.Day, 0, 0, 0)
       'Set End date to be the next 6 day
       dTemp = DateAdd(DateInterval.Day, 6, dStart)
       dEnd = New DateTime(dTemp.Year, dTemp.Month, dTemp.Day, 23, 59, 59)

   End Sub
   ''' <summary>
   ''' Finds a run whose StartDate is at or before dDate and whose EndDate is after it. Example: a
   ''' run from Monday 00:00 to Sunday 23:59:59 matches a Wednesday at noon. With several matches
   ''' the first row returned wins, and 0 is passed as the fallback. Errors are shown through
   ''' ShowErr and return 0.
   ''' </summary>
   Public Function GetPaymentRunForDate(ByVal dDate As DateTime) As Integer
       Dim sSql As String = "Select PaymentRunID From PaymentRun "
       Dim Params As New List(Of IFilterParameter)
       Params.Add(New FilterParameter("PaymentRun", "StartDate", DbType.DateTime, dDate, "<=", "StartDate"))
       Params.Add(New FilterParameter("PaymentRun", "EndDate", DbType.DateTime, dDate, ">", "EndDate"))
       Dim sSqlWhere As String = CreateWhereFromArrayList(Params)
       Try
           Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Params, sSql, sSqlWhere, "")
               return ExecuteScalar(Of Integer)(mSysArgs,mDbTransaction,oDbCommand, 0)
           End Using
       Catch ex As System.Exception
           mSysArgs.ShowErr(Me, ex)
           Return 0
       End Try
   End Function

   ''' <summary>
   ''' The numeric value becomes the first column of each warning row and tells the caller which
   ''' check raised it.
   ''' </summary>
   Enum WarningType
       UnpricedOrders = 0
       Exception = 1
       NoOOTFreight = 2
       ProductsWithNoRate = 3
	MultipleDeductionsForOOTFreight = 4
	UninvoicedDespatches = 5
   End Enum
   
   ''' <summary>
   ''' Appends warnings to myWarning for five things: unpriced orders, product groups with no run
   ''' details, products without a packrun rate, several OOT calculation deduction types, and
   ''' uninvoiced despatches. True means the table has no rows, and rows it held before the call
   ''' count too. The first three checks turn their own errors into Exception warnings, while the
   ''' last two let exceptions propagate.
   ''' </summary>
   Public Function CheckPaymentRunForIssues(ByRef myWarning as dsDorleZa.dtPaymentRunWarningDataTable) as Boolean
       Dim objPaymentRunProductGroups As New PaymentRunProductGroupDetails(mSysArgs)
       Try
           For Each row As DataRow In GetUnPricedOrdersCountForPayRun(CInt(ID)).Rows
               myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.UnpricedOrders), CType(row("OrderNumber"), Long), String.Format("Order Number {0} is Unpriced.", CType(row("OrderNumber"), String)))
           Next
       Catch ex As Exception
       	myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.Exception), 0, "Problem with checking for Unpriced Orders - " & ex.Message)	
       End Try
       
       ' Product groups are listed with Date.Now as the deleted-date argument. A group gets a
       ' warning when its PaymentRunProductGroupDetails record for this run cannot be opened.
       For Each objProductGroup As ProductGroup in new ProductGroup(mSysArgs).ListAsProductGroupsByDeletedDate(Date.Now)
           Try
               If objPaymentRunProductGroups.OpenRecordByPaymentRunIdProductGroupId(CInt(ID), CInt(objProductGroup.ID)).Result <> IMethodResult.MethodResultStatus.Successful then
                   myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.Exception), 0, String.Format("No details entered for {0} group", objProductGroup.DescriptionField))	
               End If    
           Catch ex As Exception
           	myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.Exception), 0, "Problem with Payment Run Details - " & ex.Message)	
           End Try
           
       Next
       
       'The UI checks this too, but it helps diagnostics when this runs outside the UI
       Dim objPackRunProductRate As New PackrunProductRate(mSysArgs)
       Dim nLastProductGroupID As Integer = 0
       ' Rows come ordered by ProductGroupID from GetListOfProductsForPaymentRun. A missing rate
       ' raises a warning only on a row whose group differs from the last group warned, so each
       ' group gets at most one warning.
       For Each MyRow As DataRow In GetListOfProductsForPaymentRun(CInt(ID)).Rows
           Try
               ' A failed open of the rate for this packrun, run and product counts as a missing
               ' rate.
               If objPackRunProductRate.OpenRecordByPackrunIdPaymentRunIdProductId(CInt(MyRow("PackrunID")), CInt(ID), CInt(MyRow("ProductID"))).Result <> IMethodResult.MethodResultStatus.Successful then
                   ' nLastProductGroupID moves on only when a group gets its warning.
                   If nLastProductGroupID <> CInt(MyRow("ProductGroupID"))  then
                       Dim sMsg as String = string.Format("Not all products in Group {0} have a rate set. Average Calculation rate will be used", CType(MyRow("ProductGroupDescription"), String))
                       myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.ProductsWithNoRate), CInt(MyRow("ProductGroupID")), sMsg)
                       nLastProductGroupID = CInt(MyRow("ProductGroupID"))
                   End If
               End If    
           Catch ex As Exception
               myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.Exception), 0, "Problem with Product Rates - " & ex.Message)
           End Try
       Next

       ' More than one deduction type with the OOTCalculation charge method raises a single
       ' warning. ProcessPaymentRun applies every such type to each qualifying income line.
       If new DeductionType(mSysArgs).RecordCountByChargeMethodId(CInt(DorleZaConstants.ChargeMethodIndex.OOTCalculation), Now) > 1 Then
           myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.MultipleDeductionsForOOTFreight), 0, "There are multiple deduction types with the OOT Freight Charge Calculation")	
       End If

       ' Each uninvoiced despatch becomes a warning that carries its DespatchID and DespatchRef.
       For Each objUnInvoicedDespatch as DataRow in new Despatch(mSysArgs).GetUnInvoicedDespatches(CInt(ID)).Rows
           myWarning.AdddtPaymentRunWarningRow(CInt(PaymentRun.WarningType.UninvoicedDespatches), CInt(objUnInvoicedDespatch("DespatchID")), String.Format("Despatch '{0}' not Invoiced", CStr(objUnInvoicedDespatch("DespatchRef"))))
       Next
           
       If myWarning.Rows.Count > 0 then
           Return False
       Else
           Return True
       End If
   End Function

   ''' <summary>
   ''' Works in its own connection and transaction. It deletes existing grower payments for the
   ''' selected packruns, then walks the pay-value rows sorted by packrun, making a header per
   ''' packrun, an income line per row, and deductions. It then adds OOT freight deductions and
   ''' saves the run as Processed. Zero for nSupplierID, nModuleID or nPackrunID means no filter on
   ''' that field. Any exception rolls back and returns False with errmsg.
   ''' </summary>
   Public Function ProcessPaymentRun(ByRef errmsg As String, nSupplierID as integer, nModuleID As Integer, nPackrunID as Integer) As Boolean
       'Actual processing
       'Delete Existing Lines
       'Delete Existing Header
       'for each supplier
       '    add new header for supplier
       '    for each product
       '        create new lines
       '    Next
       'Next

       Dim myMethodResult as IMethodResult
       Dim MyDbConnection As DbConnection = Nothing
       Dim MyDbTransaction As DbTransaction = Nothing
       
       Try
           ' The connection comes from mSysArgs.Db and is closed in Finally on every path. The
           ' helpers built below take MyDbTransaction, so their reads and writes join it.
           MyDbConnection = mSysArgs.Db.CreateConnection()
           MyDbConnection.Open()
           MyDbTransaction = MyDbConnection.BeginTransaction
           Dim objPaymentRunProductGroups As New PaymentRunProductGroupDetails(mSysArgs, MyDbTransaction)
          
           Dim objGrowerPayment As New GrowerPayment(mSysArgs, MyDbTransaction)
           Dim objGrowerPaymentIncome As New GrowerPaymentIncomeLine(mSysArgs, MyDbTransaction)
           Dim objSupplierDeductions As New SupplierProductDeductionDefault(mSysArgs, MyDbTransaction)
           ' The GST rate in force now is read once and used as a percentage, divided by 100, for
           ' every deduction line.
           Dim nGSTRate As decimal = GSTRate.GetGSTRate(Now, mSysArgs)
           Dim objGrowerPaymentDeductions As New GrowerPaymentDeductionLine(mSysArgs, MyDbTransaction)
           objGrowerPayment.EnforceDelete = True
           objGrowerPaymentIncome.EnforceDelete = True
           objGrowerPaymentDeductions.EnforceDelete = True
           
           ' Rows are read before any deletes, inside the same transaction, and come back sorted
           ' by PackrunId. The header loop below depends on that ordering.
           Dim myData As DataTable = GetListOfProductsWithPayValueForPaymentRun(CInt(ID), MyDbTransaction, nSupplierID, nModuleID, nPackrunID)
           Dim nLastPackrunID As Integer = 0
           ' A zero filter matches every packrun. For each matching packrun of this run, an
           ' existing grower payment is removed along with its income and deduction lines, without
           ' broadcasting and ignoring warnings.
           For Each objPackrun As Packrun in New Packrun(mSysArgs, mDbTransaction).ListAsPackrunsByPaymentRunId(CInt(ID), Constants.EmptyDateValue)
               If nSupplierID = 0 OrElse nSupplierID = objPackrun.Planting.SupplierModule.SupplierId Then
                   If nModuleID = 0 OrElse nModuleID = objPackrun.Planting.SupplierModuleId  Then
                       If nPackrunID = 0 OrElse nPackrunID = CInt(objPackrun.ID) Then
                           With objGrowerpayment
                               If .OpenRecordByPackrunIdPaymentRunId(CInt(objPackrun.ID), CInt(ID)).Result = IMethodResult.MethodResultStatus.Successful then
                                   objGrowerPaymentIncome.DeleteRecordsByGrowerPaymentId(CInt(.ID), False, True)
                                   objGrowerPaymentDeductions.DeleteRecordsByGrowerPaymentId(CInt(.ID), False, True)
                                   objGrowerPayment.DeleteRecord(CInt(.ID), False, True)
                               End If
                           End With
                       End If
                   End If
               End If
           Next 
           'the data is ordered by grower
           For Each objRow As DataRow In myData.Rows
               Dim objDeductionTypes as List (Of DeductionType)

               ' A new header is made only when PackrunID differs from the previous row's, so all
               ' rows of one packrun share one payment. nLastPackrunID starts at 0, which forces a
               ' header for the first row.
               If nLastPackrunID <> CInt(objRow("PackrunID")) then
                   With objGrowerPayment
                       If .OpenRecordByPackrunIdPaymentRunId(CInt(objRow("PackrunID")), CInt(ID)).Result <> IMethodResult.MethodResultStatus.Successful Then
                           .AddNew()
                           ' Invoice numbers come from the registry counter. Example: with the
                           ' counter at 500, the header gets '500' and the counter is set to 501.
                           .InvoiceNumber = CStr(Registry.AppReg(mSysArgs).NextGrowerPaymentInvoiceNumber)
                           .InvoiceDate = Now
                           Registry.AppReg(mSysArgs).NextGrowerPaymentInvoiceNumber = Registry.AppReg(mSysArgs).NextGrowerPaymentInvoiceNumber + 1
                       Else
                           ' When the found payment is not exported, its lines and header are
                           ' deleted. In both cases a new header with a fresh invoice number is
                           ' then created, so an exported payment stays alongside the new one.
                           If .Exported = False Then
                               objGrowerPaymentIncome.DeleteRecordsByGrowerPaymentId(CInt(.ID), False, True)
                               objGrowerPaymentDeductions.DeleteRecordsByGrowerPaymentId(CInt(.ID), False, True)
                               objGrowerPayment.DeleteRecord(CInt(.ID), False, True)
                           End If
                           
                           .AddNew()
                           .InvoiceNumber = CStr(Registry.AppReg(mSysArgs).NextGrowerPaymentInvoiceNumber)
                           .InvoiceDate = Now
                           Registry.AppReg(mSysArgs).NextGrowerPaymentInvoiceNumber = Registry.AppReg(mSysArgs).NextGrowerPaymentInvoiceNumber + 1
                       End If
                       ' The header is saved with its packrun and this run before any line is
                       ' added, so objGrowerPayment.ID holds the key the following lines point to.
                       .PackrunId = CInt(objRow("PackrunID"))
                       .PaymentRunId = CInt(ID)
                       myMethodResult = .SaveRecord()
                       If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                           Throw New Exception(myMethodResult.ErrorMessage)
                       End If
                   End With
                 End If 
                   
               ' One income line is written per row, copying Quantity, Total, Rate and GST from
               ' the view row.
               With objGrowerPaymentIncome
                   .AddNew()
                   .ProductId = CInt(objRow("ProductID"))
                   .GrowerPaymentId = CInt(objGrowerPayment.ID)
                   .Quantity = CDec(objRow("Quantity"))
                   .Total = CDec(objRow("Total"))
                   .Rate = CDec(objRow("Rate"))
                   .Gst = CDec(objRow("GST"))
                   myMethodResult = .SaveRecord()
                   If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                       Throw New Exception(myMethodResult.ErrorMessage)
                   End If
               End With
               
               'add supplier specific deductions
               objDeductionTypes = new List(of DeductionType)
               ' Deduction defaults are applied in four passes, by the arguments passed: the row's
               ' SupplierID with its ProductID, then -1 with the ProductID, then the SupplierID
               ' with -1, then -1 with -1. Each later pass skips deduction types already added for
               ' this row, and only rates above zero count. Example: a type with a
               ' supplier-specific rate of 2 and a general rate of 3 is charged once, at 2.
               For Each objDeductionDefault As SupplierProductDeductionDefault In objSupplierDeductions.ListAsSupplierProductDeductionDefaultsByProductIdSupplierId(CInt(objRow("SupplierID")), CInt(objRow("ProductID")), Now)
                   If objDeductionDefault.Rate > 0 Then
                       If AddDeductionToPayment(errmsg, CInt(objRow("ProductID")), CDec(objRow("Quantity")), CDec(objRow("Total")), MyDbTransaction, nGSTRate, objDeductionDefault, CInt(objGrowerPayment.ID)) = false Then
                           Throw New Exception(errmsg)
                       End If
                       ' The type is recorded even when AddDeductionToPayment saved no line, as
                       ' with an OOT calculation or a payment-method mismatch, so later passes
                       ' still skip that type.
                       objDeductionTypes.Add(objDeductionDefault.DeductionType)

                   End If
               Next

               For Each objDeductionDefault As SupplierProductDeductionDefault In objSupplierDeductions.ListAsSupplierProductDeductionDefaultsByProductIdSupplierId(-1, CInt(objRow("ProductID")), Now)
                   If objDeductionTypes.AsEnumerable().FirstOrDefault(Function(o) CInt(o.ID) = objDeductionDefault.DeductionTypeId) Is Nothing AndAlso objDeductionDefault.Rate > 0 Then
                       If AddDeductionToPayment(errmsg, CInt(objRow("ProductID")), CDec(objRow("Quantity")), CDec(objRow("Total")), MyDbTransaction, nGSTRate, objDeductionDefault, CInt(objGrowerPayment.ID)) = false Then
                           Throw New Exception(errmsg)
                       End If
                       objDeductionTypes.Add(objDeductionDefault.DeductionType)
                   End If
               Next

               For Each objDeductionDefault As SupplierProductDeductionDefault In objSupplierDeductions.ListAsSupplierProductDeductionDefaultsByProductIdSupplierId(CInt(objRow("SupplierID")), -1, Now)
                   If objDeductionTypes.AsEnumerable().FirstOrDefault(Function(o) CInt(o.ID) = objDeductionDefault.DeductionTypeId) Is Nothing AndAlso objDeductionDefault.Rate > 0 Then

                       If AddDeductionToPayment(errmsg, CInt(objRow("ProductID")), CDec(objRow("Quantity")), CDec(objRow("Total")), MyDbTransaction, nGSTRate, objDeductionDefault, CInt(objGrowerPayment.ID)) = false Then
                           Throw New Exception(errmsg)
                       End If
                       objDeductionTypes.Add(objDeductionDefault.DeductionType)
                   End If
               Next

               For Each objDeductionDefault As SupplierProductDeductionDefault In objSupplierDeductions.ListAsSupplierProductDeductionDefaultsByProductIdSupplierId(-1, -1, Now)
                   If objDeductionTypes.AsEnumerable().FirstOrDefault(Function(o) CInt(o.ID) = objDeductionDefault.DeductionTypeId) Is Nothing AndAlso objDeductionDefault.Rate > 0 Then
                       If AddDeductionToPayment(errmsg, CInt(objRow("ProductID")), CDec(objRow("Quantity")), CDec(objRow("Total")), MyDbTransaction, nGSTRate, objDeductionDefault, CInt(objGrowerPayment.ID)) = false Then
                           Throw New Exception(errmsg)
                       End If
                       objDeductionTypes.Add(objDeductionDefault.DeductionType)
                   End If
               Next
               ' Remembered after the deductions, so the next row starts a new header only when
               ' its packrun differs.
               nLastPackrunID = CInt(objRow("PackrunID"))           
           Next

           'now load the OOT freight charge
           
           For Each objPayment As GrowerPayment In objGrowerPayment.ListAsGrowerPaymentsByPaymentRunId(CInt(ID), Now)
               ' In this second phase, every income line of every payment listed for this run gets
               ' a deduction for each OOT calculation deduction type when its produce charges OOT.
               ' The amount comes from the product group's run details.
               For Each objIncomeLine As GrowerPaymentIncomeLine In objGrowerPaymentIncome.ListAsGrowerPaymentIncomeLinesByGrowerPaymentId(CInt(objPayment.ID), Now)
                   If objIncomeLine.Product.Produce.ChargeOot Then
                        'Local add the OOT.  This is done in proportion to the %rge of this product 
                        'accross the total amount of other products which also charge OOT Freight within Local Sales.
                        For Each objDeductionType as DeductionType In new DeductionType(mSysArgs,MyDbTransaction).ListAsDeductionTypesByChargeMethodId(CInt(DorleZaConstants.ChargeMethodIndex.OOTCalculation), Now)
                            ' Missing run details for the product group throw, which rolls back
                            ' the whole run.
                            myMethodResult = objPaymentRunProductGroups.OpenRecordByPaymentRunIdProductGroupId(CInt(ID), objIncomeLine.Product.ProductGroupId)
                            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful then
                                Throw New System.Exception(myMethodResult.ErrorMessage)
                            End If
                            Dim LocalFreight as decimal = GetLocalFreightChargesForProductGroup(CInt(ID), objIncomeLine.Product.ProductGroupId, MyDbTransaction)
                            ' Example: OotFreight 500 and local freight 200 give 300. With
                            ' OotFrieghtRate 2 the rate is 150, so an income line of 10 units gets
                            ' a total of 1500 and, at a 15 percent GST rate, GST of 225.
                            Dim nValuePerProduct as decimal = objPaymentRunProductGroups.OotFreight - LocalFreight

                            'Divide the rate required from the amount of oot freight we are actually paying

                            If objPaymentRunProductGroups.OotFrieghtRate > 0 then
                                Dim nRate as decimal = nValuePerProduct / objPaymentRunProductGroups.OotFrieghtRate
                               
                                ' The OotFrieghtRate guard above prevents division by zero. No
                                ' line is written when the rate is not positive or OotFreight is
                                ' not positive.
                                If nRate > 0 AndAlso objPaymentRunProductGroups.OotFreight > 0 Then
                                    With objGrowerPaymentDeductions
                                        .AddNew()
                                        .ProductId = objIncomeLine.ProductId
                                        .Rate = nRate
                                        .Quantity = objIncomeLine.Quantity
                                        .DeductionTypeId = CInt(objDeductionType.ID)
                                        .GrowerPaymentId = CInt(objPayment.ID)
                                        .Total = .Quantity * .Rate 
                                        .Gst = .Total * (nGSTRate / 100)
                                        
                                        myMethodResult = .SaveRecord()
                                        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful then
                                            Throw New System.Exception(myMethodResult.ErrorMessage)
                                        End If
                                    End With
                                End If 
                            End If
                        Next
                   End If 
               Next
           Next

 
           'Update Payment Run Status
           PaymentRunStatusId = CInt(DorleZaConstants.PaymentRunStatusIndex.Processed)
           ' A failed status save throws, so the Catch rolls back the payments and lines built
           ' above.
           myMethodResult = SaveRecord()
           If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful then Throw New Exception (myMethodResult.ErrorMessage)

           MyDbTransaction.Commit()
           Return True
       Catch ex As System.Exception
           ' The transaction exists only after BeginTransaction succeeds, so a failure while
           ' opening the connection skips the rollback and just reports the message.
           If MyDbTransaction IsNot Nothing Then
               MyDbTransaction.Rollback()
           End If
           errmsg = ex.Message
           return false
       Finally
           'Release object references.
           If not MyDbConnection is nothing  Then
               MyDbConnection.Close()
           end if
       End Try
   End Function
   ''' <summary>
   ''' Builds one deduction line from a default and saves it in the given transaction, with the
   ''' charge method deciding Quantity and Total. It returns True without saving for the OOT
   ''' calculation method, and for per-kg or per-unit methods whose product group pays the other
   ''' way. It returns False with errmsg only when the save fails.
   ''' </summary>
   Private Function AddDeductionToPayment(ByRef errmsg As String, nProductId As Integer, nQuantity As Decimal, nTotal As Decimal, MyDbTransaction As DbTransaction, nGstRate As Decimal, objDeductionDefault As SupplierProductDeductionDefault, nGrowerPaymentID As Integer) As Boolean
       Dim myMethodResult as IMethodResult

       With New GrowerPaymentDeductionLine(mSysArgs, MyDbTransaction)
           .AddNew()
           .ProductId = nProductId
           .Rate = objDeductionDefault.Rate
           .DeductionTypeId = objDeductionDefault.DeductionTypeId
           .GrowerPaymentId = nGrowerPaymentID
           Select Case CType(objDeductionDefault.DeductionType.ChargeMethodId, ChargeMethod.ChargeMethodIndex)
               Case ChargeMethod.ChargeMethodIndex.OoTCalculation
                   'OOT is accounted for separately
                   Return True
               ' Percentage of sales uses the sales total as the quantity. Example: a total of
               ' 1000 at rate 5 gives a deduction of 50.
               Case ChargeMethod.ChargeMethodIndex.PercentageofSales
                   .Quantity = nTotal
                   .Total = .Quantity * (.Rate / 100)
               ' Percentage of packed works the same way on the packed quantity: 200 packed at
               ' rate 10 gives 20.
               Case ChargeMethod.ChargeMethodIndex.PercentageofPacked
                   .Quantity = nQuantity
                   .Total = .Quantity * (.Rate / 100)
               Case ChargeMethod.ChargeMethodIndex.PerKgPacked
                   'we cant use the rate field to determine this
                   If  .Product.ProductGroup.PaymentMethodId = DorleZaConstants.PaymentMethodIndex.KG Then
                       .Quantity = nQuantity
                       .Total = .Quantity * .Rate
                   Else
                       Return True
                   End If
               Case ChargeMethod.ChargeMethodIndex.PerUnitPacked
                   If .Product.ProductGroup.PaymentMethodId = DorleZaConstants.PaymentMethodIndex.Unit Then
                       .Quantity = nQuantity
                       .Total = .Quantity * .Rate

                   Else
                       Return True
                   End If
               Case ChargeMethod.ChargeMethodIndex.PerKgSold
                   If .Product.ProductGroup.PaymentMethodId = DorleZaConstants.PaymentMethodIndex.KG  Then
                       .Quantity = nQuantity
                       .Total = .Quantity * .Rate
                   Else
                       Return True
                   End If
               Case ChargeMethod.ChargeMethodIndex.PerUnitSold
                   If .Product.ProductGroup.PaymentMethodId = DorleZaConstants.PaymentMethodIndex.Unit Then
                       .Quantity = nQuantity
                       .Total = .Quantity * .Rate
                   Else
                       Return True
                   End If
               ' A flat charge is one unit at the rate, whatever the quantity or total.
               Case ChargeMethod.ChargeMethodIndex.FlatCharge
                   .Quantity = 1
                   .Total = .Rate
           End Select
           'if gst is not exempt then calculate the gst per the gst rate and save it as gst. 
           If objDeductionDefault.DeductionType.GstExempt = False Then
               ' GST is rounded to two places, with halves rounded away from zero. Example: a
               ' total of 33.33 at 15 percent is 4.9995, which becomes 5.00.
               .Gst = System.Math.Round(.Total * (nGstRate / 100), 2,  MidpointRounding.AwayFromZero)
           End If

           myMethodResult = .SaveRecord()
           If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful then
               errmsg = myMethodResult.ErrorMessage
               Return false
           End If
           Return True
       End With
   End Function

   
   ''' <summary>
   ''' Reads the value column of vw_LocalFrieghtCharges for one run and product group in the given
   ''' transaction, passing 0 as the fallback. Errors are rethrown.
   ''' </summary>
   Public Function GetLocalFreightChargesForProductGroup(ByVal nPaymentRunId As Integer, nProductGroupId As Integer, ByVal mydbTrans As DBTransaction) As Decimal


       Dim sSql As String = "SELECT value FROM vw_LocalFrieghtCharges"
       Dim Params As New List(Of IFilterParameter)
       Params.Add(New FilterParameter("PaymentRunID", System.Data.Dbtype.Int32, nPaymentRunID))
       Params.Add(New FilterParameter("ProductGroupID", System.Data.Dbtype.Int32, nProductGroupId))
       Dim sSqlWhere As String = CreateWhereFromArrayList(Params)
       Try
           Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mydbTrans, Params, sSql, sSqlWhere, "")
               Return ExecuteScalar(Of Decimal)(mSysArgs, mydbTrans, oDbCommand, 0)
           End Using
       Catch ex As System.Exception
           Throw ex
       End Try
   End Function
   ''' <summary>
   ''' Groups the rows so each product appears once per packrun, ordered by ProductGroupID, which
   ''' CheckPaymentRunForIssues relies on to warn once per group. The result is merged into a new
   ''' table before it is returned.
   ''' </summary>
   Public Function GetListOfProductsForPaymentRun(ByVal nPaymentRunID As Integer) As DataTable
       Dim myDataTable As New DataTable
       Dim sSql As String = "SELECT ProductDescription, PaymentRunID, ProductId, PackrunId, " & _
           "PackrunCode, ProductGroupDescription, ProductGroupID FROM " & _
           "vw_ProductsForPaymentRun "

       Dim Params As New List(Of IFilterParameter)
       Params.Add(New FilterParameter("PaymentRunID", System.Data.Dbtype.Int32, nPaymentRunID))
       Dim sSqlWhere As String = CreateWhereFromArrayList(Params)
       Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Params, sSql, sSqlWhere, _
        " Group By ProductDescription, PaymentRunID, ProductId, PackrunId, PackrunCode, " & _
        "ProductGroupDescription, ProductGroupID Order by ProductGroupID")
           Dim myTempData As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
           myDataTable.Merge(myTempData)
       End Using
       Return myDataTable

   End Function
   ''' <summary>
   ''' Queries the same view with pay values. The supplier, module and packrun filters are added
   ''' only when non-zero, so 0 means all.
   ''' </summary>
   Public Function GetListOfProductsWithPayValueForPaymentRun(ByVal nPaymentRunID As Integer, ByVal dbtrans As DbTransaction, nSupplierID As Integer, nModuleId As Integer, nPackrunID As Integer) As DataTable
       Dim myDataTable As New DataTable
       Dim sSql As String = "SELECT    ProductDescription, PaymentRunID, ProductId, PackrunId, PackrunCode, " & _
           "ProductGroupDescription, ProductGroupID, Quantity, Rate, Total, GST, SupplierID, SupplierModuleID FROM " & _
           "vw_ProductsForPaymentRun "

       Dim Params As New List(Of IFilterParameter)
       Params.Add(New FilterParameter("PaymentRunID", System.Data.Dbtype.Int32, nPaymentRunID))
       If nSupplierID <> 0 then
           Params.Add(new FilterParameter("SupplierID", system.Data.Dbtype.Int32, nSupplierID))
       End If
     If nModuleId <> 0 then
           Params.Add(new FilterParameter("SupplierModuleID", system.Data.Dbtype.Int32, nModuleId))
       End If
       If nPackrunID <> 0 then
           Params.Add(New FilterParameter("PackrunID", System.Data.Dbtype.Int32, nPackrunID))
       End If

       Dim sSqlWhere As String = CreateWhereFromArrayList(Params)
       Using oDbCommand As DbCommand = CreateCommand(mSysArgs, dbtrans, Params, sSql, sSqlWhere, " Order by PackrunID")
           ' The cast requires a SqlCommand, and the timeout for this query is raised to 200
           ' seconds.
           CType(oDbCommand, System.Data.SqlClient.SqlCommand).CommandTimeout = 200
           Dim myTempData As DataTable = ExecuteDataTable(mSysArgs, dbtrans, oDbCommand)
           myDataTable.Merge(myTempData)
       End Using
       ' Sorted again by PackrunId in memory so rows of one packrun are adjacent, which
       ' ProcessPaymentRun's header loop needs.
       Return (New DataView(myDataTable) With {.Sort = "PackrunId"}).ToTable()

   End Function
   ''' <summary>
   ''' Returns the distinct unpriced order numbers for the run, one row each, not a count. Errors
   ''' are rethrown as a new Exception that carries only the message.
   ''' </summary>
   Public Function GetUnPricedOrdersCountForPayRun(ByVal nPaymentRunID As Integer) As DataTable

       Dim sSQL As String = "Select distinct OrderNumber From vw_UnpricedOrders "
       Dim Params As New List(Of IFilterParameter)
       Params.Add(New FilterParameter("PaymentRunID", System.Data.Dbtype.Int32, nPaymentRunID))
       Dim sSqlWhere As String = CreateWhereFromArrayList(Params)
       Try
           Using oDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Params, sSQL, sSqlWhere, "")
               Return ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
           End Using
       Catch ex As System.Exception
           throw New Exception(ex.message)
       End Try
   End Function
   ''' <summary>
   ''' True when any internal sales row for this run has a ValuePerPack of 0. Any exception while
   ''' loading or checking gives False, and each read queries the child list afresh.
   ''' </summary>
   Public ReadOnly Property HasUnpricedInternalSales() as Boolean
       Get
           Try
               return PaymentRunInternalSaless.Any(Function(x) x.ValuePerPack = 0)
           Catch ex as System.Exception
               return false
           End Try
       End Get
   End Property
#End Region 'Business Logic Methods

#Region "Filter Arguments Class"

	''' <summary>
	''' Each property reads or writes one filter parameter keyed by this table and column. The
	''' optional arithOperator chooses the comparison and is '=' unless given. Example:
	''' Id("&lt;&gt;") = 5 sets a PaymentRunID &lt;&gt; 5 parameter.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region " Filter Properties - Data Fields"

		''' <summary>
		'''     PaymentRunID Filter Argument Property
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Each getter passes a fallback to GetFilterValue: 0 for ids, an empty string for
				' text, and Nothing for dates and the stamp.
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunId, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PaymentRunId, DbType.Int32, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		'''     PaymentRunNumber Filter Argument Property
		''' </summary>
		Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal Value As String)
				' Text filters are sent as AnsiString parameters.
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		'''     Comment Filter Argument Property
		''' </summary>
		Public Property Comment(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		'''     StartDate Filter Argument Property
		''' </summary>
		Public Property StartDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.StartDate, Nothing)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.StartDate, DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		'''<summary>
		'''     StartDate Filter Argument FromToValue Property
		'''</summary>
		Public Sub StartDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			' Sets a from-to range on StartDate instead of a single comparison.
			SetDateRange(TABLE_NAME, FieldNames.StartDate, fromDate, toDate)
		End Sub
		''' <summary>
		'''     EndDate Filter Argument Property
		''' </summary>
		Public Property EndDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EndDate, Nothing)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.EndDate, DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		'''<summary>
		'''     EndDate Filter Argument FromToValue Property
		'''</summary>
		Public Sub EndDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
		End Sub


		''' <summary>
		'''     PaymentRunStatusID Filter Argument Property
		''' </summary>
		Public Property PaymentRunStatusId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunStatusId, 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PaymentRunStatusId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		'''     DeletedDate Filter Argument Property
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		'''<summary>
		'''     DeletedDate Filter Argument FromToValue Property
		'''</summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		''' <summary>
		'''     CreatedDateTime Filter Argument Property
		''' </summary>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(ByVal Value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
			End Set
		End Property
		'''<summary>
		'''     CreatedDateTime Filter Argument FromToValue Property
		'''</summary>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub
               Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
               Get
                   Return GetFilterValue(Of Byte())(TABLE_NAME,FieldNames.ConcurTimeStamp,Nothing)
               End Get
               Set(ByVal Value As Byte())
                   SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
               End Set
	        End Property
	''' <summary>
	'''     BctiCoverLetterPath Filter Argument Property
	''' </summary>
	Public Property BctiCoverLetterPath(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BctiCoverLetterPath, "")
           End Get
           Set(ByVal Value As String)
               SetFilter(TABLE_NAME, FieldNames.BctiCoverLetterPath, DbType.AnsiString, Value, arithOperator)
           End Set
       End Property
       #End Region 'Filter Properties

#Region "Constructors"
       Public Sub New()
           ' Every new instance starts with the base class's default DeletedDate parameter for
           ' this table. Several callers in PaymentRun call ClearFilterParameters right after
           ' construction, before setting their own values.
           MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
       End Sub
#End Region 'Constructors


   End Class

#End Region 'Filter Arguments Class
#Region "Field Name Class"
'''<summary>
'''     Create a class for referencing fields in this Datarecord object.
'''	     Unless specified, field data types default to String.
'''</summary>
Public Class FieldNames
	 ''' <summary>
	 ''' Id and PaymentRunId both name the PaymentRunID column. ToArray lists it once, through
	 ''' PaymentRunId.
	 ''' </summary>
	 Public Const Id As String = "PaymentRunID"
	Public Const PaymentRunId As String = "PaymentRunID"
	Public Const PaymentRunNumber As String = "PaymentRunNumber"
	Public Const Comment As String = "Comment"
	Public Const StartDate As String = "StartDate"
	Public Const EndDate As String = "EndDate"
	Public Const PaymentRunStatusId As String = "PaymentRunStatusID"
	Public Const DeletedDate As String = "DeletedDate" 'A DateTime Field.  Using Constants.EmptyDateValue for deleted indicator.
	Public Const CreatedDateTime As String = "CreatedDateTime" 'A DateTime Field.
	Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
	Public Const BctiCoverLetterPath As String = "BctiCoverLetterPath"
	''' <summary>
	''' Uses the same column list and order as GetOpenRecordSelect and the ListAs selects, so keep
	''' them in step.
	''' </summary>
	Public Const OpenRecordSelect As String = "SELECT  PaymentRunID, PaymentRunNumber, Comment, StartDate, EndDate, PaymentRunStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, BctiCoverLetterPath FROM " & "[dbo].[PaymentRun]"
	''' <summary>
	'''	 Returns an Array Containing the names of fields in this DataRecord
	''' </summary>
	Public Shared Function ToArray() As String()
		' The order matches the select strings, and InitDataRow and GetFieldNames both use this
		' array.
		Return New String() {PaymentRunId, PaymentRunNumber, Comment, StartDate, EndDate, PaymentRunStatusId, DeletedDate, CreatedDateTime, ConcurTimeStamp, BctiCoverLetterPath}
	End Function
End Class 'Field Names
#End Region 'Field Name Class

   End Class
