' Maps one row of the [dbo].[PaymentAccountPaymentLine] table onto a business object whose state
' lives in a single DataRow (mDataRow), and adds the create, read, update, soft-delete and list
' operations for that table. Each public operation first checks mSysArgs.ClientType: the custom
' client and client DLL types pass the call to mSysArgs.DalvaVanProvider, and every other type
' builds SQL here and runs it through the Torvovia.Core.Data helpers on mDb and mDbTransaction.
' Saves are guarded by the ConcurTimeStamp column, and deletions default to filtering on
' DeletedDate. The nested FilterArguments class holds the WHERE conditions, and the nested
' FieldNames class holds the column names that every query and the DataTable schema share.
#Region " Imports "
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.Models.Reports
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq.Queryable
Imports System.ComponentModel.DataAnnotations
#End Region

''' <summary>
''' Business object for one payment account payment line. Every typed property reads or writes a
''' column of mDataRow, so nothing is sent to the database until SaveRecord runs. The flags mbIsNew
''' and OldId choose between INSERT and UPDATE and supply the key that the UPDATE's WHERE clause
''' matches, so any code that swaps mDataRow must also keep both flags correct.
''' </summary>
<DataContract()> _
Public Class PaymentAccountPaymentLine
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Column used as the display, find and sort member. It is also the parameter name for the
    ''' payment id in the insert and update commands, so renaming it changes both the SQL column
    ''' name and the parameter name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentAccountPaymentId"
    Public Const ClassNameToText As String = "Payment Account Payment Line"
    Public Const TABLE_NAME As String = "[dbo].[PaymentAccountPaymentLine]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Gives callers that only hold the base type a filter object for this table, which comes with
    ''' the default DeletedDate condition already added.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentAccountPaymentLine.FilterArguments()
    End Function
    ''' <summary>
    ''' Turns a property named in a filter expression into its column name in
    ''' PaymentAccountPaymentLine. For example, a MemberInfo named "ID" gives
    ''' "PaymentAccountPaymentLineId", and one named "SupplierId" gives "SupplierId". Every other
    ''' listed property maps to a column of the same name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sFieldName As String

        Select Case m.Name
            Case "ID"
                sFieldName = "PaymentAccountPaymentLineId"
            Case DISPLAY_FIELDNAME
                sFieldName = DISPLAY_FIELDNAME
            Case "InwardsReceiptId"
                sFieldName = "InwardsReceiptId"
            Case "BatchId"
                sFieldName = "BatchId"
            Case "ActualRateToPay"
                sFieldName = "ActualRateToPay"
            Case "DeletedDate"
                sFieldName = "DeletedDate"
            Case "CreatedDateTime"
                sFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sFieldName = "ConcurTimeStamp"
            Case "PaymentAccountId"
                sFieldName = "PaymentAccountId"
            Case "AmountToPay"
                sFieldName = "AmountToPay"
            Case "PlantingId"
                sFieldName = "PlantingId"
            Case "SupplierId"
                sFieldName = "SupplierId"
            Case "FreightChargeTypeId"
                sFieldName = "FreightChargeTypeId"
            Case "PickTypeId"
                sFieldName = "PickTypeId"
            ' Any property not listed above, including the navigation properties such as Supplier
            ' or Batch, cannot be turned into a column and makes the filter expression throw
            ' rather than quietly match nothing.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return sFieldName
    End Function
    ''' <summary>
    ''' Returning False tells the framework not to build its generic editing UI for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#Region " ToString "
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
#End Region
#Region " UniqueDescription "
    ''' <summary>
    ''' The text is built from PaymentAccountPaymentId alone, so a line whose payment id is 42
    ''' describes itself as "42", and ToString returns the same value. Lines that share a payment id
    ''' therefore give identical descriptions.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sDescription As New System.Text.StringBuilder

            If sDescription.Length > 0 Then
                sDescription.Append(", ") ' Add Separator
            End If
            sDescription.Append(Me.PaymentAccountPaymentId.ToString)

            Return sDescription.ToString
        End Get
    End Property
#End Region
#Region " Find Property "
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region
#Region " PrimaryKeyName "
    ''' <summary>
    ''' The key column name returned here must match the column the insert and update commands write
    ''' back to, or the framework would look up records by the wrong column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentAccountPaymentLineId"
        End Get
    End Property
#End Region
#Region " ValueMember "
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentAccountPaymentLineId"
        End Get
    End Property
#End Region
#Region " DisplayMember "
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region
#Region " TableName "
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region
#Region " ObjectHasBeenUpdated "
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#Region " Properties "
    ''' <summary>
    ''' When the key column is DBNull the getter returns 0, so callers can test for an unsaved
    ''' record by comparing with 0. The setter stores DBNull for both Nothing and DBNull input.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            Return If(IsDBNull(mDataRow("PaymentAccountPaymentLineId")), 0, mDataRow("PaymentAccountPaymentLineId"))
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PaymentAccountPaymentLineId") = DBNull.Value
            Else
                mDataRow("PaymentAccountPaymentLineId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Foreign key to the parent payment. A fresh row holds the column default of -1. CType throws
    ''' if the column holds DBNull, so rows loaded from the database must carry a value here.
    ''' </summary>
    <DisplayName("Payment Account Payment")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Payment Account Payment is required")> _
    <UIHint("DDLPaymentAccountPayments")> _
    <RadListFilter(True, 0)> _
    Public Property PaymentAccountPaymentId() As Integer
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Cached parent object, shared between calls to PaymentAccountPayment so the record is only
    ''' reloaded when the foreign key changes.
    ''' </summary>
    Private _paymentAccountPayment As PaymentAccountPayment
    ''' <summary>
    ''' Loads the parent payment on first use and again whenever PaymentAccountPaymentId no longer
    ''' matches the cached object's ID. A key of -1, the default for new rows, gives a blank new
    ''' parent rather than a database read. The cached object is built with this object's mSysArgs
    ''' and mDbTransaction, so it reads inside the same transaction.
    ''' </summary>
    Public ReadOnly Property PaymentAccountPayment() As PaymentAccountPayment
        Get
            If _paymentAccountPayment Is Nothing Then
                _paymentAccountPayment = New PaymentAccountPayment(mSysArgs, mDbTransaction)
                _paymentAccountPayment.AddNew()
            End If
            With _paymentAccountPayment
                ' Example: after the first AddNew the cached ID is 0. If PaymentAccountPaymentId
                ' is 42, the check 0 <> 42 opens record 42. A second call with the key still at 42
                ' skips the reload, and changing the key to 57 reopens the cached object as record
                ' 57.
                If CInt(.ID) <> PaymentAccountPaymentId Then
                    If PaymentAccountPaymentId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PaymentAccountPaymentId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next call starts again
                            ' from a fresh object. The With block still holds its own reference,
                            ' so .ClassNameAsWords in the message below is read from the object
                            ' that failed to open.
                            _paymentAccountPayment = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentAccountPayment
        End Get
    End Property
    ''' <summary>
    ''' Required foreign key to the inwards receipt. FetchList joins on it with an INNER JOIN, so a
    ''' line whose receipt row is absent drops out of that list.
    ''' </summary>
    <DisplayName("Inwards Receipt")> _
    <RadPropertyKey(TABLE_NAME, "InwardsReceiptId")> _
    <Required(ErrorMessage:="Inwards Receipt is required")> _
    <UIHint("DDLInwardsReceipts")> _
    <RadListFilter(True, 0)> _
    Public Property InwardsReceiptId() As Integer
        Get
            Return CType(mDataRow("InwardsReceiptId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("InwardsReceiptId") = Value
        End Set
    End Property
    Private _inwardsReceipt As InwardsReceipt
    ''' <summary>
    ''' Lazy, cached inwards receipt that follows the same reload rules as PaymentAccountPayment: a
    ''' key of -1 gives a new object, any other changed key calls OpenRecord, and a failed open
    ''' clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt() As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other foreign keys, BatchId has no Required attribute and no check in
    ''' ValidateRecord. FetchList joins Batch with a LEFT OUTER JOIN, so a line still lists when no
    ''' batch row matches.
    ''' </summary>
    <DisplayName("Batch")> _
    <RadPropertyKey(TABLE_NAME, "BatchId")> _
    <UIHint("DDLBatchs")> _
    <RadListFilter(True, 0)> _
    Public Property BatchId() As Integer
        Get
            Return CType(mDataRow("BatchId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("BatchId") = Value
        End Set
    End Property
    Private _batch As Batch
    ''' <summary>
    ''' Cached batch lookup following the same rules as the other navigation properties: a key of -1
    ''' gives a blank new Batch, and a failed OpenRecord clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property Batch() As Batch
        Get
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If
            With _batch
                If CInt(.ID) <> BatchId Then
                    If BatchId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(BatchId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _batch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property
    ''' <summary>
    ''' Decimal rate stored directly in the row. It defaults to 0 on new rows and is sent as a
    ''' DbType.Decimal parameter when the record is saved.
    ''' </summary>
    <DisplayName("Actual Rate To Pay")> _
    <RadPropertyKey(TABLE_NAME, "ActualRateToPay")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Actual Rate To Pay is required")> _
    Public Property ActualRateToPay() As Decimal
        Get
            Return CType(mDataRow("ActualRateToPay"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("ActualRateToPay") = Value
        End Set
    End Property
    ''' <summary>
    ''' Soft-delete marker. The value Constants.EmptyDateValue means the record is active, and any
    ''' other date marks it deleted. The list-by-property methods filter on this column with
    ''' "&gt;=".
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' A Date of Nothing is normalised to Constants.EmptyDateValue before it is stored, so
            ' the column never holds the framework's default date. RecordIsDeleted is then derived
            ' from the normalised value, which keeps the flag and the column in step.
            If Value = Nothing Then Value = Constants.EmptyDateValue ' Convert NULL date
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue) ' On Save Notify User if Value<>Nothing
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only value that is set locally by AddNew and read back by the selects. The insert and
    ''' update commands never write this column, so the value assigned in AddNew stays only in the
    ''' in-memory row.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            Return If(IsDBNull(mDataRow("CreatedDateTime")), Nothing, CType(mDataRow("CreatedDateTime"), Date))
        End Get
    End Property
    ''' <summary>
    ''' Concurrency token for the row. SaveRecord sends the loaded value as the UPDATE's match
    ''' condition and then stores the value returned by the database, so overwriting it by hand
    ''' makes the next update either miss or match an unrelated version.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            Return If(IsDBNull(mDataRow("ConcurTimeStamp")), Nothing, CType(mDataRow("ConcurTimeStamp"), Byte()))
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    ''' Required foreign key to the payment account. It is sent on every insert and update, and
    ''' ValidateRecord rejects a value of 0.
    ''' </summary>
    <DisplayName("Payment Account")> _
    <RadPropertyKey(TABLE_NAME, "PaymentAccountId")> _
    <Required(ErrorMessage:="Payment Account is required")> _
    <UIHint("DDLPaymentAccounts")> _
    <RadListFilter(True, 0)> _
    Public Property PaymentAccountId() As Integer
        Get
            Return CType(mDataRow("PaymentAccountId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PaymentAccountId") = Value
        End Set
    End Property
    Private _paymentAccount As PaymentAccount
    ''' <summary>
    ''' Cached payment account lookup that reloads only when PaymentAccountId changes. A failed open
    ''' clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property PaymentAccount() As PaymentAccount
        Get
            If _paymentAccount Is Nothing Then
                _paymentAccount = New PaymentAccount(mSysArgs, mDbTransaction)
                _paymentAccount.AddNew()
            End If
            With _paymentAccount
                If CInt(.ID) <> PaymentAccountId Then
                    If PaymentAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PaymentAccountId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentAccount = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentAccount
        End Get
    End Property
    ''' <summary>
    ''' Decimal amount stored directly in the row. It defaults to 0 and is written on both insert
    ''' and update.
    ''' </summary>
    <DisplayName("Amount To Pay")> _
    <RadPropertyKey(TABLE_NAME, "AmountToPay")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Amount To Pay is required")> _
    Public Property AmountToPay() As Decimal
        Get
            Return CType(mDataRow("AmountToPay"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("AmountToPay") = Value
        End Set
    End Property
    ''' <summary>
    ''' Required foreign key to the planting. ValidateRecord rejects a value of 0, and FetchList
    ''' uses an INNER JOIN on it.
    ''' </summary>
    <DisplayName("Planting")> _
    <RadPropertyKey(TABLE_NAME, "PlantingId")> _
    <Required(ErrorMessage:="Planting is required")> _
    <UIHint("DDLPlantings")> _
    <RadListFilter(True, 0)> _
    Public Property PlantingId() As Integer
        Get
            Return CType(mDataRow("PlantingId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PlantingId") = Value
        End Set
    End Property
    Private _planting As Planting
    ''' <summary>
    ''' Cached planting lookup following the shared reload rules: -1 gives a new object, a changed
    ''' key reopens, and a failure clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property Planting() As Planting
        Get
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If
            With _planting
                If CInt(.ID) <> PlantingId Then
                    If PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PlantingId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _planting = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _planting
        End Get
    End Property
    ''' <summary>
    ''' Required foreign key to the supplier. In FetchList the supplier's ExportSiteName is shown
    ''' under the [Supplier] column.
    ''' </summary>
    <DisplayName("Supplier")> _
    <RadPropertyKey(TABLE_NAME, "SupplierId")> _
    <Required(ErrorMessage:="Supplier is required")> _
    <UIHint("DDLSuppliers")> _
    <RadListFilter(True, 0)> _
    Public Property SupplierId() As Integer
        Get
            Return CType(mDataRow("SupplierId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SupplierId") = Value
        End Set
    End Property
    Private _supplier As Supplier
    ''' <summary>
    ''' Cached supplier lookup following the same reload rules as the other navigation properties.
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
                        Dim mr As IMethodResult = .OpenRecord(SupplierId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property
    ''' <summary>
    ''' Required foreign key to the freight charge type. ValidateRecord rejects a value of 0, and
    ''' FetchList joins on it with an INNER JOIN.
    ''' </summary>
    <DisplayName("Freight Charge Type")> _
    <RadPropertyKey(TABLE_NAME, "FreightChargeTypeId")> _
    <Required(ErrorMessage:="Freight Charge Type is required")> _
    <UIHint("DDLFreightChargeTypes")> _
    <RadListFilter(True, 0)> _
    Public Property FreightChargeTypeId() As Integer
        Get
            Return CType(mDataRow("FreightChargeTypeId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FreightChargeTypeId") = Value
        End Set
    End Property
    Private _freightChargeType As FreightChargeType
    ''' <summary>
    ''' Cached freight charge type lookup following the same reload rules as the other navigation
    ''' properties.
    ''' </summary>
    Public ReadOnly Property FreightChargeType() As FreightChargeType
        Get
            If _freightChargeType Is Nothing Then
                _freightChargeType = New FreightChargeType(mSysArgs, mDbTransaction)
                _freightChargeType.AddNew()
            End If
            With _freightChargeType
                If CInt(.ID) <> FreightChargeTypeId Then
                    If FreightChargeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(FreightChargeTypeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _freightChargeType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightChargeType
        End Get
    End Property
    ''' <summary>
    ''' Foreign key to the pick type. It is sent on insert and update and joined with an INNER JOIN
    ''' in FetchList.
    ''' </summary>
    <DisplayName("Pick Type")> _
    <RadPropertyKey(TABLE_NAME, "PickTypeId")> _
    <Required(ErrorMessage:="Pick Type is required")> _
    <UIHint("DDLPickTypes")> _
    <RadListFilter(True, 0)> _
    Public Property PickTypeId() As Integer
        Get
            Return CType(mDataRow("PickTypeId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PickTypeId") = Value
        End Set
    End Property
    Private _pickType As PickType
    ''' <summary>
    ''' Cached pick type lookup following the same reload rules as the other navigation properties.
    ''' </summary>
    Public ReadOnly Property PickType() As PickType
        Get
            If _pickType Is Nothing Then
                _pickType = New PickType(mSysArgs, mDbTransaction)
                _pickType.AddNew()
            End If
            With _pickType
                If CInt(.ID) <> PickTypeId Then
                    If PickTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PickTypeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pickType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickType
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Resets the object to an unsaved record: the next SaveRecord inserts because mbIsNew is set,
    ''' OldId is cleared, and a fresh row takes the column defaults from mDataTableInit (0 for the
    ''' key and amounts, -1 for the foreign keys).
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        ' The old row is replaced rather than edited, so any object that held a reference to the
        ' previous mDataRow no longer sees this record's changes.
        mDataRow = Me.CreateDataRow()
        Me.mDataRow("CreatedDateTime") = Date.Now ' Note: Call CreateDataRow before this value can be set.
        Me.mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every field except the key is kept, and the
    ''' next SaveRecord inserts a new row. The stored ConcurTimeStamp stays in the row, but the
    ''' insert ignores it because that parameter is output-only when inserting.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' reset Primary Key
        Me.mDataRow("PaymentAccountPaymentLineId") = 0
    End Sub

    ''' <summary>
    ''' Overload that takes filter arguments and passes them unchanged to the base class.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull value returns False without querying. Any other value is converted with CInt and
    ''' checked as a key match, on a filter that has been cleared before Id is set.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False ' an empty Id can never exist in database.
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        With fa
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(fa)
    End Function
    ''' <summary>
    ''' Builds a blank row from a new instance's table so that every column default applies. It then
    ''' hands that row and the full list from FieldNames.ToArray to the base overload, so all
    ''' fourteen columns take part.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datRowNew As DataRow = (New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, datRowNew, PaymentAccountPaymentLine.FieldNames.ToArray) ' Include all fields
    End Sub

    ''' <summary>
    ''' Finds a record id from a code string through the base class's generic lookup, typed as
    ''' Integer for this table's key.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Returns the same fourteen names, in the same order, as the select lists, so column positions
    ''' line up with the queries.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PaymentAccountPaymentLine.FieldNames.ToArray()
    End Function
#Region " Open Record "
    ''' <summary>
    ''' An id of 0 fails at once without a query. Because CInt(Nothing) is 0, Nothing fails the same
    ''' way. Any other value is loaded through a filter on the key alone, since
    ''' ClearFilterParameters runs before Id is set.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim fa As PaymentAccountPaymentLine.FilterArguments, mr As IMethodResult
        fa = New PaymentAccountPaymentLine.FilterArguments()
        With fa
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        mr = Me.OpenRecordByFilterArguments(fa)
        Return mr
    End Function

    ''' <summary>
    ''' Passes the filter arguments unchanged to the base class, which loads the matching row.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region
#Region " SaveRecord "
    ''' <summary>
    ''' Parameterless overload that goes through the base class, which decides whether events are
    ''' broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <param name="broadCastEvents">
    ''' When called from Sync Service then set this value to false.
    ''' </param>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' lastAction is fixed before any work is done, so a failed insert still reports Insert and
        ' the audit and broadcast below match what was attempted.
        Dim mr As New MethodResult
        Dim lastAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then lastAction = IObjectEvents.zalbeRexAction.Insert Else lastAction = IObjectEvents.zalbeRexAction.Update
        ' Custom client and client DLL types hand the save to DalvaVanProvider and skip local
        ' validation and SQL. Events are broadcast only when that call succeeds.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                mr = New MethodResult
                With mr
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(lastAction, Me.ID)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Error
                    End If
                End With
                Return mr
            Case Else
                ' Cleared before validation so that only a concurrency miss later in this call can
                ' set it. Callers read it to learn that the record must be reloaded before another
                ' save.
                ReOpenRequired = False
                ' Field checks from ValidateRecord and the timestamp check from
                ' ValidateRecordUsingDatabase are gathered into one list, so the caller gets every
                ' problem at once instead of only the first.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord() 'System or User Class
                ValidateRecordUsingDatabase(errors) 'System or User Class
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' When no value has changed, success is returned without running SQL, and the
                ' ConcurTimeStamp and OldId kept in memory stay as they were.
                If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success) ' nothing to do
                Try
                    Dim myDbCommand As DbCommand
                    ' mbIsNew chooses between the INSERT and UPDATE text. The same flag is passed
                    ' as bIsInsert, so the ConcurTimeStamp parameter's direction matches the
                    ' statement.
                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches only when both the key and the stored ConcurTimeStamp are
                    ' unchanged, so a row edited by someone else since it was read matches
                    ' nothing. A result of 0 is then reported as a Concurrency result, with
                    ' ReOpenRequired set.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                    End If
                    ' After an insert the new identity comes back through the ReturnId output
                    ' parameter and is written into the key column, so ID is correct for the
                    ' audit, the broadcast and OldId below.
                    If mbIsNew Then mDataRow("PaymentAccountPaymentLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    ' The literal's length is never zero, so the new timestamp is always copied
                    ' back. Without it the next update would send a stale token and be reported as
                    ' a concurrency conflict.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    Me.SaveRecordAudit(lastAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(lastAction, Me.ID)
                    ' OldId takes the saved key so that the next UPDATE uses it as @WhereId.
                    ' Clearing mbIsNew makes later saves of this instance run as updates.
                    OldId = Me.ID
                    mbIsNew = False
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including one from the database call, becomes an error result
                    ' rather than reaching the caller. mbIsNew and OldId stay unchanged, so the
                    ' save can be retried.
                    mr = New MethodResult("Error Saving Payment Account Payment Line", ex)
                End Try
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list edit. The provider client types hand the whole edit to
    ''' DalvaVanProvider. Locally, checked values may add rows and unchecked values delete them, and
    ''' the first failed save or delete is returned at once, so earlier changes in the loop remain.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                Dim mr As New MethodResult
                With mr
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Error
                    End If
                End With
                Return mr
            Case Else
                Dim Id As Integer
                Dim fa As PaymentAccountPaymentLine.FilterArguments
                Dim intId As Integer
                Dim i As Integer
                Dim mr As IMethodResult
                Id = CInt(parentId)
                fa = New PaymentAccountPaymentLine.FilterArguments()
                With fa
                    ' Each checked value runs the existence check on a freshly cleared filter.
                    ' When it reports no match, a new record is added and saved with broadcasting
                    ' off.
                    For i = 0 To checkedValues.Length - 1
                        intId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(fa) Then
                            Me.AddNew()
                            mr = Me.SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                        End If
                    Next
                    ' For each unchecked value the filter is reset to that key alone. If a
                    ' matching row exists it is deleted without broadcasting and with warnings
                    ' ignored.
                    For i = 0 To unCheckedValues.Length - 1
                        intId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = intId
                        If RecordExists(fa) Then
                            ' EnforceDelete is set and never reset here, so it stays True on this
                            ' instance afterward. That changes later calls to DeleteRecord and
                            ' GetDeleteFilterArguments.
                            Me.EnforceDelete = True
                            mr = Me.DeleteRecordsByFilterArguments(fa, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Passes through to the base class. SaveRecord relies on this to skip the database call when
    ''' nothing in the row has changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Use SaveRecord() unless you have a specific reason to call this method and you know what your doing.
    ''' Note: If no change then the command should not be executed. Use Me.HasChanges
    ''' </summary>
    ''' <remarks>
    ''' Called from SaveRecord()
    ''' </remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The choice here follows mbIsNew rather than bIsInsert. SaveRecord passes the same flag
        ' for both, so the statement and the parameter directions agree.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        With New StringBuilder()
            .Append("INSERT INTO [dbo].[PaymentAccountPaymentLine](")
            .Append(DISPLAY_FIELDNAME)
            .Append(", InwardsReceiptId")
            .Append(", BatchId")
            .Append(", ActualRateToPay")
            .Append(", DeletedDate")
            .Append(", PaymentAccountId")
            .Append(", AmountToPay")
            .Append(", PlantingId")
            .Append(", SupplierId")
            .Append(", FreightChargeTypeId")
            .Append(", PickTypeId")
            .Append(") VALUES(")
            .Append(" @PaymentAccountPaymentId")
            .Append(", @InwardsReceiptId")
            .Append(", @BatchId")
            .Append(", @ActualRateToPay")
            .Append(", @DeletedDate")
            .Append(", @PaymentAccountId")
            .Append(", @AmountToPay")
            .Append(", @PlantingId")
            .Append(", @SupplierId")
            .Append(", @FreightChargeTypeId")
            .Append(", @PickTypeId")
            ' The trailing SELECT fills the @ReturnId and @ConcurTimeStamp output parameters.
            ' SCOPE_IDENTITY() returns the identity generated by this insert, and the same value
            ' is used to find the row whose new timestamp is read back.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountPaymentLine] WHERE PaymentAccountPaymentLineId= SCOPE_IDENTITY()")
            Return myDb.GetSqlStringCommand(.ToString)
        End With
    End Function

    ''' <summary>
    ''' Builds the UPDATE from the SET list returned by SaveRecordUpdateSQLGet. The WHERE clause
    ''' needs both the old key and the loaded timestamp, which is what turns a concurrent edit into
    ''' zero matched rows. The trailing SELECT returns the id and the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim cmd As DbCommand

        With New StringBuilder()
            .Append("UPDATE [dbo].[PaymentAccountPaymentLine] SET ")
            .Append(SaveRecordUpdateSQLGet())
            .Append(" WHERE PaymentAccountPaymentLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountPaymentLine] WHERE PaymentAccountPaymentLineId=@WhereId")
            cmd = myDb.GetSqlStringCommand(.ToString)
            ' @WhereId is bound to OldId rather than the current ID, so the row that was loaded or
            ' last saved is the one updated.
            myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
            Return cmd
        End With
    End Function

    ''' <summary>
    ''' Adds one input parameter for each column the insert or update writes, using this object's
    ''' current property values. It then adds the timestamp and ReturnId parameters that the
    ''' trailing SELECT in both statements assigns.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PaymentAccountPaymentId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, Me.InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "BatchId", DbType.Int32, Me.BatchId)
        myDb.AddInParameter(myDbCommand, "ActualRateToPay", DbType.Decimal, Me.ActualRateToPay)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "PaymentAccountId", DbType.Int32, Me.PaymentAccountId)
        myDb.AddInParameter(myDbCommand, "AmountToPay", DbType.Decimal, Me.AmountToPay)
        myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, Me.PlantingId)
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, Me.SupplierId)
        myDb.AddInParameter(myDbCommand, "FreightChargeTypeId", DbType.Int32, Me.FreightChargeTypeId)
        myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, Me.PickTypeId)
        ' This cast means the command must be a SqlCommand. The timestamp parameter is a 14-byte
        ' binary value: output-only on insert, where no earlier token exists, and input-output on
        ' update, where the loaded token is sent and the new one comes back.
        Dim DBParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            DBParameter.Direction = ParameterDirection.Output
        Else
            DBParameter.Direction = ParameterDirection.InputOutput
            DBParameter.Value = Me.ConcurTimeStamp
        End If
        ' Output parameter read by SaveRecord after an insert to obtain the new key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Adds a single error keyed to "ConcurTimeStamp" when the stored token no longer matches, so
    ''' SaveRecord stops before running any SQL.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Checks the loaded token against the database by filtering on OldId together with the current
    ''' ConcurTimeStamp. The literal length test never returns early, so this query always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim fa As PaymentAccountPaymentLine.FilterArguments = New PaymentAccountPaymentLine.FilterArguments()
        With fa
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(fa)
    End Function

    ''' <summary>
    ''' Deletes one record by key. The provider client types delegate to DalvaVanProvider. Locally
    ''' the record is opened, checked by DeleteRecordOK, its children are removed, and then the
    ''' DELETE runs, and each step returns at once on failure.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) is true only for a boxed Integer zero. A zero of another numeric type
        ' passes this check and then fails in OpenRecord instead.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentAccountPaymentLineId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                Dim mr As New MethodResult
                With mr
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Error
                    End If
                End With
                Return mr
            Case Else
                Try
                    Dim mr As IMethodResult
                    mr = Me.OpenRecord(value)
                    ' If the stored DeletedDate is earlier than the server's date and
                    ' EnforceDelete is off, success is returned without running the delete command
                    ' or broadcasting. The server date is read inside mDbTransaction.
                    If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                    ' Warnings are ignored in this call (True), so only an error message from
                    ' DeleteRecordOK can stop the delete.
                    mr = Me.DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                    ' Make the actual delete call
                    Dim fa As PaymentAccountPaymentLine.FilterArguments = New PaymentAccountPaymentLine.FilterArguments()
                    With fa
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        ' The command deletes by key through a filter cleared before Id is set.
                        ' The number of affected rows is not checked, so a key that matches
                        ' nothing still reaches the success result below.
                        Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(fa)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    ' The in-memory flag is set only after the command has run, so a failed delete
                    ' leaves RecordIsDeleted unchanged.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SqlExceptions with this Number are reported through the foreign-key
                    ' message helper. Any other failure gets the generic delete message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Return New MethodResult("Error Deleting 'Payment Account Payment Line' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Starts from a Failed result and passes the provider's error and warning messages through.
    ''' Locally the result depends on which messages are set on mr and on ignoreWarnings, as the
    ''' branches below show.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' Provider client types ask DalvaVanProvider for errors and warnings. Locally nothing sets
        ' a message on mr, so this branch returns Success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                With mr
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With
                Return mr
            Case Else
                Dim sDescription As String = Me.ClassNameAsWords
                With mr
                    If Len(.ErrorMessage) > 0 Then
                        Return mr
                    ElseIf ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    ElseIf Len(.WarningMessage) > 0 Then
                        Return mr
                    Else
                        .Result = IMethodResult.MethodResultStatus.Success
                        Return mr
                    End If
                End With
        End Select
    End Function
    ''' <summary>
    ''' The base helper receives a new instance built with mSysArgs only, so that instance is not
    ''' given this object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentAccountPaymentLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a new FilterArguments, which keeps the default DeletedDate parameter added by its
    ''' constructor. It runs without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
    End Function

#Region " Validate Record "
    ''' <summary>
    ''' This table has no child deletions, so success is returned and DeleteRecord goes straight on
    ''' to its own DELETE.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Account Payment Line", ex)
        End Try
    End Function
#Region " Delete By FK "

    ''' <summary>
    ''' Shared starting filter for the delete-by-foreign-key methods. When EnforceDelete is set the
    ''' parameters are cleared, which drops the default DeletedDate parameter added by the
    ''' FilterArguments constructor. Otherwise that parameter stays and limits which rows can match.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentAccountPaymentLine.FilterArguments
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New FilterArguments
        If EnforceDelete Then
            fa.ClearFilterParameters()
        End If
        Return fa
    End Function

    ''' <summary>
    ''' Deletes every line whose PaymentAccountPaymentId equals value, on the filter from
    ''' GetDeleteFilterArguments. The methods below follow the same pattern for the other foreign
    ''' keys.
    ''' </summary>
    Public Function DeleteRecordsByPaymentAccountPaymentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.PaymentAccountPaymentId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.InwardsReceiptId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.BatchId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPaymentAccountId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.PaymentAccountId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.PlantingId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.SupplierId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByFreightChargeTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.FreightChargeTypeId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPickTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = GetDeleteFilterArguments()
        fa.PickTypeId() = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region
    ''' <summary>
    ''' Restores a soft-deleted record on a separate instance that shares this transaction. It
    ''' resets DeletedDate to the empty value, saves, and then passes the adjusted deletion time to
    ''' ReActivateChildRecords. A failed open or save throws InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim bb As New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = bb.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(mr.ErrorMessage)
        ' Example: a record deleted at 10:30:00 passes 10:29:00 on to its children, so any child
        ' stamped at the same minute as its parent falls after the cutoff.
        Dim originalDeletedDate As Date = bb.DeletedDate.AddMinutes(-1) 'as deleted date time is at 00:00 seconds adjust to prior to 1 minute
        bb.DeletedDate = Constants.EmptyDateValue
        mr = bb.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(mr.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Empty here because this record has no child tables to restore.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
#End Region
#Region " List "
#Region "List Class"
    ''' <summary>
    ''' Lists lines through a new FilterArguments, so only the default DeletedDate parameter filters
    ''' the rows.
    ''' </summary>
    Public Function PaymentAccountPaymentLines() As IQueryable(Of PaymentAccountPaymentLine)
        Return PaymentAccountPaymentLines(New PaymentAccountPaymentLine.FilterArguments)
    End Function
    ''' <summary>
    ''' Loads each selected row into its own instance, sharing mSysArgs and mDbTransaction, and
    ''' collects them. The explicit column list must stay in step with FieldNames and
    ''' GetOpenRecordSelect.
    ''' </summary>
    Private Function PaymentAccountPaymentLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentAccountPaymentLine)
        Dim bb As PaymentAccountPaymentLine, datTable As DataTable, results As List(Of PaymentAccountPaymentLine)
        results = New List(Of PaymentAccountPaymentLine)
        ' WE CAN NOT USE SELECT * Because old customers may not have the latest schema changes.
        Const sSelect As String = "SELECT  PaymentAccountPaymentLineId, PaymentAccountPaymentId, InwardsReceiptId, BatchId, ActualRateToPay, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentAccountId, AmountToPay, PlantingId, SupplierId, FreightChargeTypeId, PickTypeId FROM [dbo].[PaymentAccountPaymentLine]"
        Const sOrderBy As String = ""
        ' The empty order string leaves row order to the database.
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        ' One query fills the table, and each row is then loaded by OpenRecordByDataRow with no
        ' further round trip per record.
        For Each datRow As DataRow In datTable.Rows
            bb = New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
            bb.OpenRecordByDataRow(datRow)
            results.Add(bb)
        Next
        ' The result is an in-memory array wrapped as IQueryable, so later LINQ operators run over
        ' objects already loaded and do not add to the SQL.
        Return results.ToArray.AsQueryable
    End Function
#End Region
#Region " List As DataTable "
    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Lightweight list query that returns only the key and the payment id, the latter renamed to
    ''' [Payment Account Payment] for display.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentAccountPaymentLineId, PaymentAccountPaymentId As [Payment Account Payment] FROM [dbo].[PaymentAccountPaymentLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentAccountPaymentId"
    ''' <summary>
    ''' The provider client types delegate to DalvaVanProvider. Locally only an empty
    ''' OptionalStringArgument is accepted. The WHERE clause is built from the filter's parameter
    ''' list and combined with LIST_SQL and its ORDER BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String = "", sOrderBy As String = "", sOrderBySql As String = ""
        Dim sWhere As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Any non-empty OptionalStringArgument throws NotImplementedException rather than
                ' falling back to the default query.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sOrderBySql = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filter's stored parameters, including the default
                ' DeletedDate one unless it has been cleared.
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sOrderBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function
#End Region
#Region " List For Combo Control "
    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Builds the combo list with an ID column and a display column. This method has no client-type
    ''' check, so it always runs this SQL and never calls DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String, sWhere As String, sOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim sGroupBy, sOrderBySql As String
                sGroupBy = ""
                sOrderBySql = ""
                ' The LEFT OUTER JOIN keeps lines whose payment row is absent; their display
                ' column is then NULL. The rows are sorted by the joined payment's id.
                sSelect = "SELECT  [dbo].[PaymentAccountPaymentLine].PaymentAccountPaymentLineId As [ID], [dbo].[PaymentAccountPayment].PaymentAccountPaymentId AS [Payment Account Payment] FROM [dbo].[PaymentAccountPaymentLine]  LEFT OUTER JOIN [dbo].[PaymentAccountPayment] ON [dbo].[PaymentAccountPaymentLine].PaymentAccountPaymentId = [dbo].[PaymentAccountPayment].PaymentAccountPaymentId"
                sOrderBy = " ORDER BY dbo.PaymentAccountPayment.PaymentAccountPaymentId ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, "")
    End Function

    ''' <summary>
    ''' Checks a row against the other rows of datTable on the columns named by GetMappedFieldNames,
    ''' starting from an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim arProperties(-1) As String
        arProperties = GetMappedFieldNames(arProperties)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arProperties)
    End Function
#End Region
#Region " List As DataSet "
    ''' <summary>
    ''' Uses an empty ORDER BY, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sOrderBySql As String
        sOrderBySql = ""
        Return FetchList(filterArgs, sOrderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, so the default DeletedDate
    ''' parameter still applies. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New PaymentAccountPaymentLine.FilterArguments
        End If
        Dim sSelect As String, sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs on InwardsReceipt, PaymentAccount, Planting, Supplier,
                ' FreightChargeType and PickType drop any line whose referenced row is absent.
                ' Batch alone is LEFT OUTER JOINed, so a line without a batch still appears with a
                ' NULL batch code.
                sSelect = "SELECT [dbo].[PaymentAccountPaymentLine].PaymentAccountPaymentLineId AS [ID], [dbo].[PaymentAccountPaymentLine].PaymentAccountPaymentId AS [Payment Account Payment], dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber AS [Inwards Receipt], dbo.Batch.BatchId, dbo.Batch.BatchCode AS [Batch], [dbo].[PaymentAccountPaymentLine].ActualRateToPay AS [Actual Rate To Pay], [dbo].[PaymentAccountPaymentLine].DeletedDate AS [Deleted Date], [dbo].[PaymentAccountPaymentLine].ConcurTimeStamp AS [Concur Time Stamp], dbo.PaymentAccount.PaymentAccountId, dbo.PaymentAccount.PaymentAccountDescription AS [Payment Account], [dbo].[PaymentAccountPaymentLine].AmountToPay AS [Amount To Pay], dbo.Planting.PlantingId, dbo.Planting.PlantingCode AS [Planting], dbo.Supplier.SupplierId, dbo.Supplier.ExportSiteName AS [Supplier], dbo.FreightChargeType.FreightChargeTypeId, dbo.FreightChargeType.FreightChargeTypeDescription AS [Freight Charge Type], dbo.PickType.PickTypeId, dbo.PickType.PickTypeDescription AS [Pick Type] FROM [dbo].[PaymentAccountPaymentLine]  INNER JOIN dbo.InwardsReceipt ON [dbo].[PaymentAccountPaymentLine].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId] LEFT OUTER JOIN dbo.Batch ON [dbo].[PaymentAccountPaymentLine].[BatchId] = dbo.Batch.[BatchId] INNER JOIN dbo.PaymentAccount ON [dbo].[PaymentAccountPaymentLine].[PaymentAccountId] = dbo.PaymentAccount.[PaymentAccountId] INNER JOIN dbo.Planting ON [dbo].[PaymentAccountPaymentLine].[PlantingId] = dbo.Planting.[PlantingId] INNER JOIN dbo.Supplier ON [dbo].[PaymentAccountPaymentLine].[SupplierId] = dbo.Supplier.[SupplierId] INNER JOIN dbo.FreightChargeType ON [dbo].[PaymentAccountPaymentLine].[FreightChargeTypeId] = dbo.FreightChargeType.[FreightChargeTypeId] INNER JOIN dbo.PickType ON [dbo].[PaymentAccountPaymentLine].[PickTypeId] = dbo.PickType.[PickTypeId]"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, "")
    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so every local call throws NotImplementedException and
    ''' only the provider client types can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No method names are handled locally: errmsg is set and False is returned. The provider
    ''' client types delegate to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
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
    ''' Same as the string overload, but passes a DataSet; a local call sets errMsg and returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomClient, ISystemArguments.ClientTypeIndex.ClientDLL
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region
#Region " List As Strongly Typed Properties Class "

    ''' <summary>
    ''' Passes Nothing as the filter, which goes straight to CreateCommand. No default
    ''' FilterArguments is created here, unlike PaymentAccountPaymentLines().
    ''' </summary>
    Public Function ListAsPaymentAccountPaymentLines() As List(Of PaymentAccountPaymentLine)
        Return ListAsPaymentAccountPaymentLines(Nothing)
    End Function
    ''' <summary>
    ''' Same loading loop as PaymentAccountPaymentLines, but returns the List itself instead of
    ''' wrapping it as IQueryable.
    ''' </summary>
    Private Function ListAsPaymentAccountPaymentLines(ByVal filterArgs As IFilterArguments) As List(Of PaymentAccountPaymentLine)
        Dim bb As PaymentAccountPaymentLine, datTable As DataTable, results As List(Of PaymentAccountPaymentLine)
        results = New List(Of PaymentAccountPaymentLine)
        ' WE CAN NOT USE SELECT * Because old customers may not have the latest schema changes.
        Const sSelect As String = "SELECT  PaymentAccountPaymentLineId, PaymentAccountPaymentId, InwardsReceiptId, BatchId, ActualRateToPay, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentAccountId, AmountToPay, PlantingId, SupplierId, FreightChargeTypeId, PickTypeId FROM [dbo].[PaymentAccountPaymentLine]"
        Const sOrderBy As String = ""
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            bb = New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
            bb.OpenRecordByDataRow(datRow)
            results.Add(bb)
        Next
        Return results
    End Function
    ''' <summary>
    ''' Loads only the columns named in propertyList through the base FetchListWithProperties. Each
    ''' row is then loaded into its own instance, and columns that were not fetched keep whatever
    ''' OpenRecordByDataRow gives them.
    ''' </summary>
    Public Function ListAsPaymentAccountPaymentLinesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentAccountPaymentLine)
        Dim bb As PaymentAccountPaymentLine
        Dim results As List(Of PaymentAccountPaymentLine)
        results = New List(Of PaymentAccountPaymentLine)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each datRow As DataRow In datTable.Rows
            bb = New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
            bb.OpenRecordByDataRow(datRow)
            results.Add(bb)
        Next
        Return results
    End Function
#End Region
#Region " Access List By Property "
    ''' <summary>
    ''' Lists the lines of one payment whose DeletedDate is on or after deletedDate. The
    ''' ListAsDataTable, ListAs and FetchListForComboControl variants below build the same filter
    ''' and differ only in the form of the result.
    ''' </summary>
    Public Function PaymentAccountPaymentLinesByPaymentAccountPaymentId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        ' The ">=" argument is stored as the comparison operator for DeletedDate. For example, a
        ' deletedDate of the server's current date keeps only rows whose stored DeletedDate falls
        ' on or after it.
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountPaymentId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByPaymentAccountPaymentId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountPaymentId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByPaymentAccountPaymentId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountPaymentId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByPaymentAccountPaymentId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountPaymentId() = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.InwardsReceiptId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.InwardsReceiptId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.InwardsReceiptId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.InwardsReceiptId() = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.BatchId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.BatchId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.BatchId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.BatchId() = value
        Return FetchListForComboControl(fa)
    End Function
    ''' <summary>
    ''' Filters on DeletedDate alone, with the "&gt;=" operator applied to value.
    ''' </summary>
    Public Function PaymentAccountPaymentLinesByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByDeletedDate(ByVal value As Date) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountId() = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesByPlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PlantingId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByPlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PlantingId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByPlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PlantingId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByPlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PlantingId() = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.SupplierId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.SupplierId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.SupplierId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.SupplierId() = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesByFreightChargeTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.FreightChargeTypeId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByFreightChargeTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.FreightChargeTypeId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByFreightChargeTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.FreightChargeTypeId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByFreightChargeTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.FreightChargeTypeId() = value
        Return FetchListForComboControl(fa)
    End Function
    Public Function PaymentAccountPaymentLinesByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PickTypeId() = value
        Return PaymentAccountPaymentLines(fa)
    End Function
    Public Function ListAsDataTableByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PickTypeId() = value
        Return ListAsDataTable(fa)
    End Function
    Public Function ListAsPaymentAccountPaymentLinesByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPaymentLine)
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PickTypeId() = value
        Return ListAsPaymentAccountPaymentLines(fa)
    End Function
    Public Function FetchListForComboControlByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PickTypeId() = value
        Return FetchListForComboControl(fa)
    End Function
#End Region
#Region " Access RecordCount By Property "
    ''' <summary>
    ''' Counts the lines of one payment whose DeletedDate is on or after deletedDate. The
    ''' RecordCountBy methods below follow the same pattern for the other foreign keys.
    ''' </summary>
    Public Function RecordCountByPaymentAccountPaymentId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountPaymentId() = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.InwardsReceiptId() = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.BatchId() = value
        Return RecordCount(fa)
    End Function
    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after value, with no foreign-key condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentAccountId() = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PlantingId() = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.SupplierId() = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountByFreightChargeTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.FreightChargeTypeId() = value
        Return RecordCount(fa)
    End Function
    Public Function RecordCountByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As PaymentAccountPaymentLine.FilterArguments
        fa = New PaymentAccountPaymentLine.FilterArguments()
        fa.DeletedDate(">=") = deletedDate
        fa.PickTypeId() = value
        Return RecordCount(fa)
    End Function
#End Region
#End Region
    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. Instances built
    ''' without a transaction do not take part in a caller's transaction.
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
    ''' Sets the readable class name used in error messages and sets UsesDeletedDate, which marks
    ''' this table as soft-deleting through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText ' Make Class name user friendly e.g. add spaces before each capitalized letter, etc
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Must list the same columns, in the same order, as FieldNames.OpenRecordSelect and the list
    ''' queries, so that rows load into the same DataTable schema.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentAccountPaymentLineId, PaymentAccountPaymentId, InwardsReceiptId, BatchId, ActualRateToPay, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentAccountId, AmountToPay, PlantingId, SupplierId, FreightChargeTypeId, PickTypeId FROM [dbo].[PaymentAccountPaymentLine]"
    End Function
    ''' <summary>
    ''' Exposes the row as a dictionary and rebuilds state from one. Setting it recomputes OldId,
    ''' mbIsNew and RecordIsDeleted from the incoming values, so the next save picks INSERT or
    ''' UPDATE correctly.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists, so incoming values always have somewhere to
            ' go.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = ID
            ' A key of 0 marks the incoming data as unsaved, so for example a dictionary with
            ' PaymentAccountPaymentLineId = 0 is inserted on the next SaveRecord.
            mbIsNew = (CInt(mDataRow("PaymentAccountPaymentLineId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema: fourteen columns matching FieldNames.ToArray. The defaults
    ''' decide what a new row looks like: a key of 0, foreign keys of -1 (which the navigation
    ''' properties treat as "no record"), amounts of 0 and an empty DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim dCol As DataColumn
            dCol = New DataColumn("PaymentAccountPaymentLineId", GetType(Integer)) : dCol.DefaultValue = 0 : .Columns.Add(dCol) ' When Column is Not Nullable
            ' The -1 default lets the navigation properties tell an unset key apart from a real
            ' id, but ValidateRecord checks only for 0, so this value alone does not produce a
            ' validation error.
            dCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("InwardsReceiptId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("BatchId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("ActualRateToPay", GetType(Decimal)) : dCol.DefaultValue = 0 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("DeletedDate", GetType(Date)) : dCol.DefaultValue = Constants.EmptyDateValue : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            ' No default is set here. AddNew fills this column right after the row is created.
            dCol = New DataColumn("CreatedDateTime", GetType(Date)) : .Columns.Add(dCol) ' When Column is Not Nullable
            dCol = New DataColumn("ConcurTimeStamp", GetType(Byte())) : dCol.DefaultValue = CType(Nothing, Byte()) : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("PaymentAccountId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("AmountToPay", GetType(Decimal)) : dCol.DefaultValue = 0 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("PlantingId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("SupplierId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("FreightChargeTypeId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
            dCol = New DataColumn("PickTypeId", GetType(Integer)) : dCol.DefaultValue = -1 : .Columns.Add(dCol) ' When Column is Nullable Or AllowEmptyText
        End With
    End Sub

#Region "Custom Code"
#Region " Validate Property - Must be called from UserClass.Property"


    ''' <summary>
    ''' Returns one error for each of the foreign keys PaymentAccountPaymentId, InwardsReceiptId,
    ''' PaymentAccountId, PlantingId, SupplierId and FreightChargeTypeId that equals 0. Each error
    ''' is keyed by its column name so the UI can place the message beside that field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If Me.PaymentAccountPaymentId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Account Payment must be specified."))
        If Me.InwardsReceiptId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
        If Me.PaymentAccountId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("PaymentAccountId", "Payment Account must be specified."))
        If Me.PlantingId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("PlantingId", "Planting must be specified."))
        If Me.SupplierId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("SupplierId", "Supplier must be specified."))
        If Me.FreightChargeTypeId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("FreightChargeTypeId", "Freight Charge Type must be specified."))
        Return errors
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Filter builder for this table. Each property stores a condition for one column with a
    ''' comparison operator that defaults to "=", and Torvovia.Core.Data turns the stored conditions
    ''' into the WHERE clause.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")> _
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the DeletedDate condition from the base class, so
            ' queries are limited by the deletion date unless ClearFilterParameters removes it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#Region " Filter Parameters "

        ''' <summary>
        ''' Key filter. The getter returns 0 when no Id condition is set. Passing an operator, as in
        ''' fa.Id("&gt;") = 5, changes the comparison used for this column.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountPaymentLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountPaymentLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PaymentAccountPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ActualRateToPay(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ActualRateToPay", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ActualRateToPay", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter returns Nothing when no condition is set. The list-by-property methods set
        ''' this with "&gt;=" to keep rows deleted on or after a given date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the stored token with "=". The value is passed as
        ''' DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AmountToPay(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "AmountToPay", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "AmountToPay", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
    End Class
    ''' <summary>
    ''' Column-name constants shared by queries and callers. Id and PaymentAccountPaymentLineId name
    ''' the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            ' The unquoted entries are the constants declared below. Their order matches the
            ' select lists and mDataTableInit, and InitDataRow and GetFieldNames depend on that
            ' order.
            Return New String() {"PaymentAccountPaymentLineId", "PaymentAccountPaymentId", InwardsReceiptId, BatchId, ActualRateToPay, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentAccountId, AmountToPay, PlantingId, SupplierId, FreightChargeTypeId, PickTypeId}
        End Function
        Public Const Id As String = "PaymentAccountPaymentLineId"
        Public Const PaymentAccountPaymentLineId As String = "PaymentAccountPaymentLineId"
        Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const BatchId As String = "BatchId"
        Public Const ActualRateToPay As String = "ActualRateToPay"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const AmountToPay As String = "AmountToPay"
        Public Const PlantingId As String = "PlantingId"
        Public Const SupplierId As String = "SupplierId"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
        Public Const PickTypeId As String = "PickTypeId"
        ''' <summary>
        ''' Same select text as GetOpenRecordSelect; the two must change together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentAccountPaymentLineId, PaymentAccountPaymentId, InwardsReceiptId, BatchId, ActualRateToPay, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentAccountId, AmountToPay, PlantingId, SupplierId, FreightChargeTypeId, PickTypeId FROM [dbo].[PaymentAccountPaymentLine]"
    End Class
End Class
