' Maps one row of the PaymentInvoice table onto a business object held in a single DataRow
' (mDataRow), with typed properties that read and write its columns and lazily opened related
' records for each foreign key. For Wcf and Web client types, saving, deleting and listing are
' handed to mSysArgs.DalvaVanProvider; for any other client type they run SQL directly through the
' Enterprise Library Database object. A local save validates fields, checks invoice-number
' uniqueness and the concurrency timestamp, runs an INSERT or a timestamp-guarded UPDATE, and
' copies the new id and timestamp back. Deletes clear child cost lines, invoice lines and
' approvals first, and reactivation clears DeletedDate and revives children. The nested
' FilterArguments class builds WHERE conditions, and FieldNames lists the columns in SELECT order.
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()> _
Public Class PaymentInvoice
	Inherits BaseBusinessClass

	#Region " Class Declarations "
       Public Const DISPLAY_FIELDNAME As String = "InvoiceNumber"

       ''' <summary>
       ''' Assigned to ClassNameAsWords in NewCommon, so it appears in texts such as the
       ''' DeleteRecord no-identity message.
       ''' </summary>
       Public Const ClassNameToText As string = "Payment Invoice"
       ''' <summary>
       ''' Bracketed, schema-qualified name used as the table key in every RadPropertyKey attribute
       ''' and filter parameter. The SQL strings in this class spell the table out literally and do
       ''' not read this constant.
       ''' </summary>
       Public Const TABLE_NAME As String = "[dbo].[PaymentInvoice]"

       Public SkipDbUniquesness As Boolean
       ''' <summary>
       ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when
       ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp held in
       ''' memory.
       ''' </summary>
       Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

       ''' <summary>
       ''' Lets base-class code build a filter of this class's own type. That filter starts with the
       ''' default deleted-date parameter added by the FilterArguments constructor.
       ''' </summary>
       Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
           Return New PaymentInvoice.FilterArguments
       End Function

	''' <summary>
	''' Runs the base setup first. It then names the class for messages and turns on deleted-date
	''' handling, which AddNew, the DeletedDate setter and ReActivateRecord rely on.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = true
	End Sub
	#End Region

       #Region "GetPropertysFieldName"

       ''' <summary>
       ''' Translates a member used in a filter expression into its column name. Every listed member
       ''' maps to a column of the same name except ID, which maps to PaymentInvoiceId. Any other
       ''' member, for example the related-object property Supplier, falls through the Select and
       ''' raises NotSupportedException with the member's name.
       ''' </summary>
       Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
           Select Case m.Name
               Case "ID" : Return "PaymentInvoiceId"
		Case "PaymentPoolId" : Return "PaymentPoolId"
		Case "SupplierId" : Return "SupplierId"
		Case "InvoiceNumber" : Return "InvoiceNumber"
		Case "InvoiceDate" : Return "InvoiceDate"
		Case "DeletedDate" : Return "DeletedDate"
		Case "CreatedDateTime" : Return "CreatedDateTime"
		Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
		Case "SupplierModuleId" : Return "SupplierModuleId"
		Case "PackrunId" : Return "PackrunId"
		Case "Exported" : Return "Exported"
		Case "AdditionalNote" : Return "AdditionalNote"
		Case "Emailed" : Return "Emailed"
		Case "ExportedToBanking" : Return "ExportedToBanking"
		Case "ExportedFile" : Return "ExportedFile"
		Case "ExportedTime" : Return "ExportedTime"
		Case "PaymentAccountPaymentId" : Return "PaymentAccountPaymentId"
		Case "PaymentAccountId" : Return "PaymentAccountId"
		Case "PaymentAdviceEmailed" : Return "PaymentAdviceEmailed"
           End Select
           Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
       End Function

	#End Region

       #Region "Child Objects"
	''' <summary>
	''' Creates a new PaymentInvoiceCostLine helper and queries the database on every read, so the
	''' list is never cached. Changes made to the returned list are not saved through this invoice.
	''' The invoice's CreatedDateTime is passed as the date argument. On a new, unsaved invoice the
	''' id passed is 0.
	''' </summary>
	Public ReadOnly Property PaymentInvoiceCostLines() As List(Of PaymentInvoiceCostLine)
		Get
			Dim obj As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
			Return obj.ListAsPaymentInvoiceCostLinesByPaymentInvoiceId(CType(Me.ID, Integer), CreatedDateTime)
		End Get
	End Property
       #End Region

       #Region "GetDisplayText"

       Public Overrides ReadOnly Property GenericUIEnabled As Boolean
           Get
               'If you require complex foreign key relationships to be displayed (for example 3 levels) then set this to false.
               'A generic UI will be created with nested DropDown controls for foreign key relationships.  The Fetch Lists
               'and DropdownLists will need to return the required ID's.
               Return False
           End Get
       End Property

       ''' <summary>
       ''' Returns UniqueDescription, so string formatting and list binding show the invoice number.
       ''' </summary>
       Public Overrides Function Tostring() as String
           Return me.UniqueDescription
       End Function
       Public Overrides ReadOnly Property UniqueDescription As String
           Get
               ' The separator check runs on a builder that is still empty, so no comma is ever
               ' added and the text is exactly InvoiceNumber.
               Dim sb as New System.Text.StringBuilder
               If sb.Length > 0 then sb.Append(", ")
			sb.Append (me.InvoiceNumber)
               Return sb.toString
           End Get
       End Property

       ''' <summary>
       ''' FindMember, DisplayMember and FetchListTestUnique all reach InvoiceNumber through
       ''' DISPLAY_FIELDNAME. ValueMember and PrimaryKeyFieldName name the identity column instead.
       ''' </summary>
       Public Overrides ReadOnly Property FindMember() As String
           Get
               Return DISPLAY_FIELDNAME
           End Get
       End Property
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
	Get
		Return "PaymentInvoiceId"
	End Get
	End Property
       Public Overrides ReadOnly Property ValueMember As String
           Get
               Return "PaymentInvoiceId"
           End Get
       End Property

       Public Overrides ReadOnly Property DisplayMember As String
           Get
               Return DISPLAY_FIELDNAME
           End Get
       End Property
	Public Overrides ReadOnly Property TableName() as String
		Get
			Return TABLE_NAME
		End Get
       End Property
	#End Region

	#Region " Properties "

       Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
           Get
               Return MyBase.ObjectHasBeenUpdated
           End Get
       End Property

       ''' <summary>
       ''' Typed as Object to fit the base contract. A DBNull key reads back as 0, which is also the
       ''' value that OpenRecord and RecordData treat as no identity. Setting Nothing or DBNull
       ''' stores DBNull.
       ''' </summary>
       Public Overrides Property ID As Object
           Get
               If IsDBNull(mDataRow("PaymentInvoiceId")) Then
                   Return 0
               Else
                   Return mDataRow("PaymentInvoiceId")
               End If
           End Get
           Set(value As Object)
               If value Is Nothing OrElse IsDBNull(value) Then
                   mDataRow("PaymentInvoiceId") = DBNull.Value
               Else
                   mDataRow("PaymentInvoiceId") = value
               End If
           End Set
       End Property

#Region " PaymentPoolId "
       ''' <summary>
       ''' PaymentPoolId is a required foreign key. A fresh row holds -1 from mDataTableInit until a
       ''' real id is assigned. The getter casts directly, so a DBNull in the column raises
       ''' InvalidCastException.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "PaymentPoolId")> _
	<System.ComponentModel.DisplayName("Payment Pool")> _
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Pool is required")> _
<System.ComponentModel.DataAnnotations.UIHint("DDLPaymentPools")> _
       <RadListFilter(True,0)> _
Public Property PaymentPoolId As Integer
       Get
           Return CType(mDataRow("PaymentPoolId"), System.Int32)
       End Get
       Set(value As Integer)
           mDataRow("PaymentPoolId") = value

       End Set
   End Property
   ''' <summary>
   ''' Cached related record. It is kept across reads and reopened only when its ID no longer
   ''' matches PaymentPoolId.
   ''' </summary>
   Dim _paymentPool As BusinessObjects.PaymentPool = Nothing
   ''' <summary>
   ''' Keeps _paymentPool in step with PaymentPoolId. The first read creates an instance that shares
   ''' this object's system arguments and transaction, and starts it as a blank new record. Every
   ''' read compares the cached ID with PaymentPoolId. If they are equal, the cache is returned
   ''' without a query. If the key is -1, the cache is reset to a blank record. Any other value
   ''' opens that record. Example: the key changes from 7 to 9, so the next read opens pool 9, and a
   ''' second read finds ID 9 and returns at once.
   ''' </summary>
   Public ReadOnly Property PaymentPool As BusinessObjects.PaymentPool
       Get
           If _paymentPool Is Nothing Then
               _paymentPool = New BusinessObjects.PaymentPool(mSysArgs, mDbTransaction)
               _paymentPool.AddNew()
           End If
           With _paymentPool
               If CInt(.ID()) <> PaymentPoolId Then
                   If PaymentPoolId = -1 Then
                       .AddNew()
                   Else
                       Dim res1 As IMethodResult
                       res1 = .OpenRecord(PaymentPoolId)
                       ' A failed open drops the cache, so the next read starts again from a blank
                       ' instance. The With block still holds the old reference, so
                       ' .ClassNameAsWords in the message works after the field is set to Nothing.
                       If res1.Result <> IMethodResult.MethodResultStatus.Pass Then
                           _paymentPool = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + res1.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _paymentPool
       End Get
   End Property

   #End Region

   #Region " SupplierId "
       ''' <summary>
       ''' SupplierId follows the same rules as PaymentPoolId: it is required, holds -1 on a fresh
       ''' row, and fails the cast if the column is DBNull.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "SupplierId")> _
	<System.ComponentModel.DisplayName("Supplier")> _
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier is required")> _
<System.ComponentModel.DataAnnotations.UIHint("DDLSuppliers")> _
       <RadListFilter(True,0)> _
Public Property SupplierId As Integer
       Get
           Return CType(mDataRow("SupplierId"), System.Int32)
       End Get
       Set(value As Integer)
           mDataRow("SupplierId") = value

       End Set
   End Property
   Dim _supplier As BusinessObjects.Supplier = Nothing
   ''' <summary>
   ''' Uses the same cache-and-reopen pattern as PaymentPool, keyed on SupplierId. The Supplier
   ''' instance is created with this object's system arguments and transaction.
   ''' </summary>
   Public ReadOnly Property Supplier As BusinessObjects.Supplier
       Get
           If _supplier Is Nothing Then
               _supplier = New BusinessObjects.Supplier(mSysArgs, mDbTransaction)
               _supplier.AddNew()
           End If
           With _supplier
               If CInt(.ID()) <> SupplierId Then
                   If SupplierId = -1 Then
                       .AddNew()
                   Else
                       Dim res1 As IMethodResult
                       res1 = .OpenRecord(SupplierId)
                       If res1.Result <> IMethodResult.MethodResultStatus.Pass Then
                           _supplier = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + res1.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _supplier
       End Get
   End Property

   #End Region

   #Region " InvoiceNumber "
       ''' <summary>
       ''' Capped at 50 characters by the StringLength attribute and trimmed on every set. Trim
       ''' turns Nothing into an empty string, which ValidateRecord then reports as missing.
       ''' Uniqueness against other rows is checked separately in ValidateRecordUsingDatabase.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "InvoiceNumber")> _
	<System.ComponentModel.DisplayName("Invoice Number")> _
	<System.ComponentModel.DataAnnotations.StringLength(50)> _
		<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Invoice Number is required")> _
Public Property InvoiceNumber As String
       Get
           Return CType(mDataRow(DISPLAY_FIELDNAME), System.String)
       End Get
       Set(value As String)
           mDataRow(DISPLAY_FIELDNAME) = Trim(value)

       End Set
   End Property

   #End Region

   #Region " InvoiceDate "
       ''' <summary>
       ''' InvoiceDate starts as Constants.EmptyDateValue on a fresh row, and ValidateRecord treats
       ''' that value as not entered.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "InvoiceDate")> _
	<System.ComponentModel.DisplayName("Invoice Date")> _
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
		<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Invoice Date is required")> _
Public Property InvoiceDate As DateTime
       Get
           Return CType(mDataRow("InvoiceDate"), System.DateTime)
       End Get
       Set(value As DateTime)
           mDataRow("InvoiceDate") = value

       End Set
   End Property

   #End Region

   #Region " DeletedDate "
       ''' <summary>
       ''' DeletedDate doubles as the soft-delete marker. Constants.EmptyDateValue means active, and
       ''' any other value means the record is deleted.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
	<System.ComponentModel.DisplayName("Deleted Date")> _
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public Property DeletedDate() As DateTime
       Get
		Return CType(mDataRow("DeletedDate"), System.DateTime)
       End Get
       Set(value As DateTime)
           ' DateTime.MinValue, the default of an unset Date, is normalised to EmptyDateValue so
           ' that both read as active. RecordIsDeleted is then derived from the normalised value,
           ' which keeps the flag and the column in step.
           If value = Date.MinValue Then value = Constants.EmptyDateValue
           'Set IsDeleted depending upon whether a valid DeletedDate has been saved.
           Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
           mDataRow("DeletedDate") = value
       End Set
   End Property

#End Region

   #Region " CreatedDateTime "
       ''' <summary>
       ''' Only AddNew sets this value, using the local clock. The INSERT column list omits
       ''' CreatedDateTime, so the value set by AddNew is not written by a save. A DBNull column
       ''' reads back as Nothing, which is DateTime.MinValue.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
	<System.ComponentModel.DisplayName("Created Date Time")> _
       <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public ReadOnly Property CreatedDateTime As DateTime
       Get
           If IsDBNull(mDataRow("CreatedDateTime")) Then
               Return Nothing
           Else
               Return CType(mDataRow("CreatedDateTime"), System.DateTime)
           End If
       End Get
   End Property

   #End Region

   #Region " ConcurTimeStamp "
       ''' <summary>
       ''' Row-version bytes used for optimistic concurrency. They are sent as the UPDATE guard and
       ''' refreshed from the database after each save, and the UI hint hides them in generated
       ''' forms. A DBNull column, as on a fresh row, reads back as Nothing.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
       <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
Public Overrides Property ConcurTimeStamp() As Byte()
       Get
           If IsDBNull(mDataRow("ConcurTimeStamp")) Then
               Return Nothing
           Else
               Return CType(mDataRow("ConcurTimeStamp"), System.Byte())
           End If
       End Get
       Set(value As Byte())
           mDataRow("ConcurTimeStamp") = value

       End Set
   End Property

   #End Region

   #Region " SupplierModuleId "
       ''' <summary>
       ''' A required foreign key with the same -1 default and the same lazy companion property as
       ''' the other id columns.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "SupplierModuleId")> _
	<System.ComponentModel.DisplayName("Supplier Module")> _
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier Module is required")> _
<System.ComponentModel.DataAnnotations.UIHint("DDLSupplierModules")> _
       <RadListFilter(True,0)> _
Public Property SupplierModuleId As Integer
       Get
           Return CType(mDataRow("SupplierModuleId"), System.Int32)
       End Get
       Set(value As Integer)
           mDataRow("SupplierModuleId") = value

       End Set
   End Property
   Dim _supplierModule As BusinessObjects.SupplierModule = Nothing
   ''' <summary>
   ''' Uses the same cache-and-reopen pattern as PaymentPool, keyed on SupplierModuleId.
   ''' </summary>
   Public ReadOnly Property SupplierModule As BusinessObjects.SupplierModule
       Get
           If _supplierModule Is Nothing Then
               _supplierModule = New BusinessObjects.SupplierModule(mSysArgs, mDbTransaction)
               _supplierModule.AddNew()
           End If
           With _supplierModule
               If CInt(.ID()) <> SupplierModuleId Then
                   If SupplierModuleId = -1 Then
                       .AddNew()
                   Else
                       Dim res1 As IMethodResult
                       res1 = .OpenRecord(SupplierModuleId)
                       If res1.Result <> IMethodResult.MethodResultStatus.Pass Then
                           _supplierModule = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + res1.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _supplierModule
       End Get
   End Property

   #End Region

   #Region " PackrunId "
       ''' <summary>
       ''' PackrunId is required. FetchList's INNER JOIN to Packrun needs it to match an existing
       ''' Packrun row for the invoice to appear in that grid.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "PackrunId")> _
	<System.ComponentModel.DisplayName("Packrun")> _
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun is required")> _
<System.ComponentModel.DataAnnotations.UIHint("DDLPackruns")> _
       <RadListFilter(True,0)> _
Public Property PackrunId As Integer
       Get
           Return CType(mDataRow("PackrunId"), System.Int32)
       End Get
       Set(value As Integer)
           mDataRow("PackrunId") = value

       End Set
   End Property
   Dim _packrun As BusinessObjects.Packrun = Nothing
   ''' <summary>
   ''' Uses the same lazy pattern, keyed on PackrunId. A failed open raises ApplicationException
   ''' carrying the Packrun class name and the error text of its open result.
   ''' </summary>
   Public ReadOnly Property Packrun As BusinessObjects.Packrun
       Get
           If _packrun Is Nothing Then
               _packrun = New BusinessObjects.Packrun(mSysArgs, mDbTransaction)
               _packrun.AddNew()
           End If
           With _packrun
               If CInt(.ID()) <> PackrunId Then
                   If PackrunId = -1 Then
                       .AddNew()
                   Else
                       Dim res1 As IMethodResult
                       res1 = .OpenRecord(PackrunId)
                       If res1.Result <> IMethodResult.MethodResultStatus.Pass Then
                           _packrun = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + res1.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _packrun
       End Get
   End Property

   #End Region

   #Region " Exported "
       ''' <summary>
       ''' The Boolean flags default to False in mDataTableInit, and AddNew sets Exported to False
       ''' again explicitly. The getters cast directly, so a DBNull column raises.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "Exported")> _
	<System.ComponentModel.DisplayName("Exported")> _
       <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
Public Property Exported As Boolean
       Get
           Return CType(mDataRow("Exported"), System.Boolean)
       End Get
       Set(value As Boolean)
           mDataRow("Exported") = value

       End Set
   End Property

   #End Region

   #Region " AdditionalNote "
       ''' <summary>
       ''' Multiline free text, trimmed on set. It has no length attribute and ValidateRecord does
       ''' not check it.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "AdditionalNote")> _
	<System.ComponentModel.DisplayName("Additional Note")> _
       <System.ComponentModel.DataAnnotations.DataTypeAttribute(DataType.MultilineText)> _
Public Property AdditionalNote As String
       Get
           Return CType(mDataRow("AdditionalNote"), System.String)
       End Get
       Set(value As String)
           mDataRow("AdditionalNote") = Trim(value)

       End Set
   End Property

   #End Region

   #Region " Emailed "
       <RadPropertyKey(TABLE_NAME, "Emailed")> _
	<System.ComponentModel.DisplayName("Emailed")> _
       <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
Public Property Emailed As Boolean
       Get
           Return CType(mDataRow("Emailed"), System.Boolean)
       End Get
       Set(value As Boolean)
           mDataRow("Emailed") = value

       End Set
   End Property

   #End Region

   #Region " ExportedToBanking "
       <RadPropertyKey(TABLE_NAME, "ExportedToBanking")> _
	<System.ComponentModel.DisplayName("Exported To Banking")> _
       <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
Public Property ExportedToBanking As Boolean
       Get
           Return CType(mDataRow("ExportedToBanking"), System.Boolean)
       End Get
       Set(value As Boolean)
           mDataRow("ExportedToBanking") = value

       End Set
   End Property

   #End Region

   #Region " ExportedFile "
       ''' <summary>
       ''' Both export text fields are trimmed and capped at 50 characters by attribute.
       ''' ExportedTime is stored as text, not as a DateTime.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "ExportedFile")> _
	<System.ComponentModel.DisplayName("Exported File")> _
	<System.ComponentModel.DataAnnotations.StringLength(50)> _
Public Property ExportedFile As String
       Get
           Return CType(mDataRow("ExportedFile"), System.String)
       End Get
       Set(value As String)
           mDataRow("ExportedFile") = Trim(value)

       End Set
   End Property

   #End Region

   #Region " ExportedTime "
       <RadPropertyKey(TABLE_NAME, "ExportedTime")> _
	<System.ComponentModel.DisplayName("Exported Time")> _
	<System.ComponentModel.DataAnnotations.StringLength(50)> _
Public Property ExportedTime As String
       Get
           Return CType(mDataRow("ExportedTime"), System.String)
       End Get
       Set(value As String)
           mDataRow("ExportedTime") = Trim(value)

       End Set
   End Property

   #End Region

   #Region " PaymentAccountPaymentId "
       ''' <summary>
       ''' A required foreign key. ValidateRecord rejects 0, and the lazy PaymentAccountPayment
       ''' property below treats -1 as a blank record.
       ''' </summary>
       <RadPropertyKey(TABLE_NAME, "PaymentAccountPaymentId")> _
	<System.ComponentModel.DisplayName("Payment Account Payment")> _
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Account Payment is required")> _
<System.ComponentModel.DataAnnotations.UIHint("DDLPaymentAccountPayments")> _
       <RadListFilter(True,0)> _
Public Property PaymentAccountPaymentId As Integer
       Get
           Return CType(mDataRow("PaymentAccountPaymentId"), System.Int32)
       End Get
       Set(value As Integer)
           mDataRow("PaymentAccountPaymentId") = value

       End Set
   End Property
   Dim _paymentAccountPayment As BusinessObjects.PaymentAccountPayment = Nothing
   ''' <summary>
   ''' Uses the same cache-and-reopen pattern, keyed on PaymentAccountPaymentId.
   ''' </summary>
   Public ReadOnly Property PaymentAccountPayment As BusinessObjects.PaymentAccountPayment
       Get
           If _paymentAccountPayment Is Nothing Then
               _paymentAccountPayment = New BusinessObjects.PaymentAccountPayment(mSysArgs, mDbTransaction)
               _paymentAccountPayment.AddNew()
           End If
           With _paymentAccountPayment
               If CInt(.ID()) <> PaymentAccountPaymentId Then
                   If PaymentAccountPaymentId = -1 Then
                       .AddNew()
                   Else
                       Dim res1 As IMethodResult
                       res1 = .OpenRecord(PaymentAccountPaymentId)
                       If res1.Result <> IMethodResult.MethodResultStatus.Pass Then
                           _paymentAccountPayment = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + res1.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _paymentAccountPayment
       End Get
   End Property

   #End Region

   #Region " PaymentAccountId "
       <RadPropertyKey(TABLE_NAME, "PaymentAccountId")> _
	<System.ComponentModel.DisplayName("Payment Account")> _
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Account is required")> _
<System.ComponentModel.DataAnnotations.UIHint("DDLPaymentAccounts")> _
       <RadListFilter(True,0)> _
Public Property PaymentAccountId As Integer
       Get
           Return CType(mDataRow("PaymentAccountId"), System.Int32)
       End Get
       Set(value As Integer)
           mDataRow("PaymentAccountId") = value

       End Set
   End Property
   Dim _paymentAccount As BusinessObjects.PaymentAccount = Nothing
   ''' <summary>
   ''' Uses the same lazy pattern, keyed on PaymentAccountId. The column is inserted and updated,
   ''' but FetchList has no join for it, so the grid query shows no account columns.
   ''' </summary>
   Public ReadOnly Property PaymentAccount As BusinessObjects.PaymentAccount
       Get
           If _paymentAccount Is Nothing Then
               _paymentAccount = New BusinessObjects.PaymentAccount(mSysArgs, mDbTransaction)
               _paymentAccount.AddNew()
           End If
           With _paymentAccount
               If CInt(.ID()) <> PaymentAccountId Then
                   If PaymentAccountId = -1 Then
                       .AddNew()
                   Else
                       Dim res1 As IMethodResult
                       res1 = .OpenRecord(PaymentAccountId)
                       If res1.Result <> IMethodResult.MethodResultStatus.Pass Then
                           _paymentAccount = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + res1.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _paymentAccount
       End Get
   End Property

   #End Region

   #Region " PaymentAdviceEmailed "
       <RadPropertyKey(TABLE_NAME, "PaymentAdviceEmailed")> _
	<System.ComponentModel.DisplayName("Payment Advice Emailed")> _
       <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
Public Property PaymentAdviceEmailed As Boolean
       Get
           Return CType(mDataRow("PaymentAdviceEmailed"), System.Boolean)
       End Get
       Set(value As Boolean)
           mDataRow("PaymentAdviceEmailed") = value

       End Set
   End Property

#End Region

	''' <summary>
	''' Like PaymentInvoiceCostLines, this queries afresh on every read using the invoice id and
	''' CreatedDateTime. DeleteChildren removes the same lines through a PaymentInvoiceId filter.
	''' </summary>
	Public ReadOnly Property PaymentInvoiceLines() As List(Of PaymentInvoiceLine)
		Get
			Dim obj As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
			Return obj.ListAsPaymentInvoiceLinesByPaymentInvoiceId(CType(Me.ID, Integer), CreatedDateTime)
		End Get
	End Property

#End Region 'Properties


	#Region " Methods "

       ''' <summary>
       ''' Starts a blank record. mDataTableInit gives the columns their defaults: key 0, foreign
       ''' keys -1, empty strings, EmptyDateValue dates and False flags. OldId 0 means there is no
       ''' stored row to guard, and mbIsNew makes the next SaveRecord insert.
       ''' </summary>
       Public Overrides Sub AddNew()
           mbIsNew = True
           OldId = 0
           Me.RecordIsDeleted = False
           mDataRow = CreateDataRow()

		'SET DEFAULT VALUES FOR A NEW ROW -------------------
           mDataRow("CreatedDateTime") = DateTime.Now
           ' CreatedDateTime has no column default, so it is stamped with the local clock just
           ' above. DeletedDate is set empty here so the record counts as active.
           mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
		Exported = False
       End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy. Every column value stays, but the key and
	''' OldId become 0 and mbIsNew is set, so the next save inserts and SCOPE_IDENTITY supplies a
	''' new id. The copied InvoiceNumber fails the uniqueness check in ValidateRecordUsingDatabase
	''' unless it is changed first, because the original row has a different id.
	''' </summary>
	Public Overrides Sub Clone()
           mbIsNew = True
           'Copy all values except the Primary Key

           OldId = 0
		mDataRow("PaymentInvoiceId")=0
       End Sub
       ''' <summary>
       ''' Kept as an override so the id-based overload below can call the filter version by name.
       ''' </summary>
       Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
           Return MyBase.RecordExists(filterArgs)
       End Function

       ''' <summary>
       ''' DBNull answers False without a query. Any other value is converted with CInt, where
       ''' Nothing becomes 0, and looked up by id. The filter is cleared before the id is set, so
       ''' the constructor's deleted-date parameter does not take part in the lookup.
       ''' </summary>
       Public Overrides Function RecordExists(value As Object) As Boolean
           If IsDBNull(value) Then
               Return False
           Else
               Dim filterArgs As New FilterArguments
               With filterArgs
                   .ClearFilterParameters()
                   .Id("=") = CInt(value)
               End With
               Return RecordExists(filterArgs)
           End If
       End Function

       ''' <summary>
       ''' Passes the caller's row to the base together with a model row taken from a fresh
       ''' PaymentInvoice's own table and the FieldNames column list.
       ''' </summary>
       Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
           Dim converted As New PaymentInvoice(mSysArgs, mDbTransaction)
           Dim modelRow As DataRow = converted.mDataTable.NewRow
		MyBase.InitDataRow(dataRow, modelRow, PaymentInvoice.FieldNames.ToArray)
       End Sub

       ''' <summary>
       ''' Looks up an id from code text through the base generic method, typed as Integer to match
       ''' PaymentInvoiceId.
       ''' </summary>
       Public Function GetIdByCode(value as String) As Integer
           Return MyBase.GetIdByCode(of Integer)(value)
       End Function

       ''' <summary>
       ''' Returns the same array as FieldNames.ToArray, in the same order as the SELECT column
       ''' lists.
       ''' </summary>
       Public Overrides Function GetFieldNames() As String()
           Return PaymentInvoice.FieldNames.ToArray
       End Function

       ''' <summary>
       ''' CInt(value) = Nothing compares against Integer 0. An id of 0 or Nothing therefore returns
       ''' NoIdentitySpecified without a query. For example, OpenRecord(0) fails at once, while
       ''' OpenRecord(15) filters on PaymentInvoiceId = 15. A value that CInt cannot convert raises
       ''' an exception here.
       ''' </summary>
       Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
           If CInt(value) = Nothing Then
                Return New MethodResult(IMethodResult.MethodResultStatus.NoIdentitySpecified, "Unable to open record where Id has not been specified.")
           Else
               Dim filterArgs As New FilterArguments
               With filterArgs
                   .ClearFilterParameters()
                   .Id("=") = CInt(value)
               End With
               Return OpenRecordByFilterArguments(filterArgs)
           End If
       End Function

       Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
           Return MyBase.OpenRecordByFilterArguments(filterArgs)
       End Function

       ''' <summary>
       ''' Filters on InvoiceNumber alone after clearing the parameters, so the constructor's
       ''' deleted-date parameter does not limit which row is opened.
       ''' </summary>
       Public Function OpenRecordByInvoiceNumber(invoiceNumber As String) As IMethodResult
           Dim filterArgs As New FilterArguments()
           With filterArgs
               .ClearFilterParameters()
               .InvoiceNumber("=") = invoiceNumber
           End With
           Return OpenRecordByFilterArguments(filterArgs)
       End Function

       ''' <summary>
       ''' Builds the same filter as OpenRecordByInvoiceNumber, but only asks whether a matching row
       ''' exists.
       ''' </summary>
       Public Function RecordExistsForInvoiceNumber(invoiceNumber As String) As Boolean
           Dim filterArgs As New FilterArguments()
           With filterArgs
               .ClearFilterParameters()
               .InvoiceNumber("=") = invoiceNumber
           End With
           Return RecordExists(filterArgs)
       End Function


       Public Overloads Overrides Function SaveRecord() As IMethodResult
           Return MyBase.SaveRecord
       End Function

       ''' <summary>
       ''' Saves in one of two ways. For Wcf and Web clients the provider saves the whole object,
       ''' and no local step runs. For other clients the record is validated in memory and against
       ''' the database, an unchanged valid record returns Pass without a command, and otherwise an
       ''' INSERT or UPDATE is executed. eAction is fixed before saving because mbIsNew is cleared
       ''' on success, and the audit and broadcast must still report new or edited.
       ''' </summary>
       Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
           
           Dim result As New MethodResult
           Dim eAction As IObjectEvents.zalbeRexAction
           If mbIsNew Then
               eAction = IObjectEvents.zalbeRexAction.sIsNew
           Else
               eAction = IObjectEvents.zalbeRexAction.sIsEdited
           End If

           ' ClientType decides where the work happens. The Wcf and Web branch returns from inside
           ' the Select, so everything after End Select runs only for local clients.
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   Dim r As New MethodResult
                   If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                       If broadCastEvents Then Broadcast(eAction, Me.ID)
                       r.Result = IMethodResult.MethodResultStatus.Pass
                   Else
                       r.Result = IMethodResult.MethodResultStatus.Fail
                   End If
                   Return r

               Case Else
                   ' Reset first so that a conflict flag from an earlier attempt does not carry
                   ' over. It is set again only when the command affects no row.
                   ReOpenRequired = False
                   ' Field errors and database errors go into one list, so the caller sees every
                   ' problem at once. Any error stops the save before a command is built.
                   Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
                   Me.ValidateRecordUsingDatabase(errors)

                   If errors.Count > 0 Then
                        Return New MethodResult(errors)
                   ElseIf Not Me.HasChanges Then
                       Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                   End If
               End Select

               Try
                   ' mbIsNew decides the SQL text and is also passed as bIsInsert, which sets the
                   ' timestamp parameter's direction.
                   Dim cmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                   ' Zero affected rows means the WHERE clause matched nothing, because the id or
                   ' the timestamp no longer matches the stored row. ReOpenRequired tells the
                   ' caller to reload before trying again.
                   If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                       ReOpenRequired = True
                       Return New MethodResult(IMethodResult.MethodResultStatus.AnotherUserConflict)
                   End If

                   ' Only an insert has a new identity to collect. The ReturnId output parameter
                   ' was filled by the SCOPE_IDENTITY select in the same batch.
                   If mbIsNew Then mDataRow("PaymentInvoiceId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                   ' The literal is non-empty, so the refreshed timestamp is always copied back.
                   ' Without it, the next UPDATE would send the old value and end in the conflict
                   ' branch.
                   If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                   ' Audit and broadcast run only after the command succeeded. AcceptChanges then
                   ' commits the row's pending values as its original values.
                   SaveRecordAudit(eAction)
                   mDataRow.AcceptChanges()
                   If broadCastEvents Then Broadcast(eAction, Me.ID)
                   ' CreateUpdateDbCommand and IsTimeStampCurrent both key on OldId, so it must
                   ' move to the saved id before the next save. After an insert it changes from 0
                   ' to the new identity.
                   OldId = Me.ID ' For next update
                   mbIsNew = False
                   result.Result = IMethodResult.MethodResultStatus.Pass
               Catch ex As Exception
                   ' An exception at any step is wrapped into the returned result rather than
                   ' thrown. Steps after the failing one do not run.
                   result = New MethodResult("Error Saving Payment Invoice", ex)
               End Try
           Return result

       End Function
       ''' <summary>
       ''' For Wcf and Web clients, the provider handles the whole checked-list update. Locally,
       ''' checked values are handled first and unchecked values second. The first failing save or
       ''' delete is returned at once, and changes already made stay in place.
       ''' </summary>
       Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   Dim res As New MethodResult
                   If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                       res.Result = IMethodResult.MethodResultStatus.Pass
                   Else
                       res.Result = IMethodResult.MethodResultStatus.Fail
                   End If
                   Return res
           End Select

           Dim parentKeyValue As Integer = parentId
           Dim filterArgs As New FilterArguments
           With filterArgs
               For i As Integer = 0 To checkedValues.Length - 1
                   ' Each element is converted to Integer implicitly, so a non-numeric entry
                   ' raises before any work is done for it.
                   Dim checkedValue As Integer = checkedValues(i)
                   .ClearFilterParameters()
                   ' INSERT SELECTION ---------------------------------------
                   If Not Me.RecordExists(filterArgs) Then
                       ' AddNew replaces mDataRow, so this object no longer holds whatever record
                       ' it had loaded. The save runs without broadcasting.
                       Me.AddNew()
                       Dim saveRes As IMethodResult = SaveRecord(false)
                       If saveRes.Result <> IMethodResult.MethodResultStatus.Pass Then Return saveRes
                   End If
               Next
			For j As Integer = 0 To unCheckedValues.Length - 1
				Dim uncheckedValue As Integer = unCheckedValues(j)
				.ClearFilterParameters()
				.Id("=") = uncheckedValue
				' DELETE SELECTION ---------------------------------------
				If Me.RecordExists(filterArgs) Then
					' EnforceDelete is set on this instance and stays True after the loop, so
					' later deletes through the same object are also enforced.
					Me.EnforceDelete = True
					' Deletes by the id filter with broadcasting off and warnings ignored.
					Dim deleteRes As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
					If deleteRes.Result <> IMethodResult.MethodResultStatus.Pass Then Return deleteRes
				End If
			Next
           End With
           Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
       End Function

       Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
           Get
               Return MyBase.HasChanges 
           End Get
       End Property

  
       ''' <summary>
       ''' The branch tests mbIsNew while the parameters use bIsInsert. SaveRecord passes mbIsNew
       ''' for both, so the SQL text and the timestamp direction agree.
       ''' </summary>
       Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As Global.System.Data.Common.DbCommand
           Dim myDbCommand As Global.System.Data.Common.DbCommand
           If mbIsNew Then
			myDbCommand = Me.CreateInsertDbCommand(myDb)
           Else
			myDbCommand = Me.CreateUpdateDbCommand(myDb)
           End If
           Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
           Return myDbCommand
       End Function

       ''' <summary>
       ''' Lists every column except PaymentInvoiceId, CreatedDateTime and ConcurTimeStamp, which
       ''' are not sent. The trailing SELECT in the same batch reads SCOPE_IDENTITY for the new id
       ''' and fetches that row's fresh ConcurTimeStamp into the output parameters, so no second
       ''' round trip is needed.
       ''' </summary>
       Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
           Dim sql As New System.Text.StringBuilder
           sql.Append("INSERT INTO [dbo].[PaymentInvoice](")
           sql.Append("PaymentPoolId")
           sql.Append(", SupplierId")
           sql.Append(", InvoiceNumber")
           sql.Append(", InvoiceDate")
           sql.Append(", DeletedDate")
           sql.Append(", SupplierModuleId")
           sql.Append(", PackrunId")
           sql.Append(", Exported")
           sql.Append(", AdditionalNote")
           sql.Append(", Emailed")
           sql.Append(", ExportedToBanking")
           sql.Append(", ExportedFile")
           sql.Append(", ExportedTime")
           sql.Append(", PaymentAccountPaymentId")
           sql.Append(", PaymentAccountId")
           sql.Append(", PaymentAdviceEmailed")
           sql.Append(") VALUES(")
           sql.Append(" @PaymentPoolId")
           sql.Append(", @SupplierId")
           sql.Append(", @InvoiceNumber")
           sql.Append(", @InvoiceDate")
           sql.Append(", @DeletedDate")
           sql.Append(", @SupplierModuleId")
           sql.Append(", @PackrunId")
           sql.Append(", @Exported")
           sql.Append(", @AdditionalNote")
           sql.Append(", @Emailed")
           sql.Append(", @ExportedToBanking")
           sql.Append(", @ExportedFile")
           sql.Append(", @ExportedTime")
           sql.Append(", @PaymentAccountPaymentId")
           sql.Append(", @PaymentAccountId")
           sql.Append(", @PaymentAdviceEmailed")
           sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoice] WHERE PaymentInvoiceId= SCOPE_IDENTITY()") 'Postgres @ReturnId = lastval()
           Return myDb.GetSqlStringCommand(sql.ToString)
       End Function

       ''' <summary>
       ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both
       ''' the old id and the timestamp read with the record, so a row changed since then matches
       ''' nothing. The trailing SELECT returns the id and the new timestamp.
       ''' </summary>
       Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
           Dim sql As New System.Text.StringBuilder
           sql.Append("UPDATE [dbo].[PaymentInvoice] SET ")
           sql.append(Me.SaveRecordUpdateSQLGet)
           sql.Append(" WHERE PaymentInvoiceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
           sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoice] WHERE PaymentInvoiceId=@WhereId") 'Postgres left(@ConcurTimeStamp::text, 4)::bigint) (xmin increases internally each update transaction.
           Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
           ' WhereId is OldId, not the current ID, so the row is found by the key under which it
           ' was loaded or last saved.
           myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
           return cmd
       End Function

       ''' <summary>
       ''' Adds one input parameter for each inserted column, in the order of the INSERT
       ''' placeholders. Each name must match a placeholder, and the InvoiceNumber name comes from
       ''' DISPLAY_FIELDNAME. The command is cast to SqlCommand, so a non-SQL Server command raises
       ''' InvalidCastException here.
       ''' </summary>
       Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As Global.System.Data.Common.DbCommand, bIsInsert As Boolean)
           myDb.AddInParameter(myDbCommand, "PaymentPoolId", DbType.Int32, PaymentPoolId)
           myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
           myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, InvoiceNumber)
           myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, InvoiceDate)
           myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
           myDb.AddInParameter(myDbCommand, "SupplierModuleId", DbType.Int32, SupplierModuleId)
           myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
           myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Exported)
           myDb.AddInParameter(myDbCommand, "AdditionalNote", DbType.String, AdditionalNote)
           myDb.AddInParameter(myDbCommand, "Emailed", DbType.Boolean, Emailed)
           myDb.AddInParameter(myDbCommand, "ExportedToBanking", DbType.Boolean, ExportedToBanking)
           myDb.AddInParameter(myDbCommand, "ExportedFile", DbType.String, ExportedFile)
           myDb.AddInParameter(myDbCommand, "ExportedTime", DbType.String, ExportedTime)
           myDb.AddInParameter(myDbCommand, "PaymentAccountPaymentId", DbType.Int32, PaymentAccountPaymentId)
           myDb.AddInParameter(myDbCommand, "PaymentAccountId", DbType.Int32, PaymentAccountId)
           myDb.AddInParameter(myDbCommand, "PaymentAdviceEmailed", DbType.Boolean, PaymentAdviceEmailed)
           Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
           ' On insert the timestamp parameter only receives the value. On update it also carries
           ' the in-memory timestamp into the WHERE clause.
           If bIsInsert Then
               p.Direction = ParameterDirection.Output
           Else
               p.Direction = ParameterDirection.InputOutput
               p.Value = ConcurTimeStamp
           End If
		' ReturnId is output only. The insert fills it from SCOPE_IDENTITY and the update echoes
		' @WhereId, but SaveRecord reads it only after an insert.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
       End Sub

       ''' <summary>
       ''' Runs in-memory checks only and makes no database call. Integer ids are compared with
       ''' Nothing, which is 0, so an id of exactly 0 is reported as missing. InvoiceDate counts as
       ''' missing while it still holds EmptyDateValue. Every failing field adds its own entry, so
       ''' several messages can come back together.
       ''' </summary>
       Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
           Dim results As New List(Of IValidateRecordResult)

		If PaymentPoolId = Nothing Then results.Add(New ValidateRecordResult("PaymentPoolId", "Payment Pool must be specified."))
		If SupplierId = Nothing Then results.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
		If String.IsNullOrEmpty(InvoiceNumber) Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Invoice Number must be specified."))
		If InvoiceDate = Constants.EmptyDateValue Then results.Add(New ValidateRecordResult("InvoiceDate", "Invoice Date must be specified."))
		If SupplierModuleId = Nothing Then results.Add(New ValidateRecordResult("SupplierModuleId", "Supplier Module must be specified."))
		If PackrunId = Nothing Then results.Add(New ValidateRecordResult("PackrunId", "Packrun must be specified."))
		If PaymentAccountPaymentId = Nothing Then results.Add(New ValidateRecordResult("PaymentAccountPaymentId", "Payment Account Payment must be specified."))
		If PaymentAccountId = Nothing Then results.Add(New ValidateRecordResult("PaymentAccountId", "Payment Account must be specified."))
           Return results
       End Function

       ''' <summary>
       ''' Runs after ValidateRecord and appends to the same list. The duplicate check clears the
       ''' default parameters and counts rows that share this invoice number but have a different
       ''' id, which is why the message mentions deleted records. A new record has ID 0, so any
       ''' stored row with the same number counts.
       ''' </summary>
       Protected Overridable Sub ValidateRecordUsingDatabase(errors as List(Of IValidateRecordResult))
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.InvoiceNumber("=") = InvoiceNumber
			.Id("<>") = Me.ID
		End With
		If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Invoice Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		' The timestamp result goes into the same list, so a concurrency conflict and field errors
		' are reported together.
		If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
       End Sub

       ''' <summary>
       ''' Asks the base check whether the stored row found by OldId still carries the timestamp
       ''' held in memory. For a new record, OldId is 0 and the timestamp is Nothing.
       ''' </summary>
       Public Overloads Overrides Function IsTimeStampCurrent() As Boolean
           ' The literal is non-empty, so the filter branch always runs.
           If "ConcurTimeStamp".Length = 0 Then
               Return True
           Else
               Dim filterArgs As New FilterArguments
               With filterArgs
				.ClearFilterParameters()
				.Id("=") = OldId
                   .ConcurTimeStamp("=") = ConcurTimeStamp
               End With
               Return MyBase.IsTimeStampCurrent(filterArgs)
           End If
       End Function
#End Region

#Region " Delete Methods "

	''' <summary>
	''' Local deletes follow a fixed order: open the record, run DeleteRecordOK, delete the
	''' children, run the delete command, then audit and broadcast. Any failing step returns its
	''' result and stops the later ones. Wcf and Web clients hand the whole operation, including
	''' EnforceDelete, to the provider.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean,ByVal ignoreWarnings As Boolean) As IMethodResult
		' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" is a
		' different type, so it passes this check and is then rejected as id 0 by OpenRecord.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NoIdentitySpecified, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentInvoiceId has not been specified.")
		End If

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   Dim res As New MethodResult
                   If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                       If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.sIsDeleted, value)
                       res.Result = IMethodResult.MethodResultStatus.Pass
                   Else
                       res.Result = IMethodResult.MethodResultStatus.Fail
                   End If
                   Return res
           End Select

		Try
			' Opening loads mDataRow, so from here on this instance holds the record being
			' deleted, and Me.DeletedDate refers to it.
			Dim result As IMethodResult = Me.OpenRecord(value)
			' And binds tighter than AndAlso, so the server date is fetched only when the open
			' passed. A record whose DeletedDate is earlier than that date returns Pass without
			' further work unless EnforceDelete is set.
			If result.Result = IMethodResult.MethodResultStatus.Pass AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
               If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result
			'Performs DeleteOK to confirm there are no reasons why this record cannot be deleted.

			result = DeleteRecordOK(value, True)
			' DeleteRecordOK was called with ignoreWarnings True, so on this path only an error
			' message can stop the delete.
			If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

			'Deletes all child records
			result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
			' Children are removed before the parent's own delete command runs. If a child step
			' fails, the method returns before the parent row is touched.
			If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CType(value, Integer)
			End With
			' The delete SQL comes from the base CreateDeleteDbCommand. The Using block disposes
			' the command once it has run, even if it throws.
			Using sp As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
				Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sp)
			End Using
			' The in-memory flag is set only after the command succeeded, and before audit and
			' broadcast.
			Me.RecordIsDeleted = True
			DeleteRecordAudit()
			If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.sIsDeleted, value)
			Return New MethodResult (IMethodResult.MethodResultStatus.Pass)
		Catch ex As Exception
			' A SqlException with this error number is reported through the shared foreign key
			' message. Any other exception keeps its own text.
			If TypeOf(ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
				Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			Else
				Return New MethodResult ("Error Deleting 'Payment Invoice' Record: " & ex.Message, ex)
			End If
		End Try
	End Function

	''' <summary>
	''' Wcf and Web clients get the provider's verdict, and any failure is reported as
	''' NoIdentitySpecified. Locally the result starts as NoIdentitySpecified and is judged in
	''' order: an error message returns it unchanged, ignoreWarnings returns a new Pass, a warning
	''' message returns it unchanged, and otherwise its status is switched to Pass.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object,ByVal ignoreWarnings As Boolean) As IMethodResult
           Dim result As New MethodResult(IMethodResult.MethodResultStatus.NoIdentitySpecified)

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                       result.Result = IMethodResult.MethodResultStatus.Pass
                   Else
                       result.Result = IMethodResult.MethodResultStatus.NoIdentitySpecified
                   End If
                   Return result
           End Select

           Dim objNameAsWords As String = Me.ClassNameAsWords
           If Len(result.ErrorMessage) > 0 Then
               Return result
           ElseIf ignoreWarnings Then
               Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
           ElseIf Len(result.WarningMessage) > 0 Then
               Return result
           Else
               result.Result = IMethodResult.MethodResultStatus.Pass
               Return result
           End If
       End Function

       ''' <summary>
       ''' Passes the base a fresh PaymentInvoice built with the system arguments only, so that
       ''' worker instance is not given this object's transaction.
       ''' </summary>
       Public Overloads Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings as Boolean, allowEnforcedDelete As Boolean) As IMethodResult
           Return DeleteRecordsByIds(New PaymentInvoice(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
       End Function

	''' <summary>
	''' Uses a new FilterArguments, so the only parameter is the default deleted-date one added by
	''' its constructor. Events are not broadcast and warnings are not ignored.
	''' </summary>
	Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, false, false)
	End Function

       ''' <summary>
       ''' Removes three kinds of dependent rows in order: cost lines, invoice lines, then invoice
       ''' approvals. Each step uses a new helper with this object's system arguments and
       ''' transaction, and copies EnforceDelete onto it. The first failure is returned and later
       ''' steps are skipped, and this method does not undo deletions already made. Exceptions are
       ''' caught and returned as a failed result.
       ''' </summary>
       Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
           Try
			Dim deleteChildResult As IMethodResult

               Dim PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
               PaymentInvoiceCostLine.EnforceDelete = Me.EnforceDelete
               ' Cost lines are deleted through their own by-invoice method, which also receives
               ' the caller's broadcast and warning flags.
               deleteChildResult = PaymentInvoiceCostLine.DeleteRecordsByPaymentInvoiceId(CType(value, Integer), broadCastEvents, ignoreWarnings)
               If deleteChildResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return deleteChildResult

               Dim childPaymentInvoiceLine As PaymentInvoiceLine
               childPaymentInvoiceLine = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
               childPaymentInvoiceLine.EnforceDelete = Me.EnforceDelete
               Dim filterArgs As New PaymentInvoiceLine.FilterArguments
               filterArgs.PaymentInvoiceId("=") = CType(value, Integer)
			' Invoice lines are bulk-deleted through a PaymentInvoiceId filter, with True as the
			' second argument whatever EnforceDelete is.
			Dim deleteJoinResult as IMethodResult = childPaymentInvoiceLine.BulkDeleteRecordsByFilterArguments(filterArgs, true)
               If deleteJoinResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return deleteJoinResult

			Dim childInvoiceApproval As New InvoiceApproval(mSysArgs, mDbTransaction)
			childInvoiceApproval.EnforceDelete = Me.EnforceDelete
			' Approvals are matched on both InvoiceId and the InvoiceTypeIds list set below. The
			' bulk delete then receives EnforceDelete as its second argument.
			Dim filterArgsApproval As New InvoiceApproval.FilterArguments
			filterArgsApproval.InvoiceTypeIds("=") = New Integer() {11, 5}.ToList()  'Filter arguments values should always be consistent with other Filter Arguments.
			filterArgsApproval.InvoiceId("=") = CType(value, Integer)
			Dim deleteApprovalResult as IMethodResult = childInvoiceApproval.BulkDeleteRecordsByFilterArguments(filterArgsApproval, Me.EnforceDelete)
			If deleteApprovalResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return deleteApprovalResult
 
			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Payment Invoice", ex)
		End Try
	End Function

	''' <summary>
	''' Public entry point to the protected DeleteChildren. It lets callers clear dependent rows
	''' without deleting the invoice itself.
	''' </summary>
	Public Function DeleteAllChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Return Me.DeleteChildren(value, broadCastEvents, ignoreWarnings)
	End Function
	''' <summary>
	''' A new FilterArguments starts with the default deleted-date parameter. When EnforceDelete is
	''' set the parameters are cleared, so the by-foreign-key deletes below are not limited by it.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters
		Return filterArgs
	End Function
   	''' <summary>
   	''' Each DeleteRecordsBy method has the same shape: start from GetDeleteFilterArguments, add one
   	''' equality on a foreign key, and pass the caller's flags to DeleteRecordsByFilterArguments.
   	''' Example: DeleteRecordsBySupplierId(12, False, True) targets rows with SupplierId = 12,
   	''' without broadcasting and with warnings ignored.
   	''' </summary>
   	Public Function DeleteRecordsByPaymentPoolId(value As Integer, bBroadCastEvents as Boolean, bIgnoreWarnings as Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.PaymentPoolId("=") = value
	Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

   	Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents as Boolean, bIgnoreWarnings as Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.SupplierId("=") = value
	Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

   	Public Function DeleteRecordsBySupplierModuleId(value As Integer, bBroadCastEvents as Boolean, bIgnoreWarnings as Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.SupplierModuleId("=") = value
	Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

   	Public Function DeleteRecordsByPackrunId(value As Integer, bBroadCastEvents as Boolean, bIgnoreWarnings as Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.PackrunId("=") = value
	Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

   	Public Function DeleteRecordsByPaymentAccountPaymentId(value As Integer, bBroadCastEvents as Boolean, bIgnoreWarnings as Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.PaymentAccountPaymentId("=") = value
	Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

   	Public Function DeleteRecordsByPaymentAccountId(value As Integer, bBroadCastEvents as Boolean, bIgnoreWarnings as Boolean) As IMethodResult
	Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
	filterArgs.PaymentAccountId("=") = value
	Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function

	''' <summary>
	''' Works on a separate instance, so this object's own row is left as it was, and the condition
	''' on a non-empty literal always holds. The record is opened and its DeletedDate captured.
	''' DeletedDate is then reset to EmptyDateValue, which also clears RecordIsDeleted through the
	''' setter, and the record is saved. Any failure raises InvalidOperationException with the
	''' result's message before children are touched.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		If Not "DeletedDate".Length = 0 Then
			Dim obj As New PaymentInvoice(mSysArgs, mDbTransaction)
				Dim result As IMethodResult = obj.OpenRecord(value)
				If result.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New InvalidOperationException(result.ErrorMessage)
				' Example: a deletion stamp of 10:30 becomes 10:29, and that earlier time is what
				' the child lists receive.
				Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
				obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
				result = obj.SaveRecord()
				If result.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New InvalidOperationException(result.ErrorMessage)
				ReActivateChildRecords(value, originalDeletedDate)
		End If
	End Sub

	''' <summary>
	''' Lists the invoice's cost lines and invoice lines, using originalDeletedDate as the date
	''' argument, and calls ReActivateRecord on each child in turn. Nothing here catches exceptions,
	''' so one thrown by a child stops the remaining ones.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

		Dim PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
		Dim PaymentInvoiceCostLineList As List(Of PaymentInvoiceCostLine) = PaymentInvoiceCostLine.ListAsPaymentInvoiceCostLinesByPaymentInvoiceId(CType(value, Integer), originalDeletedDate)
		For Each c As PaymentInvoiceCostLine In PaymentInvoiceCostLineList
			c.ReActivateRecord(c.ID)
		Next

		Dim paymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
		Dim paymentInvoiceLineList As List(Of PaymentInvoiceLine) = paymentInvoiceLine.ListAsPaymentInvoiceLinesByPaymentInvoiceId(CType(value, Integer), originalDeletedDate)
		For Each c As PaymentInvoiceLine In paymentInvoiceLineList
			c.ReActivateRecord(c.ID)
		Next

	End Sub
#End Region

#Region " Field Methods "
       ''' <summary>
       ''' Runs the full-column SELECT with the caller's filter and no ORDER BY. It then builds one
       ''' PaymentInvoice per row, sharing this object's system arguments and transaction, and loads
       ''' each with OpenRecordByDataRow. An empty result gives an empty list.
       ''' </summary>
       Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of PaymentInvoice)
           Dim resultList As New List(Of PaymentInvoice)
           Dim sql As String = "SELECT  PaymentInvoiceId, PaymentPoolId, SupplierId, InvoiceNumber, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierModuleId, PackrunId, Exported, AdditionalNote, Emailed, ExportedToBanking, ExportedFile, ExportedTime, PaymentAccountPaymentId, PaymentAccountId, PaymentAdviceEmailed FROM [dbo].[PaymentInvoice]"
           Dim OrderBySql As String = String.Empty
           Dim dt As DataTable
		' The command is disposed once the DataTable is filled, so the rows are converted after
		' the query has finished.
		Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, OrderBySql)
               dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
           End Using
           For Each row As DataRow In dt.Rows
			Dim obj as New PaymentInvoice(mSysArgs, mDbTransaction)
               obj.OpenRecordByDataRow(row)
               resultList.Add(obj)
           Next
           Return resultList
       End Function
       ''' <summary>
       ''' Returns every row that passes a new filter, which carries the default deleted-date
       ''' parameter.
       ''' </summary>
       Public Overloads Function PaymentInvoices() As IQueryable(Of PaymentInvoice)
           Return PaymentInvoices(New FilterArguments)
       End Function

       ''' <summary>
       ''' Loads every matching row into memory first. Because AsQueryable wraps an array, later
       ''' LINQ operators run in memory and are not turned into SQL.
       ''' </summary>
       Private Overloads Function PaymentInvoices(filterArgs As IFilterArguments) As IQueryable(Of PaymentInvoice)
           Dim resultList As New List(Of PaymentInvoice)
           Dim sql As String = "SELECT  PaymentInvoiceId, PaymentPoolId, SupplierId, InvoiceNumber, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierModuleId, PackrunId, Exported, AdditionalNote, Emailed, ExportedToBanking, ExportedFile, ExportedTime, PaymentAccountPaymentId, PaymentAccountId, PaymentAdviceEmailed FROM [dbo].[PaymentInvoice]"
           Dim OrderBySql As String = String.Empty
           Dim dt As DataTable
           Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, OrderBySql)
               dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
           End Using
           For Each row As DataRow In dt.Rows
               Dim obj As New PaymentInvoice(mSysArgs, mDbTransaction)
               obj.OpenRecordByDataRow(row)
               resultList.Add(obj)
           Next
           Return resultList.ToArray.AsQueryable
       End Function


       #Region "Fetch Lists"
       ''' <summary>
       ''' The column alias becomes the header of the returned table, and LIST_SQL_ORDER_BY sorts by
       ''' invoice number.
       ''' </summary>
       Private Const LIST_SQL As String = "SELECT PaymentInvoiceId, InvoiceNumber As [Invoice Number] FROM [dbo].[PaymentInvoice]"
       Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceNumber"

       Public Overrides Function ListAsDataTable() As DataTable
           Return ListAsDataTable(New FilterArguments)
       End Function
       ''' <summary>
       ''' Wcf and Web clients get the provider's table. Locally, only an empty
       ''' OptionalStringArgument is supported and any other value raises NotImplementedException.
       ''' The WHERE text is built from the filter before CreateCommand combines the select, where
       ''' and order-by parts.
       ''' </summary>
       Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
           Dim result As DataTable

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
           End Select

           Dim selectSql As String, orderBySql As String, filterOption As String
           Select Case filterArgs.OptionalStringArgument
			Case ""
				selectSql = LIST_SQL
				orderBySql = LIST_SQL_ORDER_BY
				filterOption = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
           Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
           Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, filterOption)
               result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
           End Using
           Return result
       End Function


       Public Overrides Function FetchListForComboControl() As DataTable
           Return FetchListForComboControl(New FilterArguments)
       End Function
       ''' <summary>
       ''' In the empty-argument case orderBySql is assigned twice, and the second value wins, so
       ''' the list is ordered by payment pool description. The LEFT OUTER JOIN keeps invoices whose
       ''' pool row is missing, with a null Payment Pool. The display column is the pool
       ''' description, not the invoice number.
       ''' </summary>
       Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
           Dim orderBySql As String, selectSql As String, filterOption As String
           Select Case filterArgs.OptionalStringArgument
               Case ""		'Default sort order
                   filterOption = ""
                   orderBySql = ""
			selectSql = "SELECT  [dbo].[PaymentInvoice].PaymentInvoiceId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentInvoice]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentInvoice].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
			orderBySql = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
			Case Else
                   Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
           End Select
           Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
           Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, filterOption)
       End Function

	''' <summary>
	''' Reports whether the row's invoice number is unique within datTable. GetMappedFieldNames
	''' translates the field list before the comparison is made.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim displayMembers as string() = New String() {DISPLAY_FIELDNAME}
		displayMembers = Me.GetMappedFieldNames(displayMembers)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, displayMembers)
	End Function

       Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
           Dim orderBySql As String = String.Empty
           Return FetchList(filterArgs, orderBySql)
       End Function

       ''' <summary>
       ''' A Nothing filter becomes a new one that carries the default deleted-date parameter. The
       ''' grid query uses INNER JOINs to PaymentPool, Supplier, SupplierModule and Packrun, so an
       ''' invoice missing any of those rows is left out. This is also the query in which the
       ''' PaymentRunId filter, which targets PaymentPool, can be used.
       ''' </summary>
       Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
           If filterArgs Is Nothing Then filterArgs = New FilterArguments()
           Dim selectSql As String, selectJoinSql As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
			selectJoinSql = ""
			selectSql = "SELECT [dbo].[PaymentInvoice].PaymentInvoiceId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], [dbo].[SupplierModule].SupplierModuleId, [dbo].[SupplierModule].SupplierModuleDescription AS [Supplier Module], [dbo].[Packrun].PackrunId, [dbo].[Packrun].PackrunCode AS [Packrun], [dbo].[PaymentInvoice].InvoiceNumber AS [Invoice Number], [dbo].[PaymentInvoice].InvoiceDate AS [Invoice Date], [dbo].[PaymentInvoice].DeletedDate AS [Deleted Date], [dbo].[PaymentInvoice].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentInvoice].Exported, [dbo].[PaymentInvoice].AdditionalNote AS [Additional Note], [dbo].[PaymentInvoice].Emailed AS [Emailed], [dbo].[PaymentInvoice].PaymentAdviceEmailed AS [Payment Advice Emailed], [dbo].[PaymentInvoice].ExportedToBanking AS [Exported To Banking] FROM [dbo].[PaymentInvoice]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentInvoice].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[Supplier] ON [dbo].[PaymentInvoice].[SupplierId] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[SupplierModule] ON [dbo].[PaymentInvoice].[SupplierModuleId] = dbo.[SupplierModule].[SupplierModuleId] INNER JOIN dbo.[Packrun] ON [dbo].[PaymentInvoice].[PackrunId] = dbo.[Packrun].[PackrunId]"
               Case Else
                   Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
           End Select
           Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
           Return FetchList(filterArgs, selectSql, whereSql, orderBySql, selectJoinSql)
       End Function

       ''' <summary>
       ''' No local fetch names exist. Wcf and Web clients are served by the provider, and every
       ''' other call raises NotImplementedException naming the fetch and the type.
       ''' </summary>
       Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
           Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
               return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
           End Select
           Select Case fetchName
               Case Else
                   Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
           End Select
       End Function

       ''' <summary>
       ''' Works like FetchDataSet: remote clients delegate to the provider, and locally every
       ''' method name sets errmsg and returns False.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String ) As Boolean

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
           End Select

           Select Case methodName
               Case Else
                   errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                   Return False
           End Select
       End Function

       Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
       
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Web
                   return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
           End Select

           Select Case fetchName
               Case Else
                   errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                   Return False
           End Select
       End Function
       #End Region
       ''' <summary>
       ''' Passes Nothing as the filter, so CreateCommand gets no filter arguments at all.
       ''' PaymentInvoices(), by contrast, passes a new filter that carries the default deleted-date
       ''' parameter.
       ''' </summary>
       Public Function ListAsPaymentInvoices() As List(Of PaymentInvoice)
           Return ListAsPaymentInvoices(Nothing)
       End Function

       Private Function ListAsPaymentInvoices(filterArgs As IFilterArguments) As List(Of PaymentInvoice)
           Dim resultList As New List(Of PaymentInvoice)
           Dim sql As String = "SELECT  PaymentInvoiceId, PaymentPoolId, SupplierId, InvoiceNumber, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierModuleId, PackrunId, Exported, AdditionalNote, Emailed, ExportedToBanking, ExportedFile, ExportedTime, PaymentAccountPaymentId, PaymentAccountId, PaymentAdviceEmailed FROM [dbo].[PaymentInvoice]"
		Dim OrderBySql As String = String.Empty
		Dim dt As DataTable
		Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, OrderBySql)
			dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each row As DataRow In dt.Rows
			Dim obj As New PaymentInvoice(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			resultList.Add(obj)
		Next
           Return resultList
       End Function


       ''' <summary>
       ''' Requests only the columns named in propertyList, through the base
       ''' FetchListWithProperties. Each returned row is then loaded into its own PaymentInvoice.
       ''' </summary>
       Public Function ListAsPaymentInvoicesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentInvoice)
           Dim resultList As New List(Of PaymentInvoice)
           Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
		
           For Each row As DataRow In dt.Rows
               Dim obj As New PaymentInvoice(mSysArgs, mDbTransaction)
               obj.OpenRecordByDataRow(row)
               resultList.Add(obj)
           Next
           Return resultList
       End Function
	#End region 'Field Methods


	#Region " Foreign Key Methods "
       ''' <summary>
       ''' Every foreign-key helper below sets DeletedDate &gt;= the given date plus one equality on
       ''' a key column. It then hands the filter to one of four readers: PaymentInvoices for an
       ''' in-memory IQueryable, ListAsDataTable, ListAsPaymentInvoices, or
       ''' FetchListForComboControl. Example: PaymentInvoicesByPaymentPoolId(4, d) asks for invoices
       ''' of pool 4 whose DeletedDate is d or later.
       ''' </summary>
       Public Overloads Function PaymentInvoicesByPaymentPoolId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value			
		Return PaymentInvoices(filterArgs)
       End Function

       ''' <summary>
       ''' Goes through ListAsDataTable, so Wcf and Web clients get the provider's table rather than
       ''' the local query.
       ''' </summary>
       Public Overloads Function ListAsDataTableByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value			
		Return ListAsDataTable(filterArgs)
       End Function

       Public Overloads Function ListAsPaymentInvoicesByPaymentPoolId(value As Integer, deletedDate As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value			
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       ''' <summary>
       ''' Ordering and join follow FetchListForComboControl: rows are sorted by pool description
       ''' and joined with a LEFT OUTER JOIN.
       ''' </summary>
       Public Overloads Function FetchListForComboControlByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value			
		Return FetchListForComboControl(filterArgs)
       End Function

       Public Overloads Function PaymentInvoicesBySupplierId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value			
		Return PaymentInvoices(filterArgs)
       End Function

       Public Overloads Function ListAsDataTableBySupplierId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value			
		Return ListAsDataTable(filterArgs)
       End Function

       Public Overloads Function ListAsPaymentInvoicesBySupplierId(value As Integer, deletedDate As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value			
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       Public Overloads Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value			
		Return FetchListForComboControl(filterArgs)
       End Function

       ' NOT NULL
       Overloads Function PaymentInvoicesByDeletedDate(value As Date) As IQueryable(Of PaymentInvoice)
		' Filters on DeletedDate >= value only, with no key equality.
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return PaymentInvoices(filterArgs)
       End Function

       Overloads Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
       End Function

       Overloads Function ListAsPaymentInvoicesByDeletedDate(value As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
       End Function

       Public Overloads Function PaymentInvoicesBySupplierModuleId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierModuleId("=") = value			
		Return PaymentInvoices(filterArgs)
       End Function

       Public Overloads Function ListAsDataTableBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierModuleId("=") = value			
		Return ListAsDataTable(filterArgs)
       End Function

       Public Overloads Function ListAsPaymentInvoicesBySupplierModuleId(value As Integer, deletedDate As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierModuleId("=") = value			
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       Public Overloads Function FetchListForComboControlBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierModuleId("=") = value			
		Return FetchListForComboControl(filterArgs)
       End Function

       Public Overloads Function PaymentInvoicesByPackrunId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value			
		Return PaymentInvoices(filterArgs)
       End Function

       Public Overloads Function ListAsDataTableByPackrunId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value			
		Return ListAsDataTable(filterArgs)
       End Function

       Public Overloads Function ListAsPaymentInvoicesByPackrunId(value As Integer, deletedDate As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value			
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       Public Overloads Function FetchListForComboControlByPackrunId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value			
		Return FetchListForComboControl(filterArgs)
       End Function

       Public Overloads Function PaymentInvoicesByPaymentAccountPaymentId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountPaymentId("=") = value			
		Return PaymentInvoices(filterArgs)
       End Function

       Public Overloads Function ListAsDataTableByPaymentAccountPaymentId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountPaymentId("=") = value			
		Return ListAsDataTable(filterArgs)
       End Function

       Public Overloads Function ListAsPaymentInvoicesByPaymentAccountPaymentId(value As Integer, deletedDate As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountPaymentId("=") = value			
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       Public Overloads Function FetchListForComboControlByPaymentAccountPaymentId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountPaymentId("=") = value			
		Return FetchListForComboControl(filterArgs)
       End Function

       Public Overloads Function PaymentInvoicesByPaymentAccountId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountId("=") = value			
		Return PaymentInvoices(filterArgs)
       End Function

       Public Overloads Function ListAsDataTableByPaymentAccountId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountId("=") = value			
		Return ListAsDataTable(filterArgs)
       End Function

       Public Overloads Function ListAsPaymentInvoicesByPaymentAccountId(value As Integer, deletedDate As Date) As List(Of PaymentInvoice)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountId("=") = value			
		Return ListAsPaymentInvoices(filterArgs)
       End Function

       Public Overloads Function FetchListForComboControlByPaymentAccountId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountId("=") = value			
		Return FetchListForComboControl(filterArgs)
       End Function

       ''' <summary>
       ''' The counts use Me.RecordCount with the same DeletedDate-plus-key filter as the list
       ''' helpers.
       ''' </summary>
       Function RecordCountByPaymentPoolId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentPoolId("=") = value			
		Return Me.RecordCount(filterArgs)
       End Function

       Function RecordCountBySupplierId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value			
		Return Me.RecordCount(filterArgs)
       End Function

       ' NOT NULL
       Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.RecordCount(filterArgs)
       End Function

       Function RecordCountBySupplierModuleId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierModuleId("=") = value			
		Return Me.RecordCount(filterArgs)
       End Function

       Function RecordCountByPackrunId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value			
		Return Me.RecordCount(filterArgs)
       End Function

       Function RecordCountByPaymentAccountPaymentId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountPaymentId("=") = value			
		Return Me.RecordCount(filterArgs)
       End Function

       Function RecordCountByPaymentAccountId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentAccountId("=") = value			
		Return Me.RecordCount(filterArgs)
       End Function

	#End region 'Foreign Key Methods

	#Region " Constructors "

       ''' <summary>
       ''' The parameterless constructor supplies neither system arguments nor a transaction. The
       ''' other constructors pass whatever they receive to the base.
       ''' </summary>
       Sub New()
           MyBase.New()
       End Sub
       Sub New(ByVal sysArgs As ISystemArguments)
           MyBase.New(sysArgs)
       End Sub

	Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	#End Region 'Constructors


	#Region "Protected Overrides Methods"

	''' <summary>
	''' Uses the same column list and order as FieldNames.OpenRecordSelect and the list queries.
	''' Keep all of them identical when a column is added.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
Return "SELECT  PaymentInvoiceId, PaymentPoolId, SupplierId, InvoiceNumber, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierModuleId, PackrunId, Exported, AdditionalNote, Emailed, ExportedToBanking, ExportedFile, ExportedTime, PaymentAccountPaymentId, PaymentAccountId, PaymentAdviceEmailed FROM [dbo].[PaymentInvoice]"
	End Function

	''' <summary>
	''' The getter converts mDataRow into a dictionary through Torvovia.Core.Data. The setter first
	''' creates a row if none exists and copies the dictionary into it. It then rebuilds the state
	''' those values imply: OldId from the loaded id, mbIsNew when the id is 0, and RecordIsDeleted
	''' when DeletedDate differs from EmptyDateValue.
	''' </summary>
	Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = Me.ID
			mbIsNew = (CInt(mDataRow("PaymentInvoiceId")) = 0)
			Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	''' <summary>
	''' Defines the in-memory schema in the same column order as the SELECT. Foreign keys default to
	''' -1, which the lazy related-object properties treat as a blank record. The key defaults to 0,
	''' which OpenRecord and RecordData treat as no identity, and dates default to EmptyDateValue.
	''' CreatedDateTime has no default and stays DBNull until AddNew stamps it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New System.Data.DataTable
		With mDataTable
			Dim aCol As DataColumn
			aCol = New DataColumn("PaymentInvoiceId", GetType(System.Int32))
			aCol.DefaultValue = 0
			.Columns.Add(aCol)
			aCol = New DataColumn("PaymentPoolId", GetType(System.Int32))
			aCol.DefaultValue = -1
			.Columns.Add(aCol)
			aCol = New DataColumn("SupplierId", GetType(System.Int32))
			aCol.DefaultValue = -1
			.Columns.Add(aCol)
			aCol = New DataColumn("InvoiceNumber", GetType(System.String))
			aCol.DefaultValue = ""
			.Columns.Add(aCol)
			aCol = New DataColumn("InvoiceDate", GetType(System.DateTime))
			aCol.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(aCol)
			aCol = New DataColumn("DeletedDate", GetType(System.DateTime))
			aCol.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(aCol)
			aCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Columns.Add(aCol)
			aCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			' With this default, a fresh row's timestamp reads back through the ConcurTimeStamp
			' property as Nothing.
			aCol.DefaultValue = Nothing
			.Columns.Add(aCol)
			aCol = New DataColumn("SupplierModuleId", GetType(System.Int32))
			aCol.DefaultValue = -1
			.Columns.Add(aCol)
			aCol = New DataColumn("PackrunId", GetType(System.Int32))
			aCol.DefaultValue = -1
			.Columns.Add(aCol)
			aCol = New DataColumn("Exported", GetType(System.Boolean))
			aCol.DefaultValue = False
			.Columns.Add(aCol)
			aCol = New DataColumn("AdditionalNote", GetType(System.String))
			aCol.DefaultValue = ""
			.Columns.Add(aCol)
			aCol = New DataColumn("Emailed", GetType(System.Boolean))
			aCol.DefaultValue = False
			.Columns.Add(aCol)
			aCol = New DataColumn("ExportedToBanking", GetType(System.Boolean))
			aCol.DefaultValue = False
			.Columns.Add(aCol)
			aCol = New DataColumn("ExportedFile", GetType(System.String))
			aCol.DefaultValue = ""
			.Columns.Add(aCol)
			aCol = New DataColumn("ExportedTime", GetType(System.String))
			aCol.DefaultValue = ""
			.Columns.Add(aCol)
			aCol = New DataColumn("PaymentAccountPaymentId", GetType(System.Int32))
			aCol.DefaultValue = -1
			.Columns.Add(aCol)
			aCol = New DataColumn("PaymentAccountId", GetType(System.Int32))
			aCol.DefaultValue = -1
			.Columns.Add(aCol)
			aCol = New DataColumn("PaymentAdviceEmailed", GetType(System.Boolean))
			aCol.DefaultValue = False
			.Columns.Add(aCol)
		End With
	End Sub

       #End Region

	#Region "FilterArguments Class"
	''' <summary>
	''' Shadows the base name so that PaymentInvoice.FilterArguments exposes typed filters named
	''' after the columns. Each property stores or reads one parameter keyed by table and column,
	''' and takes the operator as an optional index that defaults to =. The constructor adds the
	''' default deleted-date parameter, so every new instance carries it until ClearFilterParameters
	''' is called.
	''' </summary>
	Public Shadows Class FilterArguments
		Inherits BaseFilterArguments
		Public Sub New()
			 MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub
		''' <summary>
		''' Filters on the PaymentRunId column of the PaymentPool table, so it needs a query that
		''' joins PaymentPool, such as FetchList. The plain SELECTs in this class read
		''' PaymentInvoice alone.
		''' </summary>
		Public Overloads Property PaymentRunId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)("[dbo].[PaymentPool]", "PaymentRunId", 0)
			End Get
			Set(value As Integer)
				SetFilter("[dbo].[PaymentPool]", "PaymentRunId", DbType.Int32, value, arithOperator)
			End Set
		End Property

	''' <summary>
	''' A list-valued filter on PaymentAccountPaymentId; the whole list is passed to SetFilter as
	''' one value.
	''' </summary>
	Public Property PaymentAccountPaymentIds(Optional arithOperator As String = "=") As List(Of Integer)
		Get
			return GetFilterValue(Of List(Of Integer))(TABLE_NAME,"PaymentAccountPaymentId",New List(Of Integer))
		End Get
		Set(value As List(Of Integer))
			SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
		Get
			return GetFilterValue(Of List(Of Integer))(TABLE_NAME,"PaymentInvoiceId",New List(Of Integer))
		End Get
		Set(value As List(Of Integer))
			SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
		End Set
	End Property

		''' <summary>
		''' The getter returns 0 when no id filter has been set.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, "PaymentInvoiceId")> _
           Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
			End Set
		End Property


		<RadPropertyKey(TABLE_NAME, "PaymentPoolId")> _
           Public Overloads Property PaymentPoolId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PaymentPoolId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "SupplierId")> _
           Public Overloads Property SupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The invoice-number filter is sent as DbType.AnsiString, while the save command sends the
		''' same column as DbType.String.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, "InvoiceNumber")> _
           Public Overloads Property InvoiceNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, PaymentInvoice.DISPLAY_FIELDNAME, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, PaymentInvoice.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "InvoiceDate")> _
           Public Overloads Property InvoiceDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets both ends of an InvoiceDate range in one call through the base SetDateRange.
		''' </summary>
		Public Sub InvoiceDateRangeSet(fromDate as Date, toDate as Date)
			SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' The foreign-key helpers set this property with the &gt;= operator to bound their results
		''' by deletion date.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, "DeletedDate")> _
           Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(fromDate as Date, toDate as Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		<RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
           Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(fromDate as Date, toDate as Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Used by IsTimeStampCurrent to match the stored row by its exact timestamp bytes.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
           Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "SupplierModuleId")> _
           Public Overloads Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "PackrunId")> _
           Public Overloads Property PackrunId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Boolean filters read back as False (Nothing) when they are unset.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, "Exported")> _
           Public Overloads Property Exported(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "AdditionalNote")> _
           Public Overloads Property AdditionalNote(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "AdditionalNote", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "AdditionalNote", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "Emailed")> _
           Public Overloads Property Emailed(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "Emailed", Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "ExportedToBanking")> _
           Public Overloads Property ExportedToBanking(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExportedToBanking", Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "ExportedToBanking", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "ExportedFile")> _
           Public Overloads Property ExportedFile(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportedFile", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ExportedFile", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "ExportedTime")> _
           Public Overloads Property ExportedTime(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportedTime", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ExportedTime", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "PaymentAccountPaymentId")> _
           Public Overloads Property PaymentAccountPaymentId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountPaymentId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "PaymentAccountId")> _
           Public Overloads Property PaymentAccountId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "PaymentAdviceEmailed")> _
           Public Overloads Property PaymentAdviceEmailed(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "PaymentAdviceEmailed", Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "PaymentAdviceEmailed", DbType.Boolean, value, arithOperator)
			End Set
		End Property

	End Class


	''' <summary>
	''' Column-name constants for code that refers to columns by name. Id and PaymentInvoiceId name
	''' the same column.
	''' </summary>
	Public Class FieldNames
		Public Const Id as String = "PaymentInvoiceId"
		Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
		Public Const PaymentPoolId As String = "PaymentPoolId"
		Public Const SupplierId As String = "SupplierId"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const PackrunId As String = "PackrunId"
		Public Const Exported As String = "Exported"
		Public Const AdditionalNote As String = "AdditionalNote"
		Public Const Emailed As String = "Emailed"
		Public Const ExportedToBanking As String = "ExportedToBanking"
		Public Const ExportedFile As String = "ExportedFile"
		Public Const ExportedTime As String = "ExportedTime"
		Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
		Public Const PaymentAccountId As String = "PaymentAccountId"
		Public Const PaymentAdviceEmailed As String = "PaymentAdviceEmailed"

		''' <summary>
		''' Matches GetOpenRecordSelect and the SELECTs used by the list methods.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PaymentInvoiceId, PaymentPoolId, SupplierId, InvoiceNumber, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierModuleId, PackrunId, Exported, AdditionalNote, Emailed, ExportedToBanking, ExportedFile, ExportedTime, PaymentAccountPaymentId, PaymentAccountId, PaymentAdviceEmailed FROM [dbo].[PaymentInvoice]"

		''' <summary>
		''' Returns the columns in SELECT order, which is also the order of mDataTableInit.
		''' GetFieldNames and InitDataRow both use this array.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"PaymentInvoiceId",PaymentPoolId,SupplierId,InvoiceNumber,InvoiceDate,DeletedDate,CreatedDateTime,ConcurTimeStamp,SupplierModuleId,PackrunId,Exported,AdditionalNote,Emailed,ExportedToBanking,ExportedFile,ExportedTime,PaymentAccountPaymentId,PaymentAccountId,PaymentAdviceEmailed}
		End Function
	End Class
	#End Region


End Class
