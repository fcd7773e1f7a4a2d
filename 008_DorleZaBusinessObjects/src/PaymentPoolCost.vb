' Keeps one PaymentPoolCost row, which ties a payment pool to a cost type, supplier, product and
' cost mode with a rate, a sort order and invoice flags, inside the inherited mDataRow, and reads
' and writes that row through SQL built in this class. A caller first calls AddNew, OpenRecord or
' sets RecordData, so that mDataRow exists, before reading or setting properties. SaveRecord then
' validates the row locally, checks uniqueness and concurrency against the database, and issues an
' INSERT or an UPDATE; mbIsNew, OldId and ConcurTimeStamp carry the state that decides which
' statement runs and which row it targets. Reads, deletes and counts build a nested
' FilterArguments object, whose properties name columns through the nested FieldNames constants.
' Smart and ServerProcessor clients skip the SQL and hand each operation to
' mSysArgs.DalvaVanProvider.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one row of [dbo].[PaymentPoolCost], held in mDataRow. Deletion is soft
''' through DeletedDate. For Smart and ServerProcessor clients, saving, deleting and listing go
''' through DalvaVanProvider instead of the SQL in this class.
''' </summary>
<DataContract()> Public Class PaymentPoolCost
	Inherits BaseBusinessClass


	'   Attribute used by listbox and combo controls as their Displaymember 
	Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"

	'   Attribute used by listbox and combo controls as their Displaymember 
	Public Const ClassNameToText As String = "Payment Pool Cost"

	'   Name Of Table that class is primary accessor
	Public Const TABLE_NAME As String = "[dbo].[PaymentPoolCost]"

	''' <summary>
	''' When True, the duplicate check in ValidateRecordUsingDatabase is skipped, but only for new
	''' records. Updates still run the count, and the concurrency check runs either way.
	''' </summary>
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Used only by the local branch of ListAsDataTable. The PaymentPoolId column is returned under
	''' the caption [Payment Pool] as a raw id, not a description, and the order is numeric by that
	''' id.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PaymentPoolCostId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolCost]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

	''' <summary>
	''' Lets base-class code get a filter object that knows this table's columns and already carries
	''' the default DeletedDate parameter added by the FilterArguments constructor.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New PaymentPoolCost.FilterArguments
	End Function

	''' <summary>
	''' Maps a property of this class to the column used when that property appears in a filter
	''' expression. Only GstApplicable differs from its column, mapping to GSTApplicable, and ID
	''' maps to PaymentPoolCostId. Example: a member named "Rate" gives "Rate", while a member named
	''' "NonExistent" falls to Case Else and throws NotSupportedException, so adding a property that
	''' should be filterable needs a new Case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Note PropertysFieldName is same as propertyname

		Dim sName As String = m.Name

		Dim sStr As String = Nothing

		Select Case sName
			Case "ID" : sStr = "PaymentPoolCostId"
			Case "PaymentPoolId" : sStr = "PaymentPoolId"
			Case "CostTypeId" : sStr = "CostTypeId"
			Case "Rate" : sStr = "Rate"
			Case "DeletedDate" : sStr = "DeletedDate"
			Case "CreatedDateTime" : sStr = "CreatedDateTime"
			Case "ConcurTimeStamp" : sStr = "ConcurTimeStamp"
			Case "ShowOnInvoice" : sStr = "ShowOnInvoice"
			Case "GstApplicable" : sStr = "GSTApplicable"
			Case "SortOrder" : sStr = "SortOrder"
			Case "SupplierId" : sStr = "SupplierId"
			Case "ProductId" : sStr = "ProductId"
			Case "NonPooledCost" : sStr = "NonPooledCost"
			Case "PaymentPoolCostModeId" : sStr = "PaymentPoolCostModeId"
			Case Else : Throw New NotSupportedException("Using the property '" & sName & "' in filter expressions is not supported.")
		End Select

		Return sStr
	End Function

	''' <summary>
	''' Returning False keeps this object out of the base class's generic UI handling.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Delegating to UniqueDescription means that calling ToString, even implicitly in a debugger
	''' or a string concatenation, can load the four related records from the database.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Joins the descriptions of the related PaymentPool, CostType, Supplier and Product with ", ",
	''' in that order. Each lookup goes through the lazy properties below, so one read can cause up
	''' to four OpenRecord calls and throws ApplicationException if any related id cannot be opened.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New StringBuilder()
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(PaymentPool.UniqueDescription)
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(CostType.UniqueDescription)
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(Supplier.UniqueDescription)
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(Product.UniqueDescription)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' FindMember and DisplayMember both give the PaymentPoolId column, so list controls show the
	''' numeric pool id unless they use a query that adds a description, such as
	''' FetchListForComboControl.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return PaymentPoolCost.DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' The key column is used both as the primary key and as the list value member. It must stay in
	''' step with FieldNames.Id and with the ReturnId handling in SaveRecord.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "PaymentPoolCostId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "PaymentPoolCostId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return PaymentPoolCost.DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return PaymentPoolCost.TABLE_NAME
		End Get
	End Property


	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' A DBNull key reads as 0, and 0 is the value OpenRecord and DeleteRecord reject and the
	''' RecordData setter treats as new. Setting Nothing or DBNull stores DBNull, which reads back
	''' as 0.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("PaymentPoolCostId")) Then Return 0
			Return mDataRow("PaymentPoolCostId")
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("PaymentPoolCostId") = System.DBNull.Value
			Else
				mDataRow("PaymentPoolCostId") = Value
			End If
		End Set
	End Property

	<DisplayName("Payment Pool")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "PaymentPoolId")> _
	<Required(ErrorMessage:="Payment Pool is required")> _
	<UIHint("DDLPaymentPools")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property PaymentPoolId() As Integer
		Get
            ' The column name comes from DISPLAY_FIELDNAME, which is also used as a column in the
            ' INSERT, as a parameter name, as a DataTable column and as a filter field. Changing
            ' that constant renames the column in all of those places.
            Return mDataRow(PaymentPoolCost.DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As Integer)
            mDataRow(PaymentPoolCost.DISPLAY_FIELDNAME) = Value
		End Set
	End Property

	''' <summary>
	''' Cache for the lazily loaded PaymentPool. It is reused across reads and reloaded whenever
	''' PaymentPoolId no longer matches its ID.
	''' </summary>
	Dim _paymentPool As PaymentPool
	''' <summary>
	''' Returns a PaymentPool that follows the current PaymentPoolId and shares this object's
	''' mSysArgs and transaction. The first read creates a blank object; later reads reopen it only
	''' when the ids differ. Example: the cached pool has ID 5 and PaymentPoolId is set to 7, so
	''' OpenRecord(7) runs; if PaymentPoolId is -1, the DataTable default, the cache is reset with
	''' AddNew instead.
	''' </summary>
	Public ReadOnly Property PaymentPool() As PaymentPool
		Get
			If _paymentPool Is Nothing Then
				_paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
				_paymentPool.AddNew()
			End If
			With _paymentPool
				If CInt(.ID) <> PaymentPoolId Then
					If PaymentPoolId = -1 Then
						.AddNew()
					Else
						Dim result As Torvovia.Interfaces.IMethodResult
						result = .OpenRecord(PaymentPoolId)

						' On a failed open the cache is cleared before the throw, so the next read
						' builds a fresh object instead of reusing one left in an unknown state.
						If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
							_paymentPool = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _paymentPool
		End Get
	End Property

	<DisplayName("Cost Type")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "CostTypeId")> _
	<Required(ErrorMessage:="Cost Type is required")> _
	<UIHint("DDLCostTypes")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property CostTypeId() As Integer
		Get
			Return mDataRow("CostTypeId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("CostTypeId") = Value
		End Set
	End Property

	Dim _costType As CostType
	''' <summary>
	''' Follows the same lazy pattern as PaymentPool, keyed on CostTypeId: it creates and blanks the
	''' object on first use, reopens it when the id changes, resets it for -1, and clears the cache
	''' and throws when the open fails.
	''' </summary>
	Public ReadOnly Property CostType() As CostType
		Get
			If _costType Is Nothing Then
				_costType = New CostType(mSysArgs, mDbTransaction)
				_costType.AddNew()
			End If
			With _costType
				If CInt(.ID) <> CostTypeId Then
					If CostTypeId = -1 Then
						.AddNew()
					Else
						Dim result As Torvovia.Interfaces.IMethodResult
						result = .OpenRecord(CostTypeId)

						If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
							_costType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _costType
		End Get
	End Property

	<DisplayName("Rate")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "Rate")> _
	<StringLength(12)> _
	<Required(ErrorMessage:="Rate is required")> _
	Public Property Rate() As Decimal
		Get
			Return mDataRow("Rate")
		End Get
		Set(ByVal Value As Decimal)
			mDataRow("Rate") = Value
		End Set
	End Property

	''' <summary>
	''' Holds the soft-delete marker. Constants.EmptyDateValue means the record is not deleted, and
	''' the setter keeps RecordIsDeleted in step with the stored value.
	''' </summary>
	<DisplayName("Deleted Date")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "DeletedDate")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As DateTime
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal Value As DateTime)
			' Cannot set to DateTime.MinValue Resets to IMIS Empty Value
			If Value = DateTime.MinValue Then Value = Constants.EmptyDateValue
			' After DateTime.MinValue has been mapped to the empty value, any other date, past or
			' future, marks the record as deleted in memory.
			RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	''' <summary>
	''' Read-only here: the value is set only in AddNew and is never written by the INSERT or
	''' UPDATE, so the stored value comes from the database side. After an insert the in-memory
	''' value stays the local clock time, because only ReturnId and ConcurTimeStamp are read back.
	''' </summary>
	<DisplayName("Created Date Time")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "CreatedDateTime")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return DateTime.MinValue
			Return mDataRow("CreatedDateTime")
		End Get
	End Property

	''' <summary>
	''' Row version used for optimistic concurrency. A DBNull column reads as Nothing. The setter is
	''' public so that the save path and the RecordData setter can put back the value the database
	''' returned.
	''' </summary>
	<DisplayName("Concur Time Stamp")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "ConcurTimeStamp")> _
	<UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

	<DisplayName("Show On Invoice")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "ShowOnInvoice")> _
	<UIHint("CheckBox")> _
	Public Property ShowOnInvoice() As Boolean
		Get
			Return mDataRow("ShowOnInvoice")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("ShowOnInvoice") = Value
		End Set
	End Property

	''' <summary>
	''' The property is GstApplicable, but the column, the SQL parameter and the FieldNames constant
	''' are spelled GSTApplicable; GetPropertysFieldName bridges the two for filters.
	''' </summary>
	<DisplayName("GSTApplicable")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "GSTApplicable")> _
	<UIHint("CheckBox")> _
	Public Property GstApplicable() As Boolean
		Get
			Return mDataRow("GSTApplicable")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("GSTApplicable") = Value
		End Set
	End Property

	<DisplayName("Sort Order")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "SortOrder")> _
	Public Property SortOrder() As Integer
		Get
			Return mDataRow("SortOrder")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("SortOrder") = Value
		End Set
	End Property

	<DisplayName("Supplier")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "SupplierId")> _
	<Required(ErrorMessage:="Supplier is required")> _
	<UIHint("DDLSuppliers")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property SupplierId() As Integer
		Get
			Return mDataRow("SupplierId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("SupplierId") = Value
		End Set
	End Property

	Dim _supplier As Supplier
	''' <summary>
	''' Follows the same lazy pattern as PaymentPool, keyed on SupplierId. Because ValidateRecord
	''' rejects only 0 for SupplierId, a record can pass validation with the default -1, and reading
	''' this property then yields a blank Supplier from AddNew.
	''' </summary>
	Public ReadOnly Property Supplier() As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If
			With _supplier
				If CInt(.ID) <> SupplierId Then
					If SupplierId = -1 Then
						.AddNew()
					Else
						Dim result As Torvovia.Interfaces.IMethodResult
						result = .OpenRecord(SupplierId)

						If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property

	<DisplayName("Product")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "ProductId")> _
	<Required(ErrorMessage:="Product is required")> _
	<UIHint("DDLProducts")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property ProductId() As Integer
		Get
			Return mDataRow("ProductId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("ProductId") = Value
		End Set
	End Property

	Dim _product As Product
	''' <summary>
	''' Follows the same lazy pattern as PaymentPool, keyed on ProductId. As with Supplier, the
	''' default -1 produces a blank Product rather than an open.
	''' </summary>
	Public ReadOnly Property Product() As Product
		Get
			If _product Is Nothing Then
				_product = New Product(mSysArgs, mDbTransaction)
				_product.AddNew()
			End If
			With _product
				If CInt(.ID) <> ProductId Then
					If ProductId = -1 Then
						.AddNew()
					Else
						Dim result As Torvovia.Interfaces.IMethodResult
						result = .OpenRecord(ProductId)

						If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _product
		End Get
	End Property

	<DisplayName("Non Pooled Cost")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "NonPooledCost")> _
	<UIHint("CheckBox")> _
	Public Property NonPooledCost() As Boolean
		Get
			Return mDataRow("NonPooledCost")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("NonPooledCost") = Value
		End Set
	End Property

	<DisplayName("Mode")> _
	<RadPropertyKey(PaymentPoolCost.TABLE_NAME, "PaymentPoolCostModeId")> _
	<Required(ErrorMessage:="Mode is required")> _
	<UIHint("DDLPaymentPoolCostModes")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property PaymentPoolCostModeId() As Integer
		Get
			Return mDataRow("PaymentPoolCostModeId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("PaymentPoolCostModeId") = Value
		End Set
	End Property

	Dim _paymentPoolCostMode As PaymentPoolCostMode
	''' <summary>
	''' Follows the same lazy pattern as PaymentPool, keyed on PaymentPoolCostModeId. The column
	''' defaults to 1 rather than -1, so a new record opens mode 1 on first read instead of
	''' blanking.
	''' </summary>
	Public ReadOnly Property PaymentPoolCostMode() As PaymentPoolCostMode
		Get
			If _paymentPoolCostMode Is Nothing Then
				_paymentPoolCostMode = New PaymentPoolCostMode(mSysArgs, mDbTransaction)
				_paymentPoolCostMode.AddNew()
			End If
			With _paymentPoolCostMode
				If CInt(.ID) <> PaymentPoolCostModeId Then
					If PaymentPoolCostModeId = -1 Then
						.AddNew()
					Else
						Dim result As Torvovia.Interfaces.IMethodResult
						result = .OpenRecord(PaymentPoolCostModeId)

						If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
							_paymentPoolCostMode = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _paymentPoolCostMode
		End Get
	End Property

	''' <summary>
	''' Resets the object for an insert: mbIsNew selects the INSERT command, and OldId 0 keeps
	''' IsTimeStampCurrent and the update WHERE clause away from any earlier row. The related-object
	''' caches are left as they are and re-sync on their next read.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()

		' The following are to handle mdly call to mDatarow("SomeField") during AddNew in Validate/Save
		mDataRow("CreatedDateTime") = System.DateTime.Now
		' CreatedDateTime has no column default, and DeletedDate is set explicitly so that
		' RecordIsDeleted, ValidateRecord and the INSERT parameters see the non-deleted marker
		' from the start.
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy by keeping every field value and zeroing the
	''' key. The next SaveRecord inserts, and because insert makes the ConcurTimeStamp parameter
	''' output-only, the copied timestamp is not sent.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("PaymentPoolCostId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Checks for a record by primary key. DBNull returns False before any query is made; other
	''' values become an Id = filter that is combined with the default DeletedDate parameter of
	''' FilterArguments.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False

        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = value
			Return RecordExists(args)
		End With
	End Function

	''' <summary>
	''' Builds a row with this class's column set and defaults by creating a throwaway
	''' PaymentPoolCost, whose mDataTableInit defines the columns, then lets the base overload fill
	''' the caller's row from it using the FieldNames.ToArray list.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = New PaymentPoolCost(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, PaymentPoolCost.FieldNames.ToArray)
    End Sub

	''' <summary>
	''' Passes the lookup to the base generic helper typed as Integer, because the key column is an
	''' int identity.
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
        Return PaymentPoolCost.FieldNames.ToArray()
    End Function

	''' <summary>
	''' Nothing and 0 both convert to 0 through CInt and fail at once without a query; any other
	''' value is opened through an Id = filter. A value that CInt cannot convert throws rather than
	''' returning a failed result.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = value
			Return OpenRecordByFilterArguments(args)
		End With
	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens by the same four columns that ValidateRecordUsingDatabase treats as the unique
	''' combination, so for saved data at most one matching row is expected.
	''' </summary>
	Public Function OpenRecordByPaymentPoolIdCostTypeIdSupplierIdProductId(paymentPoolId As Integer, costTypeId As Integer, supplierId As Integer, productId As Integer) As IMethodResult
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.ClearFilterParameters()
            .PaymentPoolId("=") = paymentPoolId
            .CostTypeId("=") = costTypeId
            .SupplierId("=") = supplierId
            .ProductId("=") = productId
			Return OpenRecordByFilterArguments(args)
		End With
	End Function

	''' <summary>
	''' Tests the same four-column combination as the uniqueness rule. Callers can use it to check
	''' before an insert rather than waiting for the "Record already exists" error from SaveRecord.
	''' </summary>
	Public Function RecordExistsForPaymentPoolIdCostTypeIdSupplierIdProductId(paymentPoolId As Integer, costTypeId As Integer, supplierId As Integer, productId As Integer) As Boolean
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.ClearFilterParameters()
            .PaymentPoolId("=") = paymentPoolId
            .CostTypeId("=") = costTypeId
            .SupplierId("=") = supplierId
            .ProductId("=") = productId
			Return RecordExists(args)
		End With
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

    ''' <summary>
    ''' Saves mDataRow and returns a MethodResult instead of throwing. The status is RecordDeleted
    ''' when no row was affected, a validation result when checks fail, and an error result,
    ''' carrying the exception, when the SQL fails.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim iSoftAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        ' The action is captured before the save, because mbIsNew is cleared on success and the
        ' broadcast and the audit must still report an add for a new row.
        If mbIsNew Then
            iSoftAction = IObjectEvents.zalbeRexAction.actionAdd
        Else
            iSoftAction = IObjectEvents.zalbeRexAction.actionUpdate
        End If

        ' For Smart and ServerProcessor clients the whole save is handed to DalvaVanProvider. None
        ' of the local validation, concurrency check or audit below runs in this process for them,
        ' and the broadcast follows only a provider success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.ServerProcessor

                Dim methodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(iSoftAction, ID)
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return methodResult
        End Select

        ' Cleared on every local save and set again only when the write affects no row, so callers
        ' can tell when they need to reload.
        ReOpenRequired = False

        Dim mErrors As List(Of IValidateRecordResult)

        ' Local field checks run first and the database checks add to the same list, so one failed
        ' save reports both kinds of error together.
        mErrors = ValidateRecord()
        ValidateRecordUsingDatabase(mErrors)

        ' Check object is in a valid state for saving.
        If mErrors.Count > 0 Then
            Return New MethodResult(mErrors)
        End If
        ' Check object has been updated
        If Not (HasChanges) Then
            ' A valid but unchanged object returns OK without touching the database, so no audit
            ' or broadcast happens.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try

            Dim myDbCommand As DbCommand

            ' Both arguments come from mbIsNew, so the command text and the parameter directions
            ' always agree.
            myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A result of 0 means the UPDATE's WHERE matched nothing, because the row is gone or
            ' its ConcurTimeStamp changed since it was read. The object is left unchanged, with
            ' mbIsNew, OldId and pending changes intact.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordDeleted)
            End If
            ' Only inserts read the identity from the ReturnId output. Updates keep their key, and
            ' the update SELECT just copies @WhereId into @ReturnId.
            If mbIsNew Then
                mDataRow("PaymentPoolCostId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' The test is on a literal column name, so after every successful write the new row
            ' version from the @ConcurTimeStamp output is stored. The next update's WHERE clause
            ' and IsTimeStampCurrent compare against this value.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, while the DataRow still holds both its original
            ' and its current values.
            SaveRecordAudit(iSoftAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(iSoftAction, ID)
            End If
            ' OldId becomes the saved key, so the next update targets this row and
            ' IsTimeStampCurrent checks it. Example: after an insert that returned 42, OldId is 42
            ' and a later update runs WHERE PaymentPoolCostId = 42.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.OK

        Catch e As Exception
            ' Any exception from building or running the command, from the audit or from the
            ' broadcast ends up here, and mbIsNew and OldId keep their pre-save values.
            result = New MethodResult("Error Saving Payment Pool Cost", e)
        End Try

        Return result

    End Function

	''' <summary>
	''' Smart and ServerProcessor clients pass the whole checked and unchecked sets to
	''' DalvaVanProvider in one call.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		' Holds parentId converted to Integer on the local path; a non-numeric parentId throws
		' there.
		Dim iParentId As Integer
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.[Error]
				End If
				Return result

			Case Else
				' The local path works on this same instance: each add calls AddNew and SaveRecord
				' on Me, so any record loaded before the call is replaced.
				iParentId = parentId

                '   Save any new records
                Dim args As New PaymentPoolCost.FilterArguments

                Dim iValues As Integer
                With args
                    ' For each checked value the filter is cleared and an existence test runs.
                    ' When it reports no match, a blank record is added and saved without a
                    ' broadcast, and the first failed save ends the method with that result.
                    For iValues = 0 To checkedValues.Length - 1
                        Dim iValue As Integer
                        iValue = checkedValues(iValues)
                        .ClearFilterParameters()
                        If RecordExists(args) = False Then
                            AddNew()
                            Dim result1 As IMethodResult
                            result1 = SaveRecord(False)
                            If result1.Result <> IMethodResult.MethodResultStatus.OK Then Return result1
                        End If
                    Next

                    '   Delete any records that are unchecked.
                    For iValues = 0 To unCheckedValues.Length - 1
                        Dim iValue As Integer
                        iValue = unCheckedValues(iValues)
                        .ClearFilterParameters()
                        ' Unchecked values are matched by primary key, so each entry in
                        ' unCheckedValues must be a PaymentPoolCostId.
                        .Id("=") = iValue
                        If RecordExists(args) Then
                            ' EnforceDelete stays True on this instance after the method returns.
                            ' That changes later GetDeleteFilterArguments calls and the
                            ' already-deleted shortcut in DeleteRecord.
                            EnforceDelete = True
                            Dim result2 As IMethodResult
                            ' Deletes through the base filter path without broadcasting and with
                            ' warnings ignored; a failure stops the loop and is returned.
                            result2 = DeleteRecordsByFilterArguments(args, False, True)
                            If result2.Result <> IMethodResult.MethodResultStatus.OK Then Return result2
                        End If
                    Next
                End With
		End Select

		Return New MethodResult(IMethodResult.MethodResultStatus.OK)
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Populates and returns the DbCommand object, containing the logic to either insert or update the record.
	''' </summary>
	''' <param name="myDb">An Object inherited from the MS Practices Data Base Class.</param>
	''' <param name="bIsInsert">Flag to determine whether we should create a DbCommand for inserting or updating.</param>
	''' <returns>System.Data.DbCommand object</returns>
	Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim myDbCommand As DbCommand

		' The command type is chosen from mbIsNew, not from bIsInsert, while the parameter
		' directions follow bIsInsert. A caller that passes a different flag would get an insert
		' with update-style parameters or the reverse.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		' Parameters are added after the SQL text exists, and their names must match the @
		' placeholders in both the INSERT and the UPDATE text.
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function

	''' <summary>
	''' Inserts every writable column. PaymentPoolCostId, CreatedDateTime and ConcurTimeStamp are
	''' left to the database. The trailing SELECT in the same batch returns the new identity and row
	''' version through output parameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim sb As New StringBuilder
		sb.Append("INSERT INTO [dbo].[PaymentPoolCost](")
		sb.Append(PaymentPoolCost.DISPLAY_FIELDNAME)
		sb.Append(", CostTypeId")
		sb.Append(", Rate")
		sb.Append(", DeletedDate")
		sb.Append(", ShowOnInvoice")
		sb.Append(", GSTApplicable")
		sb.Append(", SortOrder")
		sb.Append(", SupplierId")
		sb.Append(", ProductId")
		sb.Append(", NonPooledCost")
		sb.Append(", PaymentPoolCostModeId")
		sb.Append(") VALUES(")
		sb.Append(" @PaymentPoolId")
		sb.Append(", @CostTypeId")
		sb.Append(", @Rate")
		sb.Append(", @DeletedDate")
		sb.Append(", @ShowOnInvoice")
		sb.Append(", @GSTApplicable")
		sb.Append(", @SortOrder")
		sb.Append(", @SupplierId")
		sb.Append(", @ProductId")
		sb.Append(", @NonPooledCost")
		sb.Append(", @PaymentPoolCostModeId")
		' SCOPE_IDENTITY limits the result to the identity created by this batch's INSERT, and the
		' same value locates the new row so that its ConcurTimeStamp can be read.
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolCost] WHERE PaymentPoolCostId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sb.ToString)
	End Function

	''' <summary>
	''' Builds an UPDATE guarded by both key and row version, then a SELECT that reads back the new
	''' version. Example: a row read with version A and then changed by another user now has version
	''' B, so the WHERE matches no row, ExecuteNonQuery returns 0, and SaveRecord reports
	''' RecordDeleted.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim sb As New StringBuilder
		sb.Append("UPDATE [dbo].[PaymentPoolCost] SET ")
		' The SET list comes from the base class and must use the same parameter names that
		' SaveRecordDbCommandCreateAddParameters adds.
		sb.Append(SaveRecordUpdateSQLGet)
		sb.Append(" WHERE PaymentPoolCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolCost] WHERE PaymentPoolCostId=@WhereId")
		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
		' WhereId is OldId, the key the row was loaded or last saved under, rather than the
		' current ID value, so a changed ID in mDataRow does not move which row is updated.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, PaymentPoolCost.DISPLAY_FIELDNAME, DbType.Int32, PaymentPoolId)
		myDb.AddInParameter(myDbCommand, "CostTypeId", DbType.Int32, CostTypeId)
		myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "ShowOnInvoice", DbType.Boolean, ShowOnInvoice)
		myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
		myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
		myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, "NonPooledCost", DbType.Boolean, NonPooledCost)
		myDb.AddInParameter(myDbCommand, "PaymentPoolCostModeId", DbType.Int32, PaymentPoolCostModeId)
		Dim prmConcurTimeStamp As SqlParameter
		' The command is cast straight to SqlCommand so the parameter can be typed
		' SqlDbType.Binary; a provider other than SqlClient would make this cast throw.
		prmConcurTimeStamp = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' An insert has no prior version to send, so the parameter is output only. An update sends
		' the current version for the WHERE clause and receives the new one from the trailing
		' SELECT.
		If bIsInsert Then
			prmConcurTimeStamp.Direction = System.Data.ParameterDirection.Output
		Else
			prmConcurTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
			prmConcurTimeStamp.Value = ConcurTimeStamp
		End If
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Adds database-backed errors to the list from ValidateRecord. It counts other rows with the
	''' same pool, cost type, supplier and product, then checks that the row version is still
	''' current. Overridable so that a subclass can change these rules.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		' The uniqueness count is skipped only when both SkipDbUniquesness and IsNew are True; for
		' an existing record the flag has no effect.
		If Not (SkipDbUniquesness And IsNew) Then
			Dim recCount As Integer

			Dim args As New PaymentPoolCost.FilterArguments
			With args
				.PaymentPoolId("=") = Me.PaymentPoolId
				.CostTypeId("=") = Me.CostTypeId
				.SupplierId("=") = Me.SupplierId
				.ProductId("=") = Me.ProductId
				' Excluding the record's own ID stops an update from counting itself. A new record
				' has ID 0, so all matching rows are counted.
				.Id("<>") = Me.ID
			End With
			' The count uses the filter's WHERE clause, which also carries the default DeletedDate
			' parameter added by the FilterArguments constructor. ExecuteScalar falls back to 0.
			Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, args, "SELECT COUNT(PaymentPoolCostId) AS Tally FROM [dbo].[PaymentPoolCost] ")
				recCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
			End Using

			If recCount > 0 Then errors.Add(New ValidateRecordResult(PaymentPoolCost.FieldNames.PaymentPoolCostId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		' Runs for new and existing records alike; a new record is checked against OldId 0.
		If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(PaymentPoolCost.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
	End Sub

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Asks the base class whether a row with key OldId still has the ConcurTimeStamp held in
	''' memory. False means another save changed or removed the row since it was loaded.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim args As New PaymentPoolCost.FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
			Return IsTimeStampCurrent(args)
		End With

    End Function


	''' <summary>
	''' Soft-deletes one record by key. The local path opens the record, runs DeleteRecordOK and
	''' DeleteChildren, executes the delete command, audits and optionally broadcasts. Errors come
	''' back as a MethodResult, with SQL foreign-key conflicts given a dedicated message.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where PaymentPoolCostId has not been specified."))

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
				' Don't need to IsNotNewTest
				Dim result As New MethodResult
				' The provider receives EnforceDelete and ignoreWarnings and decides everything,
				' and the broadcast follows only its success.
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.actionDelete, value)
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.[Error]
				End If
				Return result
			Case Else
				Try

					Dim result As IMethodResult
					' Opening the record loads it into this instance, replacing whatever it held,
					' so that the already-deleted test can read DeletedDate.
					result = OpenRecord(value)
					' A record whose DeletedDate is earlier than the server date counts as already
					' deleted, and OK is returned without another write unless EnforceDelete is
					' set. The comparison uses the database server's clock, not the local clock.
					If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.OK) 'Record is Already Deleted
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

					' ignoreWarnings is always passed as True here, whatever the caller gave, so
					' only errors from DeleteRecordOK can stop the delete.
					result = DeleteRecordOK(value, True)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

					Dim args As New PaymentPoolCost.FilterArguments
					With args
						.ClearFilterParameters()
						' The delete command is built from filter arguments limited to this key,
						' which gives the soft delete described in the comment below rather than a
						' hard delete.
						.Id("=") = value
						' Use CreateDeleteDbCommand(args) if Soft Deleting. Use CreateDeleteDbCommand() if Hard Deleting
						Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
							ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
						End Using
					End With
					' The in-memory flag is set after the command runs, but the DeletedDate held
					' in mDataRow is not refreshed from the database.
					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.actionDelete, value)
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				Catch ex As Exception
					If TypeOf ex Is SqlException Then
						' SqlExceptions with this Number get the message built by
						' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
						' failure gets the generic text below.
						If DirectCast(ex, SqlException).Number = 547 Then
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If
					' Any other exception, including a SqlException with a different Number, gets
					' this generic message with the original exception attached.
					Return New MethodResult(String.Concat("Error Deleting 'Payment Pool Cost' Record: ", ex.Message), ex)
				End Try
		End Select
	End Function

	''' <summary>
	''' Decides whether a delete may go ahead. Remote clients get the provider's error and warning
	''' text; the local branch adds no checks of its own, so it returns OK.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Test to determine if record can be deleted.
		Dim myResults As New MethodResult(IMethodResult.MethodResultStatus.Failed)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResults.ErrorMessage, myResults.WarningMessage, ignoreWarnings) Then
					myResults.Result = IMethodResult.MethodResultStatus.OK
				Else
					myResults.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return myResults
			Case Else
				Dim sDescription As String
				sDescription = Me.ClassNameAsWords

				If Len(myResults.ErrorMessage) > 0 Then Return myResults
				' When warnings are ignored, a fresh OK result is returned, so any warning text on
				' myResults is dropped.
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				If Len(myResults.WarningMessage) > 0 Then Return myResults
				myResults.Result = IMethodResult.MethodResultStatus.OK
				Return myResults
		End Select
	End Function

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' A separate PaymentPoolCost is handed to the base helper, so this instance's loaded
		' record is not replaced. The helper instance is built from mSysArgs only, without this
		' object's transaction.
		Return DeleteRecordsByIds(New PaymentPoolCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Deletes by a filter that holds only the default DeletedDate parameter from the
	''' FilterArguments constructor, with no broadcast and without ignoring warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim args As New PaymentPoolCost.FilterArguments()
		Return DeleteRecordsByFilterArguments(args, False, False)
	End Function

	''' <summary>
	''' Reports success without touching any other table, so DeleteRecord goes straight on to the
	''' soft delete of this row.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Payment Pool Cost", ex)
		End Try
	End Function

	''' <summary>
	''' Shared start for the DeleteRecordsBy... methods. When EnforceDelete is set,
	''' ClearFilterParameters is called on the new filter, which carries the DeletedDate parameter
	''' from its constructor, before the caller adds its foreign-key condition.
	''' </summary>
	Private Function GetDeleteFilterArguments() As PaymentPoolCost.FilterArguments
		Dim args As New PaymentPoolCost.FilterArguments
		If EnforceDelete Then args.ClearFilterParameters()

		Return args
	End Function

	''' <summary>
	''' Deletes every PaymentPoolCost matching the pool id through the base filter path. The four
	''' methods below do the same for cost type, supplier, product and cost mode.
	''' </summary>
	Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As PaymentPoolCost.FilterArguments = GetDeleteFilterArguments()

		args.PaymentPoolId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As PaymentPoolCost.FilterArguments = GetDeleteFilterArguments()

		args.CostTypeId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As PaymentPoolCost.FilterArguments = GetDeleteFilterArguments()

		args.SupplierId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As PaymentPoolCost.FilterArguments = GetDeleteFilterArguments()

		args.ProductId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByPaymentPoolCostModeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim args As PaymentPoolCost.FilterArguments = GetDeleteFilterArguments()

		args.PaymentPoolCostModeId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
	End Function

#Region "ReActivate Methods"

	''' <summary>
	''' Undeletes one record in a separate instance, leaving this object's loaded row as it is. It
	''' clears DeletedDate, saves through the normal validation path, then calls
	''' ReActivateChildRecords with the adjusted date. Failures throw InvalidOperationException
	''' instead of returning a result.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		If "DeletedDate".Length = 0 Then Exit Sub
		Dim p As New PaymentPoolCost(mSysArgs, mDbTransaction)

		' Store the orginal delete date, minus 1 minute so the recordAdds will also be reactivated
		Dim originalDeletedDate As Date

		Dim result As IMethodResult
		result = p.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(result.ErrorMessage)
		' Example: a record deleted at 10:30 passes 10:29 on to ReActivateChildRecords.
		originalDeletedDate = p.DeletedDate.AddMinutes(-1)
		p.DeletedDate = Constants.EmptyDateValue
		' SaveRecord runs the full checks, so the undelete fails if another active row already has
		' the same pool, cost type, supplier and product, or if the row version is out of date.
		result = p.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(result.ErrorMessage)

		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' Has no body, so reactivation affects only the PaymentPoolCost row itself.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

	End Sub
#End Region

#Region "SQL Select and Fetch Methods for PaymentPoolCost"

	''' <summary>
	''' Lists records as an IQueryable&lt;PaymentPoolCost&gt; type.
	''' </summary>
	''' <returns>IQueryable&lt;PaymentPoolCost&gt;</returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCosts() As IQueryable(Of PaymentPoolCost)

        ' The new FilterArguments carries only its default DeletedDate parameter.
        Dim args As New PaymentPoolCost.FilterArguments
		Return PaymentPoolCosts(args)

	End Function

	''' <summary>
	''' Lists records as an IQueryable&lt;PaymentPoolCost&gt; type using passed FilterArguments.
	''' </summary>
	''' <param name="filterArgs">FilterArguments to be used to limit the records listed.</param>
	''' <returns>IQueryable&lt;PaymentPoolCost&gt;</returns>
	''' <remarks></remarks>
	Private Function PaymentPoolCosts(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolCost)

		' Runs one SELECT of all columns, then builds a full PaymentPoolCost for each row, sharing
		' this object's mSysArgs and transaction. There is no client-type branch, so Smart and
		' ServerProcessor clients also query through mDb.
		Dim result As New List(Of PaymentPoolCost)
		Dim mDatTable As DataTable
		Dim mDatRow As PaymentPoolCost
		' The column list repeats FieldNames.OpenRecordSelect and must match the mDataTableInit
		' columns for OpenRecordByDataRow to fill every property.
		Dim sSQL As String = "SELECT  PaymentPoolCostId, PaymentPoolId, CostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShowOnInvoice, GSTApplicable, SortOrder, SupplierId, ProductId, NonPooledCost, PaymentPoolCostModeId FROM [dbo].[PaymentPoolCost]"
		Dim sOrderBy As String = String.Empty

		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
			mDatTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		For Each myDataRow As DataRow In mDatTable.Rows
			mDatRow = New PaymentPoolCost(mSysArgs, mDbTransaction)
			mDatRow.OpenRecordByDataRow(myDataRow)
			result.Add(mDatRow)
		Next

		' The result is an in-memory array wrapped as IQueryable, so further LINQ operators run
		' over loaded objects and never go back to the database.
		Return result.ToArray.AsQueryable

	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Dim args As New PaymentPoolCost.FilterArguments
		Return ListAsDataTable(args)
	End Function

	''' <summary>
	''' Returns the raw list table. Remote clients go to the provider; locally only the default
	''' empty OptionalStringArgument is accepted, and any other value throws
	''' NotImplementedException.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim sSQL As String
		Dim sOrderBy As String
		Dim sGroupBy As String
		Dim sWhere As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Select Case filterArgs.OptionalStringArgument
			Case "" ' From Default Constructor
				sSQL = PaymentPoolCost.LIST_SQL
				sOrderBy = PaymentPoolCost.LIST_SQL_ORDER_BY
				sGroupBy = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The WHERE text is built from the filter before the command is created, and is passed
		' alongside the filter, whose values presumably supply the parameters.
		sWhere = CreateWhereFromArrayList(filterArgs)
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
			Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Dim args As New PaymentPoolCost.FilterArguments
		Return FetchListForComboControl(args)
	End Function

	''' <summary>
	''' Fetches and returns a System.Data.DataTable object containing records suitable for Loading a ComboControl.
	''' </summary>
	''' <param name="filterArgs">Parameters specifying the required list.</param>
	''' <returns>System.Data.DataTable</returns>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSQL As String
		Dim sOrderBy As String
		Dim sGroupBy As String
		Dim sWhere As String

		Select Case filterArgs.OptionalStringArgument
			Case "" ' From Default Constructor
				sGroupBy = ""

                ' The LEFT OUTER JOIN keeps cost rows whose pool row is missing, with a NULL
                ' [Payment Pool] caption, and sorts by the pool's description instead of its id.
                sSQL = "SELECT  [dbo].[PaymentPoolCost].PaymentPoolCostId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolCost]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolCost].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                sOrderBy = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' This method has no client-type branch of its own, so the base FetchListForComboControl
		' overload receives the request for every client type.
		sWhere = CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
    End Function

	''' <summary>
	''' Fetches and returns a System.Data.DataTable object containing records fieldvalues making the object unique. For use when adding a new record to a datatable filled in Fetch List as Datatable method. 
	''' </summary>
	''' <param name="datTable">Datatable to be tested for Unique record</param>
	''' <param name="row">DataRow containing new release data to check for uniqueness in datatable.</param>
	''' <returns>Boolean indicating whether row data is same as same fields in the passed datatable. True if unique</returns>
	''' <remarks>Used in conjunction with Fetch List as Datatable, usually to add a new release record to the list if not found already in list.
	''' </remarks>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' The same four key columns as the database uniqueness check. GetMappedFieldNames converts
		' them to the names used in the target DataTable before the comparison.
		Dim fieldNames As String() = {PaymentPoolCost.DISPLAY_FIELDNAME, PaymentPoolCost.FieldNames.CostTypeId, PaymentPoolCost.FieldNames.SupplierId, PaymentPoolCost.FieldNames.ProductId}
		fieldNames = GetMappedFieldNames(fieldNames)
		Return IsRecordUniqueInDataTable(datTable, row, fieldNames)
	End Function

	''' <summary>
	''' The default list order is by SortOrder; the other overload lets the caller supply a
	''' different ORDER BY.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderByClause As String = String.Empty

		orderByClause = "ORDER BY SortOrder"
		Return FetchList(filterArgs, orderByClause)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sSQL As String
		Dim sOrderBy As String
		Dim sWhere As String
		' A missing filter is replaced by a fresh one, which carries the default DeletedDate
		' parameter.
		If filterArgs Is Nothing Then filterArgs = New PaymentPoolCost.FilterArguments

		Select Case filterArgs.OptionalStringArgument
			Case "" ' From Default Constructor
				sOrderBy = ""

                ' INNER JOINs to all five related tables, so a cost row whose pool, cost type,
                ' supplier, product or mode row is missing is left out of this list, unlike the
                ' combo list. Captions such as [Pool Cost] and [Cost Mode] are the column names
                ' callers see.
                sSQL = "SELECT [dbo].[PaymentPoolCost].PaymentPoolCostId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[CostType].CostTypeId, [dbo].[CostType].CostTypeDescription AS [Pool Cost], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PaymentPoolCost].ShowOnInvoice AS [Show On Invoice], [dbo].[PaymentPoolCost].GSTApplicable AS [GSTApplicable], [dbo].[PaymentPoolCostMode].PaymentPoolCostModeId, [dbo].[PaymentPoolCostMode].PaymentPoolCostModeDescription AS [Cost Mode], [dbo].[PaymentPoolCost].SortOrder AS [Sort Order], [dbo].[PaymentPoolCost].Rate AS [Rate], [dbo].[PaymentPoolCost].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolCost].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolCost]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolCost].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[CostType] ON [dbo].[PaymentPoolCost].[CostTypeId] = dbo.[CostType].[CostTypeId] INNER JOIN dbo.[Supplier] ON [dbo].[PaymentPoolCost].[SupplierId] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[Product] ON [dbo].[PaymentPoolCost].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[PaymentPoolCostMode] ON [dbo].[PaymentPoolCost].[PaymentPoolCostModeId] = dbo.[PaymentPoolCostMode].[PaymentPoolCostModeId]"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sWhere = CreateWhereFromArrayList(filterArgs)
		' The caller's orderBySql and the empty sOrderBy are both handed to the base FetchList,
		' which decides how they combine.
		Return FetchList(filterArgs, sSQL, sWhere, orderBySql, sOrderBy)
	End Function

	''' <summary>
	''' No fetch names are defined locally, so only remote clients can get a DataSet; every local
	''' call throws NotImplementedException naming the fetch and the runtime type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
				End Select
		End Select

	End Function

	''' <summary>
	''' Remote clients forward the call to the provider. Locally no method names are handled, so the
	''' result is always False, with errmsg explaining why.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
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
	''' Same routing as the string overload, but the payload is a DataSet; local calls always fail
	''' with errMsg set.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ServerProcessor, ISystemArguments.ClientTypeIndex.Smart
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	''' Lists records as an List(Of PaymentPoolCost) type.
	''' </summary>
	''' <returns>List(Of PaymentPoolCost)</returns>
	''' <remarks></remarks>
	Public Function ListAsPaymentPoolCosts() As List(Of PaymentPoolCost)
		' Passes no filter at all, rather than a new FilterArguments, so the query does not carry
		' the default DeletedDate parameter through this route.
		Return ListAsPaymentPoolCosts(Nothing)
	End Function

    ''' <summary>
    ''' Same query and row-to-object loop as PaymentPoolCosts, but returns a List, so callers can
    ''' add or remove items without affecting the database.
    ''' </summary>
    Private Function ListAsPaymentPoolCosts(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolCost)
        Dim result As New List(Of PaymentPoolCost)
        Dim mDatTable As DataTable
        Dim mDatRow As PaymentPoolCost
        Dim sSQL As String = "SELECT  PaymentPoolCostId, PaymentPoolId, CostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShowOnInvoice, GSTApplicable, SortOrder, SupplierId, ProductId, NonPooledCost, PaymentPoolCostModeId FROM [dbo].[PaymentPoolCost]"
        Dim sOrderBy As String = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            mDatTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myDataRow As DataRow In mDatTable.Rows
            mDatRow = New PaymentPoolCost(mSysArgs, mDbTransaction)
            mDatRow.OpenRecordByDataRow(myDataRow)
            result.Add(mDatRow)
        Next

        Return result

    End Function

    Public Function ListAsPaymentPoolCostsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentPoolCost)
        Dim result As New List(Of PaymentPoolCost)
        ' The base method selects only the named properties, so the objects built from these rows
        ' hold values only for those columns and defaults for the rest.
        Dim mDatTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim mDatRow As PaymentPoolCost

        For Each myDataRow As DataRow In mDatTable.Rows
            mDatRow = New PaymentPoolCost(mSysArgs, mDbTransaction)
            mDatRow.OpenRecordByDataRow(myDataRow)
            result.Add(mDatRow)
        Next

        Return result

    End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on PaymentPoolId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCostsByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			' Limits the list to one pool and to rows whose DeletedDate is on or after the given
			' date. Example: passing the server date excludes rows whose DeletedDate is already
			' earlier than that date. The By... list, table, combo and count methods below apply
			' the same pattern to other columns.
			.DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
			Return PaymentPoolCosts(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on PaymentPoolId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Goes through ListAsDataTable, so remote clients get the provider's table here while
        ' PaymentPoolCostsByPaymentPoolId always queries locally.
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
			Return ListAsDataTable(args)
		End With
	End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on PaymentPoolId and DeletedDate 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolCostsByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return ListAsPaymentPoolCosts(args)
        End With
    End Function

    ''' <summary>
	''' Method to list PaymentPoolCost based on PaymentPoolId and DeletedDate  for a Combo Control
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Routes the same pool and date filter through FetchListForComboControl, so the result has
        ' only the [ID] and [Payment Pool] columns.
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
			Return FetchListForComboControl(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on CostTypeId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCostsByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .CostTypeId("=") = value
			Return PaymentPoolCosts(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on CostTypeId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ListAsDataTableByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .CostTypeId("=") = value
			Return ListAsDataTable(args)
		End With
	End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on CostTypeId and DeletedDate 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolCostsByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .CostTypeId("=") = value
            Return ListAsPaymentPoolCosts(args)
        End With
    End Function

    ''' <summary>
	''' Method to list PaymentPoolCost based on CostTypeId and DeletedDate  for a Combo Control
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FetchListForComboControlByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .CostTypeId("=") = value
			Return FetchListForComboControl(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCostsByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolCost)
        ' Filters only on DeletedDate >= value, with no foreign-key condition.
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = value
			Return PaymentPoolCosts(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = value
			Return ListAsDataTable(args)
		End With
	End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on DeletedDate 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolCostsByDeletedDate(ByVal value As Date) As List(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = value
            Return ListAsPaymentPoolCosts(args)
        End With
    End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on DeletedDate  for a Combo Control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = value
            Return FetchListForComboControl(args)
        End With
    End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on SupplierId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCostsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
			Return PaymentPoolCosts(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on SupplierId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
			Return ListAsDataTable(args)
		End With
	End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on SupplierId and DeletedDate 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolCostsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return ListAsPaymentPoolCosts(args)
        End With
    End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on SupplierId and DeletedDate  for a Combo Control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return FetchListForComboControl(args)
        End With
    End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on ProductId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCostsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .ProductId("=") = value
			Return PaymentPoolCosts(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on ProductId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .ProductId("=") = value
			Return ListAsDataTable(args)
		End With
	End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on ProductId and DeletedDate 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolCostsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
            Return ListAsPaymentPoolCosts(args)
        End With
    End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on ProductId and DeletedDate  for a Combo Control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
            Return FetchListForComboControl(args)
        End With
    End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on PaymentPoolCostModeId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function PaymentPoolCostsByPaymentPoolCostModeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .PaymentPoolCostModeId("=") = value
			Return PaymentPoolCosts(args)
		End With
	End Function

	''' <summary>
	''' Method to list PaymentPoolCost based on PaymentPoolCostModeId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ListAsDataTableByPaymentPoolCostModeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .PaymentPoolCostModeId("=") = value
			Return ListAsDataTable(args)
		End With
	End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on PaymentPoolCostModeId and DeletedDate 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolCostsByPaymentPoolCostModeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolCost)
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PaymentPoolCostModeId("=") = value
            Return ListAsPaymentPoolCosts(args)
        End With
    End Function

    ''' <summary>
    ''' Method to list PaymentPoolCost based on PaymentPoolCostModeId and DeletedDate  for a Combo Control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByPaymentPoolCostModeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New PaymentPoolCost.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PaymentPoolCostModeId("=") = value
            Return FetchListForComboControl(args)
        End With
    End Function

#End Region


#Region "Functions that return Record Counts for PaymentPoolCost"

	''' <summary>
	''' Method to return a count of all PaymentPoolCost records based on PaymentPoolId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts through the base RecordCount with the same pool and date filter that the list
        ' methods use, so a count and a list built from equal arguments should agree.
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
			Return RecordCount(args)
		End With
	End Function

	''' <summary>
	''' Method to return a count of all PaymentPoolCost records based on CostTypeId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function RecordCountByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .CostTypeId("=") = value
			Return RecordCount(args)
		End With
	End Function

	''' <summary>
	''' Method to return a count of all PaymentPoolCost records based on DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = value
			Return RecordCount(args)
		End With
	End Function

	''' <summary>
	''' Method to return a count of all PaymentPoolCost records based on SupplierId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
			Return RecordCount(args)
		End With
	End Function

	''' <summary>
	''' Method to return a count of all PaymentPoolCost records based on ProductId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .ProductId("=") = value
			Return RecordCount(args)
		End With
	End Function

	''' <summary>
	''' Method to return a count of all PaymentPoolCost records based on PaymentPoolCostModeId and DeletedDate 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function RecordCountByPaymentPoolCostModeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New PaymentPoolCost.FilterArguments
		With args
			.DeletedDate(">=") = deletedDate
            .PaymentPoolCostModeId("=") = value
			Return RecordCount(args)
		End With
	End Function

#End Region




#Region "PaymentPoolCost Constructors"
	''' <summary>
	''' Each constructor passes its arguments to the base class, whose set-up calls the NewCommon
	''' override below.
	''' </summary>
	Public Sub New()
		MyBase.New()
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

	''' <summary>
	''' Runs after the base set-up. ClassNameAsWords feeds the error and delete messages, and
	''' UsesDeletedDate tells the base class that this table soft-deletes through DeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	''' <summary>
	''' The base class opens records with this SELECT, whose column list must stay in step with
	''' FieldNames.ToArray and mDataTableInit.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
        Return PaymentPoolCost.FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Extra PaymentPoolCost Properties"

    ''' <summary>
    ''' Exposes the row as a dictionary for transport, such as the provider path, and rebuilds the
    ''' row and its state from one.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row first when the object has not been opened or added, so the dictionary
            ' always has somewhere to land.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' OldId and mbIsNew are both derived from the incoming key. Example: a dictionary with
            ' PaymentPoolCostId 12 gives OldId 12 and mbIsNew False, so the next local save
            ' updates row 12; a key of 0 makes the next save an insert.
            OldId = ID
            mbIsNew = CInt(mDataRow("PaymentPoolCostId")) = 0
            ' The deleted flag is recomputed from the incoming DeletedDate rather than taken from
            ' the dictionary.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region


	Protected Overrides Sub mDataTableInit()
		' The order fields are created in the table should : 
		' Ideally match the order of fields in the database
		' Maybe Key fields
		' Not Null fields
		' Recently updated (like a new field)


		mDataTable = New DataTable

        ' Column defaults set here are what AddNew gives a new record. The -1 foreign keys mean
        ' "not chosen": ValidateRecord rejects them for PaymentPoolId and CostTypeId, and the lazy
        ' related-object properties turn them into blank objects.
        With mDataTable
            Dim dcPaymentPoolCostId As New DataColumn(PaymentPoolCost.FieldNames.PaymentPoolCostId, GetType(Integer))
            dcPaymentPoolCostId.DefaultValue = 0
            .Columns.Add(dcPaymentPoolCostId)
            Dim dcPaymentPoolId As New DataColumn(PaymentPoolCost.DISPLAY_FIELDNAME, GetType(Integer))
            dcPaymentPoolId.DefaultValue = -1
            .Columns.Add(dcPaymentPoolId)
            Dim dcCostTypeId As New DataColumn(PaymentPoolCost.FieldNames.CostTypeId, GetType(Integer))
            dcCostTypeId.DefaultValue = -1
            .Columns.Add(dcCostTypeId)
            Dim dcRate As New DataColumn(PaymentPoolCost.FieldNames.Rate, GetType(Decimal))
            dcRate.DefaultValue = 0
            .Columns.Add(dcRate)
            Dim dcDeletedDate As New DataColumn(PaymentPoolCost.FieldNames.DeletedDate, GetType(DateTime))
            dcDeletedDate.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dcDeletedDate)
            Dim dcCreatedDateTime As New DataColumn(PaymentPoolCost.FieldNames.CreatedDateTime, GetType(DateTime))
            ' This column has no default and would be DBNull in a new row, which is why AddNew
            ' sets it explicitly.
            .Columns.Add(dcCreatedDateTime)
            Dim dcConcurTimeStamp As New DataColumn(PaymentPoolCost.FieldNames.ConcurTimeStamp, GetType(Byte()))
            dcConcurTimeStamp.DefaultValue = Nothing
            .Columns.Add(dcConcurTimeStamp)
            Dim dcShowOnInvoice As New DataColumn(PaymentPoolCost.FieldNames.ShowOnInvoice, GetType(Boolean))
            dcShowOnInvoice.DefaultValue = False
            .Columns.Add(dcShowOnInvoice)
            Dim dcGSTApplicable As New DataColumn(PaymentPoolCost.FieldNames.GstApplicable, GetType(Boolean))
            dcGSTApplicable.DefaultValue = False
            .Columns.Add(dcGSTApplicable)
            Dim dcSortOrder As New DataColumn(PaymentPoolCost.FieldNames.SortOrder, GetType(Integer))
            dcSortOrder.DefaultValue = 0
            .Columns.Add(dcSortOrder)
            Dim dcSupplierId As New DataColumn(PaymentPoolCost.FieldNames.SupplierId, GetType(Integer))
            dcSupplierId.DefaultValue = -1
            .Columns.Add(dcSupplierId)
            Dim dcProductId As New DataColumn(PaymentPoolCost.FieldNames.ProductId, GetType(Integer))
            dcProductId.DefaultValue = -1
            .Columns.Add(dcProductId)
            Dim dcNonPooledCost As New DataColumn(PaymentPoolCost.FieldNames.NonPooledCost, GetType(Boolean))
            dcNonPooledCost.DefaultValue = False
            .Columns.Add(dcNonPooledCost)
            Dim dcPaymentPoolCostModeId As New DataColumn(PaymentPoolCost.FieldNames.PaymentPoolCostModeId, GetType(Integer))
            ' Unlike the other foreign keys, the cost mode defaults to 1, so a new record needs no
            ' explicit mode choice to pass the Required rule.
            dcPaymentPoolCostModeId.DefaultValue = 1
            .Columns.Add(dcPaymentPoolCostModeId)
        End With
	End Sub

	#Region "Custom Validation"

	''' <summary>
	''' Field-only checks that need no database. The uniqueness and row-version checks are added
	''' afterwards by ValidateRecordUsingDatabase in SaveRecord.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim mErrors As New List(Of IValidateRecordResult)

		' Both 0 and the column default -1 count as "not specified" for PaymentPoolId and
		' CostTypeId.
		If Me.PaymentPoolId = 0 OrElse Me.PaymentPoolId = -1 Then mErrors.Add(New ValidateRecordResult(PaymentPoolCost.DISPLAY_FIELDNAME, "Payment Pool must be specified."))
		If Me.CostTypeId = 0 OrElse Me.CostTypeId = -1 Then mErrors.Add(New ValidateRecordResult(PaymentPoolCost.FieldNames.CostTypeId, "Cost Type must be specified."))
		' Rate is required whenever CostTypeId is -1 or higher, which covers every positive cost
		' type. Example: CostTypeId 3 with Rate 0 fails, while a CostTypeId of -2 or lower skips
		' the Rate check.
		If Me.CostTypeId > -2 Then
			If Me.Rate = 0 Then mErrors.Add(New ValidateRecordResult(PaymentPoolCost.FieldNames.Rate, "Rate must be specified."))
		End If
		' SupplierId and ProductId are rejected only for 0, so the default -1 from a new row
		' passes this check.
		If Me.SupplierId = 0 Then mErrors.Add(New ValidateRecordResult(PaymentPoolCost.FieldNames.SupplierId, "Supplier must be specified."))
		If Me.ProductId = 0 Then mErrors.Add(New ValidateRecordResult(PaymentPoolCost.FieldNames.ProductId, "Product must be specified."))

		Return mErrors

	End Function

	#End Region

	#Region "PaymentPoolCost FilterArguments Class"
	''' <summary>
	''' Passed to methods that return information on PaymentPoolCost fields.
	''' </summary>
	''' <remarks></remarks>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Every new filter starts with the base class's default DeletedDate parameter.
		''' ClearFilterParameters is how callers such as OpenRecord and GetDeleteFilterArguments
		''' start from an empty set instead.
		''' </summary>
		Public Sub New()
			MyBase.New()

			AddDefaultDeletedDateParameter(PaymentPoolCost.TABLE_NAME, "DeletedDate")

		End Sub

		''' <summary>
		''' Each property here is indexed by a comparison operator, defaulting to "=", so callers
		''' write args.Id("&lt;&gt;") = 5. The getter returns the stored filter value, or the type's
		''' default of 0 when none is set.
		''' </summary>
		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.Id, 0)
			End Get
			Set(ByVal value As Integer)
                ' Writes a filter entry for this table and column with the Int32 type and the
                ' caller's operator; the following properties do the same for their own columns
                ' and DbTypes.
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.Id, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property [PaymentPoolId](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.DISPLAY_FIELDNAME, 0)
			End Get
			Set(ByVal value As Integer)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property [CostTypeId](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.CostTypeId, 0)
			End Get
			Set(ByVal value As Integer)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.CostTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property [Rate](Optional ByVal arithOperator As String = "=") As Decimal
			Get
                Return GetFilterValue(Of Decimal)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.Rate, 0)
			End Get
			Set(ByVal value As Decimal)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.Rate, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
			Get
                Return GetFilterValue(Of DateTime)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.DeletedDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from-to range on DeletedDate through the base SetDateRange helper instead of a
		''' single-operator comparison.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
			Get
                Return GetFilterValue(Of DateTime)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.CreatedDateTime, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' The row version filter, used by IsTimeStampCurrent together with an Id filter; it is
		''' typed DbType.Binary and its getter defaults to Nothing.
		''' </summary>
		Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
			Get
                Return GetFilterValue(Of Byte())(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property [ShowOnInvoice](Optional ByVal arithOperator As String = "=") As Boolean
			Get
                Return GetFilterValue(Of Boolean)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.ShowOnInvoice, False)
			End Get
			Set(ByVal value As Boolean)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.ShowOnInvoice, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property [GstApplicable](Optional ByVal arithOperator As String = "=") As Boolean
			Get
                Return GetFilterValue(Of Boolean)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.GstApplicable, False)
			End Get
			Set(ByVal value As Boolean)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property [SortOrder](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.SortOrder, 0)
			End Get
			Set(ByVal value As Integer)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.SortOrder, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property [SupplierId](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.SupplierId, 0)
			End Get
			Set(ByVal value As Integer)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property [ProductId](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.ProductId, 0)
			End Get
			Set(ByVal value As Integer)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property [NonPooledCost](Optional ByVal arithOperator As String = "=") As Boolean
			Get
                Return GetFilterValue(Of Boolean)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.NonPooledCost, False)
			End Get
			Set(ByVal value As Boolean)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.NonPooledCost, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property [PaymentPoolCostModeId](Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return GetFilterValue(Of Integer)(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.PaymentPoolCostModeId, 0)
			End Get
			Set(ByVal value As Integer)
                SetFilter(PaymentPoolCost.TABLE_NAME, PaymentPoolCost.FieldNames.PaymentPoolCostModeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

    End Class


	#End Region

    #Region "FieldNames called from other Classes"
    ''' <summary>
    ''' Class defining public constants for the field names, datatypes, length and default values 
    ''' </summary>
    ''' <remarks>used when building DataTable or manipulating Data in PaymentPoolCost</remarks>
    Public Class FieldNames

		''' <summary>
		''' Id and PaymentPoolCostId both name the key column; Id is what FilterArguments uses, and
		''' PaymentPoolCostId is what the DataTable and the errors use.
		''' </summary>
		Public Const Id As String = "PaymentPoolCostId"
		Public Const PaymentPoolCostId As String = "PaymentPoolCostId"
		Public Const PaymentPoolId As String = "PaymentPoolId"
		Public Const CostTypeId As String = "CostTypeId"
		Public Const Rate As String = "Rate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const ShowOnInvoice As String = "ShowOnInvoice"
		Public Const GstApplicable As String = "GSTApplicable"
		Public Const SortOrder As String = "SortOrder"
		Public Const SupplierId As String = "SupplierId"
		Public Const ProductId As String = "ProductId"
		Public Const NonPooledCost As String = "NonPooledCost"
		Public Const PaymentPoolCostModeId As String = "PaymentPoolCostModeId"

        ''' <summary>
        ''' The column list must stay in the same order as ToArray and the columns in
        ''' mDataTableInit, and the two list queries repeat it word for word.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolCostId, PaymentPoolId, CostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShowOnInvoice, GSTApplicable, SortOrder, SupplierId, ProductId, NonPooledCost, PaymentPoolCostModeId FROM [dbo].[PaymentPoolCost]"

        ''' <summary>
        ''' Lists every column in DataTable order; InitDataRow and GetFieldNames use it, so a new
        ''' column must be added here as well as in mDataTableInit and OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.PaymentPoolCostId, FieldNames.PaymentPoolId, FieldNames.CostTypeId, FieldNames.Rate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.ShowOnInvoice, FieldNames.GstApplicable, FieldNames.SortOrder, FieldNames.SupplierId, FieldNames.ProductId, FieldNames.NonPooledCost, FieldNames.PaymentPoolCostModeId}
        End Function

		Public Sub New()

		End Sub

	End Class
	#End Region
End Class
