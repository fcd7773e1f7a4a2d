Imports System.Runtime.Serialization
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports Z.BulkOperations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Implements IBulkTransactionClass mostly through private members near the end that forward to the
''' base-class members of the same name, so bulk callers see the same ID, OldId, timestamp, table
''' name and validation as single-record callers.
''' </summary>
<DataContract()> Public Class DespatchProductSummary
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' The DespatchID column name does several jobs at once: it is the DataRow column behind
    ''' DespatchId, the insert column and parameter name, the FindMember and DisplayMember value,
    ''' and the filter column in FilterArguments, so renaming it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchID"
    Public Const ClassNameToText As String = "Despatch Product Summary"
    ''' <summary>
    ''' Schema-qualified table name that every FilterArguments property passes as the table of its
    ''' filter; the RadPropertyKey attributes on the properties repeat the same text separately.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchProductSummary]"
    ''' <summary>
    ''' Caches for the lazy loaders below, one per foreign key; _inwardsReceiptProduct and _product
    ''' both hold Product objects but are kept apart so the two product keys can point at different
    ''' products at the same time.
    ''' </summary>
    Private _despatch As Despatch
    Private _inwardsReceipt As InwardsReceipt
    Private _inwardsReceiptProduct As Product
    Private _product As Product
    Private _inwardsBatch As Batch
    Private _paymentAccount As PaymentAccount
    Private _pickType As PickType
    Private _despatchProductSummaryType As DespatchProductSummaryType
    ''' <summary>
    ''' When set, ValidateRecordUsingDatabase skips the timestamp query before a local save; the
    ''' UPDATE statement still matches on ConcurTimeStamp in its own WHERE clause, so a stale row
    ''' still ends in zero rows affected.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Message attached to the ConcurTimeStamp validation result when IsTimeStampCurrent reports
    ''' that the stored row no longer carries this object's timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Short list query used by ListAsDataTable: it returns the key and DespatchID renamed to
    ''' [Despatch], and is handed with the WHERE text and LIST_SQL_ORDER_BY to Data.CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchProductSummaryId, DespatchID As [Despatch] FROM [dbo].[DespatchProductSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"

    ''' <summary>
    ''' Gives generic callers a DespatchProductSummary.FilterArguments, whose constructor already
    ''' adds the default DeletedDate parameter, so they get the same starting filter as code that
    ''' calls New FilterArguments directly.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DespatchProductSummary.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions; every listed name maps to a
    ''' column of the same spelling except ID, which gives DespatchProductSummaryId, and DespatchId,
    ''' which gives DespatchID. For example a MemberInfo named Weight yields Weight. Names not
    ''' listed, such as the lazy loader Despatch or the child-list properties, throw
    ''' NotSupportedException rather than returning an empty column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim sCol As String = ""
        Select Case m.Name
            Case "ID" : sCol = "DespatchProductSummaryId"
            Case "DespatchId" : sCol = DISPLAY_FIELDNAME
            Case "InwardsReceiptId" : sCol = "InwardsReceiptId"
            Case "InwardsReceiptProductId" : sCol = "InwardsReceiptProductId"
            Case "ProductId" : sCol = "ProductId"
            Case "Quantity" : sCol = "Quantity"
            Case "Weight" : sCol = "Weight"
            Case "DeletedDate" : sCol = "DeletedDate"
            Case "CreatedDateTime" : sCol = "CreatedDateTime"
            Case "ConcurTimeStamp" : sCol = "ConcurTimeStamp"
            Case "InwardsReceiptRatio" : sCol = "InwardsReceiptRatio"
            Case "SaleUnitPrice" : sCol = "SaleUnitPrice"
            Case "InwardsProductQuantity" : sCol = "InwardsProductQuantity"
            Case "InwardsBatchId" : sCol = "InwardsBatchId"
            Case "PaymentAccountId" : sCol = "PaymentAccountId"
            Case "PackedOnDate" : sCol = "PackedOnDate"
            Case "HarvestDate" : sCol = "HarvestDate"
            Case "RequiresCostRecalculation" : sCol = "RequiresCostRecalculation"
            Case "PickTypeId" : sCol = "PickTypeId"
            Case "CalculationQuantity" : sCol = "CalculationQuantity"
            Case "DespatchProductSummaryTypeId" : sCol = "DespatchProductSummaryTypeId"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        GetPropertysFieldName = sCol
    End Function

    ''' <summary>
    ''' Returns False for the generic-UI flag that the base class exposes, whatever the base class
    ''' would return.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' ToString defers to UniqueDescription, so a summary shows as the text of its DespatchId: a
    ''' row with DespatchId 42 prints as 42, and a row made by AddNew that still holds the column
    ''' default prints as -1.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strUniqueDescription As New StringBuilder()
            If strUniqueDescription.Length > 0 Then strUniqueDescription.Append(", ")
            strUniqueDescription.Append(DespatchId.ToString)
            Return strUniqueDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the DespatchID column while PrimaryKeyFieldName and
    ''' ValueMember name DespatchProductSummaryId, so list controls show the despatch key but bind
    ''' to the summary's own key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DespatchProductSummaryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DespatchProductSummaryId"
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
        'C:VB Group="DataModel" Template="Property Conversions" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
    End Property

    ''' <summary>
    ''' Reads the key from the row, giving 0 in place of DBNull so callers such as CLng(ID) in the
    ''' child lists and OldId = ID after a save always get a number; the setter stores DBNull for
    ''' Nothing or DBNull and the value as given otherwise. The column is Int64 with default 0,
    ''' which OpenRecord, RecordData and Clone treat as no saved record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("DespatchProductSummaryId")) Then Return 0 Else Return mDataRow("DespatchProductSummaryId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then mDataRow("DespatchProductSummaryId") = DBNull.Value Else mDataRow("DespatchProductSummaryId") = value
        End Set
    End Property

    <DisplayName("Despatch")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "DespatchID")>  _
    <Required(ErrorMessage:="Despatch is required")>  _
    <UIHint("DDLDespatchs")>  _
    <RadListFilterAttribute(True)>  _
    Public Property DespatchId() As Integer
        Get
            ' The plain column getters cast the row value straight to the property type, so a
            ' DBNull in any of these columns makes the getter throw InvalidCastException; only ID,
            ' CreatedDateTime and ConcurTimeStamp turn DBNull into a value. The setters write into
            ' the row with no range or existence checks.
            Return CType(mDataRow(DISPLAY_FIELDNAME), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the Despatch that DespatchId points at and keeps it in _despatch, sharing this
    ''' object's system arguments and transaction. On first use it creates one and calls AddNew; on
    ''' every call it compares that object's ID with DespatchId and reloads only when they differ.
    ''' With DespatchId 7: the first call finds a new Despatch whose ID differs from 7 and runs
    ''' OpenRecord(7); a second call sees ID 7 and returns the cache without a query; after
    ''' DespatchId is set to 9 the next call opens record 9.
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CType(.ID, Integer) <> DespatchId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    ' -1 is the DespatchID column default from mDataTableInit for a row with no
                    ' despatch chosen, so the cached object is reset by AddNew instead of trying
                    ' to open record -1.
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        ' On a failed open the cache is cleared before throwing, so the next call
                        ' starts over from a fresh object instead of reusing the one whose open
                        ' failed; the ApplicationException carries the related class's
                        ' ClassNameAsWords and the result's ErrorMessage.
                        Dim mr As IMethodResult = .OpenRecord(DespatchId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _despatch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property
    <DisplayName("Inwards Receipt")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "InwardsReceiptId")>  _
    <Required(ErrorMessage:="Inwards Receipt is required")>  _
    <UIHint("DDLInwardsReceipts")>  _
    <RadListFilterAttribute(True)>  _
    Public Property InwardsReceiptId() As Integer
        Get
            Return CType(mDataRow("InwardsReceiptId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("InwardsReceiptId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as Despatch, keyed on InwardsReceiptId and cached in _inwardsReceipt: a
    ''' new InwardsReceipt on first use, reopened whenever its ID differs from InwardsReceiptId,
    ''' reset with AddNew when the key is -1, and cleared then thrown on a failed open.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt() As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CType(.ID, Integer) <> InwardsReceiptId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _inwardsReceipt = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property
    <DisplayName("Inwards Receipt Product")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "InwardsReceiptProductId")>  _
    <Required(ErrorMessage:="Inwards Receipt Product is required")>  _
    <UIHint("DDLProducts")>  _
    <RadListFilterAttribute(True)>  _
    Public Property InwardsReceiptProductId() As Integer
        Get
            Return CType(mDataRow("InwardsReceiptProductId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("InwardsReceiptProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads a Product through InwardsReceiptProductId into its own cache, separate from the
    ''' Product property below; with InwardsReceiptProductId 3 and ProductId 5 the two properties
    ''' hold two different Product objects, and changing one key reopens only the cache tied to it.
    ''' </summary>
    Public ReadOnly Property InwardsReceiptProduct() As Product
        Get
            If _inwardsReceiptProduct Is Nothing Then
                _inwardsReceiptProduct = New Product(mSysArgs, mDbTransaction)
                _inwardsReceiptProduct.AddNew()
            End If
            With _inwardsReceiptProduct
                If CType(.ID, Integer) <> InwardsReceiptProductId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If InwardsReceiptProductId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(InwardsReceiptProductId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _inwardsReceiptProduct = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceiptProduct
        End Get
    End Property
    <DisplayName("Product")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "ProductId")>  _
    <Required(ErrorMessage:="Product is required")>  _
    <UIHint("DDLProducts")>  _
    <RadListFilterAttribute(True)>  _
    Public Property ProductId() As Integer
        Get
            Return CType(mDataRow("ProductId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' Product follows the same reload rule keyed on ProductId; FetchList joins dbo.Product twice,
    ''' the second time as Product_1 on this key, so its [Inwards Receipt Product] and [Product]
    ''' columns line up with these two properties.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CType(.ID, Integer) <> ProductId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(ProductId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    <DisplayName("Quantity")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "Quantity")>  _
    <StringLength(12)>  _
    <Required(ErrorMessage:="Quantity is required")>  _
    Public Property Quantity() As Decimal
        Get
            ' Quantity, Weight, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity and
            ' CalculationQuantity are Decimal columns with default 0; of these ValidateRecord
            ' rejects only a CalculationQuantity of 0, so a zero Quantity or Weight passes
            ' validation and saves.
            Return CType(mDataRow("Quantity"), System.Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property
    <DisplayName("Weight")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "Weight")>  _
    <StringLength(12)>  _
    <Required(ErrorMessage:="Weight is required")>  _
    Public Property Weight() As Decimal
        Get
            Return CType(mDataRow("Weight"), System.Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Weight") = value
        End Set
    End Property
    <DisplayName("Deleted Date")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "DeletedDate")>  _
    <DisplayFormat(dataformatstring:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            ' DeletedDate carries the soft-delete state read by RecordData, DeleteRecord and
            ' ReActivateRecord: EmptyDateValue means not deleted, any other date means deleted.
            Return CType(mDataRow("DeletedDate"), System.DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' A DateTime of Nothing, the zero date, is turned into EmptyDateValue before the
            ' comparison, so clearing the date and assigning EmptyDateValue both leave
            ' RecordIsDeleted False; any other value, past or future, sets it True.
            ' ReActivateRecord relies on this when it assigns EmptyDateValue.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = CType(value <> Constants.EmptyDateValue, Boolean)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "CreatedDateTime")>  _
    <DisplayFormat(dataformatstring:="{0:dd/MM/yy}")>  _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no setter; AddNew stamps it from the local clock and an opened
            ' row brings the stored value, while a DBNull gives Nothing, which for a DateTime is
            ' DateTime.MinValue. It is left out of the insert and update parameters, and the three
            ' child-list properties pass it as their date argument.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return CType(mDataRow("CreatedDateTime"), System.DateTime)
        End Get
    End Property
    <DisplayName("Concur Time Stamp")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")>  _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for DBNull and the stored bytes otherwise; a new row has no
            ' timestamp until SaveRecord reads one back. The update command sends this value as
            ' its WHERE condition, so it must hold the bytes from the last read or save or the
            ' update affects no rows.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), System.Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    <DisplayName("Inwards Receipt Ratio")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "InwardsReceiptRatio")>  _
    <StringLength(12)>  _
    <Required(ErrorMessage:="Inwards Receipt Ratio is required")>  _
    Public Property InwardsReceiptRatio() As Decimal
        Get
            Return CType(mDataRow("InwardsReceiptRatio"), System.Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InwardsReceiptRatio") = value
        End Set
    End Property
    <DisplayName("Sale Unit Price")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "SaleUnitPrice")>  _
    <StringLength(12)>  _
    <Required(ErrorMessage:="Sale Unit Price is required")>  _
    Public Property SaleUnitPrice() As Decimal
        Get
            Return CType(mDataRow("SaleUnitPrice"), System.Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("SaleUnitPrice") = value
        End Set
    End Property
    <DisplayName("Inwards Product Quantity")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "InwardsProductQuantity")>  _
    <StringLength(12)>  _
    <Required(ErrorMessage:="Inwards Product Quantity is required")>  _
    Public Property InwardsProductQuantity() As Decimal
        Get
            Return CType(mDataRow("InwardsProductQuantity"), System.Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InwardsProductQuantity") = value
        End Set
    End Property
    <DisplayName("Inwards Batch")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "InwardsBatchId")>  _
    <Required(ErrorMessage:="Inwards Batch is required")>  _
    <UIHint("DDLBatchs")>  _
    Public Property InwardsBatchId() As Integer
        Get
            Return CType(mDataRow("InwardsBatchId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("InwardsBatchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern keyed on InwardsBatchId; the loaded type is Batch, which FetchList joins
    ''' on this key to show its BatchCode as [Inwards Batch].
    ''' </summary>
    Public ReadOnly Property InwardsBatch() As Batch
        Get
            If _inwardsBatch Is Nothing Then
                _inwardsBatch = New Batch(mSysArgs, mDbTransaction)
                _inwardsBatch.AddNew()
            End If
            With _inwardsBatch
                If CType(.ID, Integer) <> InwardsBatchId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If InwardsBatchId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(InwardsBatchId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _inwardsBatch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsBatch
        End Get
    End Property
    <DisplayName("Payment Account")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "PaymentAccountId")>  _
    <Required(ErrorMessage:="Payment Account is required")>  _
    <UIHint("DDLPaymentAccounts")>  _
    <RadListFilterAttribute(True)>  _
    Public Property PaymentAccountId() As Integer
        Get
            Return CType(mDataRow("PaymentAccountId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentAccountId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern keyed on PaymentAccountId; the cached PaymentAccount is replaced only when
    ''' the key changes, so changes made to that cached object stay in memory across calls until
    ''' then.
    ''' </summary>
    Public ReadOnly Property PaymentAccount() As PaymentAccount
        Get
            If _paymentAccount Is Nothing Then
                _paymentAccount = New PaymentAccount(mSysArgs, mDbTransaction)
                _paymentAccount.AddNew()
            End If
            With _paymentAccount
                If CType(.ID, Integer) <> PaymentAccountId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If PaymentAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PaymentAccountId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _paymentAccount = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentAccount
        End Get
    End Property
    <DisplayName("Packed On Date")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "PackedOnDate")>  _
    <DisplayFormat(dataformatstring:="{0:dd/MM/yy}")>  _
    <Required(ErrorMessage:="Packed On Date is required")>  _
    Public Property PackedOnDate() As DateTime
        Get
            Return CType(mDataRow("PackedOnDate"), System.DateTime)
        End Get
        Set(ByVal value As DateTime)
            mDataRow("PackedOnDate") = value
        End Set
    End Property
    <DisplayName("Harvest Date")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "HarvestDate")>  _
    <DisplayFormat(dataformatstring:="{0:dd/MM/yy}")>  _
    <Required(ErrorMessage:="Harvest Date is required")>  _
    Public Property HarvestDate() As DateTime
        Get
            Return CType(mDataRow("HarvestDate"), System.DateTime)
        End Get
        Set(ByVal value As DateTime)
            mDataRow("HarvestDate") = value
        End Set
    End Property
    <DisplayName("Requires Cost Recalculation")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "RequiresCostRecalculation")>  _
    <UIHint("CheckBox")>  _
    Public Property RequiresCostRecalculation() As Boolean
        Get
            ' Defaults to True in mDataTableInit, so a row made by AddNew is flagged for
            ' recalculation until a caller clears the flag; ValidateRecord does not look at it.
            Return CType(mDataRow("RequiresCostRecalculation"), System.Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("RequiresCostRecalculation") = value
        End Set
    End Property
    <DisplayName("Pick Type")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "PickTypeId")>  _
    <Required(ErrorMessage:="Pick Type is required")>  _
    <UIHint("DDLPickTypes")>  _
    <RadListFilterAttribute(True)>  _
    Public Property PickTypeId() As Integer
        Get
            Return CType(mDataRow("PickTypeId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern keyed on PickTypeId, cached in _pickType and reset with AddNew for the -1
    ''' default.
    ''' </summary>
    Public ReadOnly Property PickType() As PickType
        Get
            If _pickType Is Nothing Then
                _pickType = New PickType(mSysArgs, mDbTransaction)
                _pickType.AddNew()
            End If
            With _pickType
                If CType(.ID, Integer) <> PickTypeId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If PickTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PickTypeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _pickType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickType
        End Get
    End Property
    <DisplayName("Calculation Quantity")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "CalculationQuantity")>  _
    <StringLength(12)>  _
    <Required(ErrorMessage:="Calculation Quantity is required")>  _
    Public Property CalculationQuantity() As Decimal
        Get
            Return CType(mDataRow("CalculationQuantity"), System.Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("CalculationQuantity") = value
        End Set
    End Property
    <DisplayName("Type")>  _
    <RadPropertyKey("[dbo].[DespatchProductSummary]", "DespatchProductSummaryTypeId")>  _
    <Required(ErrorMessage:="Type is required")>  _
    <UIHint("DDLDespatchProductSummaryTypes")>  _
    <RadListFilterAttribute(True)>  _
    Public Property DespatchProductSummaryTypeId() As Integer
        Get
            Return CType(mDataRow("DespatchProductSummaryTypeId"), System.Int32)
        End Get
        Set(ByVal value As Integer)
            mDataRow("DespatchProductSummaryTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern keyed on DespatchProductSummaryTypeId; FetchList shows the joined type's
    ''' code as [Type].
    ''' </summary>
    Public ReadOnly Property DespatchProductSummaryType() As DespatchProductSummaryType
        Get
            If _despatchProductSummaryType Is Nothing Then
                _despatchProductSummaryType = New DespatchProductSummaryType(mSysArgs, mDbTransaction)
                _despatchProductSummaryType.AddNew()
            End If
            With _despatchProductSummaryType
                If CType(.ID, Integer) <> DespatchProductSummaryTypeId Then 'ID value has changed since the object was created so open the record associated with the new ID
                    If DespatchProductSummaryTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(DespatchProductSummaryTypeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _despatchProductSummaryType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatchProductSummaryType
        End Get
    End Property
    ''' <summary>
    ''' Each read of the three child-list properties runs a new query through a fresh child object
    ''' in the same transaction, keyed on CLng(ID) with CreatedDateTime as the date argument;
    ''' nothing is cached, so two reads can differ if rows changed between them, and an unsaved
    ''' summary passes key 0.
    ''' </summary>
    Public ReadOnly Property DespatchProductSummaryChargeLines As List(Of DespatchProductSummaryChargeLine)
        Get
            Dim obj As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            Return obj.ListAsDespatchProductSummaryChargeLinesByDespatchProductSummaryId(CLng(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchProductSummaryPackruns As List(Of DespatchProductSummaryPackrun)
        Get
            Dim obj As New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            Return obj.ListAsDespatchProductSummaryPackrunsByDespatchProductSummaryId(CLng(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PalletLineStoredCosts As List(Of PalletLineStoredCost)
        Get
            Dim obj As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            Return obj.ListAsPalletLineStoredCostsByDespatchProductSummaryId(CLng(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record: marks it new with OldId 0 so the next save inserts, clears
    ''' RecordIsDeleted, replaces the row with a fresh one carrying the mDataTableInit defaults,
    ''' stamps CreatedDateTime and sets DeletedDate to EmptyDateValue. The cached related objects
    ''' are kept, and each lazy loader re-checks its key against the new row on its next access.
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
    ''' Turns the loaded record into an unsaved copy: every column keeps its value, but the key
    ''' becomes 0, OldId 0 and mbIsNew True, so the next SaveRecord takes the insert path. Cloning
    ''' summary 120 and saving gives a new row with the database's next identity and the same
    ''' DespatchId, quantities and dates; CreatedDateTime and ConcurTimeStamp still hold the
    ''' source's values until the save reads back a new timestamp.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("DespatchProductSummaryId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a row by key: a DBNull returns False without a query, and any other value is cast
    ''' to Int64, so a non-numeric value throws. The Id filter then goes through the filter-argument
    ''' overload above.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args As New DespatchProductSummary.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CType(value, Int64)
        End With
        Return RecordExists(args)
    End Function

    ''' <summary>
    ''' Builds an empty template row from a separate new instance's table and hands it, the caller's
    ''' row and the 21 names from FieldNames to the three-argument overload; the temporary instance
    ''' uses this object's arguments and transaction.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim tempDR As System.Data.DataRow = New DespatchProductSummary(mSysArgs, mDbTransaction).mDataTable.NewRow()
        Me.InitDataRow(dataRow, tempDR, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Shadows the base GetIdByCode to fix the returned key type at Long, matching the Int64 key
    ''' column.
    ''' </summary>
    Public Shadows Function GetIdByCode(value As String) As Long
        Return MyBase.GetIdByCode(Of Long)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Refuses key 0 with a Failed result and no query; CLng(Nothing) is also 0, so Nothing is
    ''' refused the same way, while a non-numeric string throws from CLng. Any other key becomes an
    ''' Int64 Id filter passed to OpenRecordByFilterArguments, and DeleteRecord returns this Failed
    ''' result as is when given a key it did not reject itself.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CLng(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim args As New DespatchProductSummary.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CType(value, Int64)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves by client type. WinForms and web clients hand the whole object to
    ''' DalvaVanProvider.SaveRecordData, which fills the error message on failure; success
    ''' broadcasts if asked and returns OK, failure returns Error. Other clients validate, check the
    ''' stored timestamp, run an insert or update, and then bring the row's key, timestamp and
    ''' new-record state in line with the database. The Added or Updated action is fixed first
    ''' because mbIsNew is cleared at the end of a successful save.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mrtemp As IMethodResult = New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Added
        Else
            action = IObjectEvents.zalbeRexAction.Updated
        End If
        'C:VB Group="DataModel" Template="Save Record Begin" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        Select Case mSysArgs.ClientType
            ' WinForms and web clients send the whole save to DalvaVanProvider. Validation, the
            ' timestamp check and SQL below run only for other client types.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
                Dim mrTemp2 = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrTemp2.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    mrTemp2.Result = IMethodResult.MethodResultStatus.OK
                Else
                    mrTemp2.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return mrTemp2
            Case Else
                ' Reset on each local save and set again only when the command touches no rows, so
                ' a caller reading ReOpenRequired sees the outcome of the latest save.
                ReOpenRequired = False
                ' Field checks run first and the database timestamp check adds to the same list;
                ' any error returns all of them in one result and no SQL is written.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' With no pending changes the save returns OK before any SQL, so OldId, mbIsNew
                ' and the timestamp stay as they were.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Try
                    Dim myCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                    ' Zero rows means the update's WHERE found nothing: either no row has OldId as
                    ' its key or its ConcurTimeStamp changed since this object read it. The result
                    ' is NotFound and ReOpenRequired is set so the caller can reload before
                    ' retrying; the row, key and timestamp on this object are left untouched.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
                    Else
                        ' Only an insert takes its key from the ReturnId output; on an update
                        ' ReturnId equals WhereId, which is OldId, so the key already in the row
                        ' is kept.
                        If mbIsNew Then
                            mDataRow("DespatchProductSummaryId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                        End If
                        ' The new timestamp is read back after inserts and updates alike, so the
                        ' next update's WHERE matches the row as it now stands; without it the
                        ' following save would affect zero rows and report NotFound.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges, while the row's changes are still
                        ' pending, and AcceptChanges then marks the row unchanged with the key and
                        ' timestamp just read back.
                        SaveRecordAudit(action)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        ' OldId takes the saved key so later updates and IsTimeStampCurrent aim at
                        ' this row, and mbIsNew is cleared last, after the broadcast. For a new
                        ' row given key 55, OldId becomes 55 and the next save builds an UPDATE
                        ' with WhereId 55.
                        OldId = ID
                        mbIsNew = False
                        mrtemp.Result = IMethodResult.MethodResultStatus.OK
                    End If
                Catch ex As Exception
                    ' Any exception from building or running the command is turned into a result
                    ' rather than thrown; the row keeps its pending changes and mbIsNew its
                    ' earlier value, so the same save can be tried again.
                    mrtemp = New MethodResult("Error Saving Despatch Product Summary", ex)
                End Try
                'C:VB Group="DataModel" Template="Save Record End" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
                Return mrtemp
        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list edit: values in checkedValues that have no matching row get a new
    ''' record, and values in unCheckedValues that do match are deleted. WinForms and web clients
    ''' send the whole edit to DalvaVanProvider and get back OK or Error with its message; other
    ''' clients loop here on this same instance, so its row is replaced by each AddNew.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        'C:VB Group="DataModel" Template="Save Checked List Data" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        Select Case mSysArgs.ClientType
            ' Remote clients send the whole checked-list update to DalvaVanProvider and get back
            ' only OK or Error with its message.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
                Dim mr = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return mr
            Case Else
                Dim parentKey As Integer = CType(parentId, Integer)
                Dim filter As New DespatchProductSummary.FilterArguments
                With filter
                    ' Each checked value is looked up by key; when no row matches, a new blank
                    ' record is added and saved without broadcasting, and the first failed save
                    ' ends the call with that result, leaving earlier inserts in place.
                    For Each iteam As Integer In checkedValues
                        .ClearFilterParameters()
                        .Id("=") = iteam
                        If Not RecordExists(filter) Then
                            Dim mrLine As IMethodResult
                            AddNew()
                            mrLine = SaveRecord(False)
                            If mrLine.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return mrLine
                            End If
                        End If
                    Next
                    ' Each unchecked value that matches a row is deleted through
                    ' DeleteRecordsByFilterArguments with broadcasting off and warnings ignored.
                    ' EnforceDelete is set True here and is not reset, so it stays True on this
                    ' instance for its later deletes.
                    For Each iteam As Integer In unCheckedValues
                        .ClearFilterParameters()
                        .Id("=") = iteam
                        If RecordExists(filter) Then
                            Dim mrLine As IMethodResult
                            EnforceDelete = True
                            mrLine = DeleteRecordsByFilterArguments(filter, False, True)
                            If mrLine.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return mrLine
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
        'C:VB Group="DataModel" Template="Save Checked List Data" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
    End Function

    'C:VB Group="DataModel" Template="Save Child Record Properties" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew but uses bIsInsert only for the timestamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, and any other caller has to pass the same
    ''' value for the parameters to fit the chosen command.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSqlInsert As New StringBuilder
        strSqlInsert.Append("INSERT INTO [dbo].[DespatchProductSummary](")
        strSqlInsert.Append(DISPLAY_FIELDNAME)
        strSqlInsert.Append(", InwardsReceiptId")
        strSqlInsert.Append(", InwardsReceiptProductId")
        strSqlInsert.Append(", ProductId")
        strSqlInsert.Append(", Quantity")
        strSqlInsert.Append(", Weight")
        strSqlInsert.Append(", DeletedDate")
        strSqlInsert.Append(", InwardsReceiptRatio")
        strSqlInsert.Append(", SaleUnitPrice")
        strSqlInsert.Append(", InwardsProductQuantity")
        strSqlInsert.Append(", InwardsBatchId")
        strSqlInsert.Append(", PaymentAccountId")
        strSqlInsert.Append(", PackedOnDate")
        strSqlInsert.Append(", HarvestDate")
        strSqlInsert.Append(", RequiresCostRecalculation")
        strSqlInsert.Append(", PickTypeId")
        strSqlInsert.Append(", CalculationQuantity")
        strSqlInsert.Append(", DespatchProductSummaryTypeId")
        strSqlInsert.Append(") VALUES(")
        strSqlInsert.Append(" @" & DISPLAY_FIELDNAME)
        strSqlInsert.Append(", @InwardsReceiptId")
        strSqlInsert.Append(", @InwardsReceiptProductId")
        strSqlInsert.Append(", @ProductId")
        strSqlInsert.Append(", @Quantity")
        strSqlInsert.Append(", @Weight")
        strSqlInsert.Append(", @DeletedDate")
        strSqlInsert.Append(", @InwardsReceiptRatio")
        strSqlInsert.Append(", @SaleUnitPrice")
        strSqlInsert.Append(", @InwardsProductQuantity")
        strSqlInsert.Append(", @InwardsBatchId")
        strSqlInsert.Append(", @PaymentAccountId")
        strSqlInsert.Append(", @PackedOnDate")
        strSqlInsert.Append(", @HarvestDate")
        strSqlInsert.Append(", @RequiresCostRecalculation")
        strSqlInsert.Append(", @PickTypeId")
        strSqlInsert.Append(", @CalculationQuantity")
        strSqlInsert.Append(", @DespatchProductSummaryTypeId")
        strSqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp " &
                        "FROM [dbo].[DespatchProductSummary] WHERE DespatchProductSummaryId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSqlInsert.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim strSqlUpdate As New StringBuilder
        strSqlUpdate.Append("UPDATE [dbo].[DespatchProductSummary] SET ")
        strSqlUpdate.Append(SaveRecordUpdateSQLGet())
        strSqlUpdate.Append(" WHERE DespatchProductSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchProductSummary]" & _
                            " WHERE DespatchProductSummaryId=@WhereId")
        Dim myCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSqlUpdate.ToString)
        ' WhereId is OldId, not ID: if a caller sets ID on a loaded record from 120 to 121, the
        ' update still targets row 120.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int64, OldId)
        Return myCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per inserted column, reading each through its property, so a DBNull
    ''' in any of those columns throws here before any SQL runs; the same set is added for inserts
    ''' and updates.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptProductId", DbType.Int32, InwardsReceiptProductId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Weight", DbType.Decimal, Weight)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptRatio", DbType.Decimal, InwardsReceiptRatio)
        myDb.AddInParameter(myDbCommand, "SaleUnitPrice", DbType.Decimal, SaleUnitPrice)
        myDb.AddInParameter(myDbCommand, "InwardsProductQuantity", DbType.Decimal, InwardsProductQuantity)
        myDb.AddInParameter(myDbCommand, "InwardsBatchId", DbType.Int32, InwardsBatchId)
        myDb.AddInParameter(myDbCommand, "PaymentAccountId", DbType.Int32, PaymentAccountId)
        myDb.AddInParameter(myDbCommand, "PackedOnDate", DbType.DateTime, PackedOnDate)
        myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
        myDb.AddInParameter(myDbCommand, "RequiresCostRecalculation", DbType.Boolean, RequiresCostRecalculation)
        myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, PickTypeId)
        myDb.AddInParameter(myDbCommand, "CalculationQuantity", DbType.Decimal, CalculationQuantity)
        myDb.AddInParameter(myDbCommand, "DespatchProductSummaryTypeId", DbType.Int32, DespatchProductSummaryTypeId)
        ' The timestamp parameter is added directly on the SqlCommand, so the cast throws
        ' InvalidCastException for any other command type. It is output only on insert, where no
        ' timestamp exists yet, and input-output on update, where it carries the current bytes for
        ' the WHERE and brings back the new ones.
        With CType(myDbCommand, SqlClient.SqlCommand)
            With .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
                If bIsInsert Then
                    .Direction = ParameterDirection.Output
                Else
                    .Direction = ParameterDirection.InputOutput
                    .Value = Me.ConcurTimeStamp
                End If
            End With
        End With
        ' ReturnId is an output on both paths, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks the eight foreign keys and CalculationQuantity against 0 in this order, naming the
    ''' column in each result, and returns every failure rather than the first; Quantity, Weight,
    ''' the prices and the dates are not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If DespatchId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        If InwardsReceiptId = 0 Then errors.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
        If InwardsReceiptProductId = 0 Then errors.Add(New ValidateRecordResult("InwardsReceiptProductId", "Inwards Receipt Product must be specified."))
        If ProductId = 0 Then errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        If InwardsBatchId = 0 Then errors.Add(New ValidateRecordResult("InwardsBatchId", "Inwards Batch must be specified."))
        If PaymentAccountId = 0 Then errors.Add(New ValidateRecordResult("PaymentAccountId", "Payment Account must be specified."))
        If PickTypeId = 0 Then errors.Add(New ValidateRecordResult("PickTypeId", "Pick Type must be specified."))
        If CalculationQuantity = 0 Then errors.Add(New ValidateRecordResult("CalculationQuantity", "Calculation Quantity must be specified."))
        If DespatchProductSummaryTypeId = 0 Then errors.Add(New ValidateRecordResult("DespatchProductSummaryTypeId", "Type must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Adds the concurrency error when IsTimeStampCurrent returns False, unless SkipDbUniquesness
    ''' is set; it is Overridable, so a subclass can add its own database checks to the same error
    ''' list before SaveRecord counts them.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not SkipDbUniquesness Then
            If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds an Id filter from OldId, not ID, together with the timestamp this object holds, and
    ''' leaves the base overload to decide whether the stored row still matches; for a record made
    ''' by AddNew, OldId is 0 and the timestamp is Nothing.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args As New DespatchProductSummary.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CLng(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    ''' Deletes one summary by key. WinForms and web clients pass the key, ignoreWarnings and
    ''' EnforceDelete to DalvaVanProvider and broadcast with the given key on success. Other clients
    ''' open the record, treat one whose DeletedDate is before the server date as already deleted
    ''' unless EnforceDelete is set, then run the delete checks, the child deletes and the delete
    ''' command in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'C:VB Group="DataModel" Template="Delete Record" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchProductSummaryId has not been specified.")
        Dim mr As IMethodResult
        Select Case mSysArgs.ClientType
            ' Remote clients delete through DalvaVanProvider and pass EnforceDelete and
            ' ignoreWarnings along. Their broadcast uses value.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
                mr = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return mr
            Case Else
                Try
                    ' Opening first loads DeletedDate for the comparison with the server date and
                    ' replaces this object's row with the one being deleted; a failed open is
                    ' returned as is. When the open succeeds, the stored date is earlier than the
                    ' server date and EnforceDelete is off, the call returns OK without touching
                    ' children or the row.
                    mr = Me.OpenRecord(value)
                    If mr.Result = IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK) 'Record already deleted
                    End If
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr
                    ' DeleteRecordOK is called with warnings ignored, then DeleteChildren, then
                    ' the delete command for this key, then RecordIsDeleted, the audit and the
                    ' broadcast; each failing step returns at once, so a failed child delete
                    ' leaves this row in place while earlier child groups stay deleted.
                    mr = Me.DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr
                    mr = Me.DeleteChildren(CLng(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr
                    Dim args As New DespatchProductSummary.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id = CType(value, Int64)
                    End With
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(args)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    ' SQL Server error 547 is turned into the message from
                    ' CreateForeignKeyConstraintErrorMessage; any other exception becomes a result
                    ' with the class name and exception text. Both results keep the exception.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Despatch Product Summary' Record: " & ex.Message, ex)
                End Try
        End Select
        'C:VB Group="DataModel" Template="Delete Record" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. WinForms and web clients let DalvaVanProvider fill
    ''' the error and warning text and set OK or Failed. The local path returns the result holding
    ''' an error message first, then OK when ignoreWarnings is set, then the result holding a
    ''' warning, and only then OK; DeleteRecord calls it with ignoreWarnings True, so there only the
    ''' error test applies.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        'C:VB Group="DataModel" Template="Delete Record OK" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            ' Remote clients get their error and warning text filled in by DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else
                Dim mc As String = Me.ClassNameAsWords
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If
                mr.Result = IMethodResult.MethodResultStatus.OK
                Return mr
        End Select
        'C:VB Group="DataModel" Template="Delete Record OK" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
    End Function

    ''' <summary>
    ''' Hands the ids to the base overload together with a new DespatchProductSummary built from the
    ''' system arguments alone, without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DespatchProductSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes a fresh FilterArguments with no filter set beyond what its constructor adds, so which
    ''' rows are removed depends on that default DeletedDate parameter; broadcasting is off and
    ''' warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New DespatchProductSummary.FilterArguments()
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Deletes the three child groups in order, charge lines, packruns, then pallet line stored
    ''' costs, each through a new child object in the same transaction that takes this object's
    ''' EnforceDelete. The first failing group's result is returned and later groups are not tried;
    ''' groups already deleted are not put back here. Any exception becomes a result naming this
    ''' class.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            '"DespatchProductSummaryChargeLine.DespatchProductSummaryId = DespatchProductSummary.DespatchProductSummaryID"
            Dim line0 As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            line0.EnforceDelete = Me.EnforceDelete
            Dim mrTemp0 As IMethodResult = line0.DeleteRecordsByDespatchProductSummaryId(CLng(value), broadCastEvents, ignoreWarnings)
            If mrTemp0.Result <> IMethodResult.MethodResultStatus.OK Then Return mrTemp0
            '"DespatchProductSummaryPackrun.DespatchProductSummaryId = DespatchProductSummary.DespatchProductSummaryID"
            Dim line1 As New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            line1.EnforceDelete = Me.EnforceDelete
            Dim mrTemp1 As IMethodResult = line1.DeleteRecordsByDespatchProductSummaryId(CLng(value), broadCastEvents, ignoreWarnings)
            If mrTemp1.Result <> IMethodResult.MethodResultStatus.OK Then Return mrTemp1
            '"PalletLineStoredCost.DespatchProductSummaryId = DespatchProductSummary.DespatchProductSummaryID"
            Dim line2 As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            line2.EnforceDelete = Me.EnforceDelete
            Dim mrTemp2 As IMethodResult = line2.DeleteRecordsByDespatchProductSummaryId(CLng(value), broadCastEvents, ignoreWarnings)
            If mrTemp2.Result <> IMethodResult.MethodResultStatus.OK Then Return mrTemp2

            'C:VB Group="DataModel" Template="Delete Children" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "Despatch Product Summary", ex)
        End Try
    End Function

    ''' <summary>
    ''' Starts each DeleteRecordsBy filter from a new FilterArguments, whose constructor adds the
    ''' default DeletedDate parameter; when EnforceDelete is set ClearFilterParameters runs on it
    ''' before the caller adds its key, and otherwise the constructor's parameters are kept.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New DespatchProductSummary.FilterArguments()
        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy method sets one key column on the arguments from
    ''' GetDeleteFilterArguments and passes them with the broadcast and warning flags to
    ''' DeleteRecordsByFilterArguments; they differ only in which key column is filtered.
    ''' </summary>
    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.DespatchId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.InwardsReceiptId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByInwardsReceiptProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.InwardsReceiptProductId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.ProductId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByInwardsBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.InwardsBatchId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPaymentAccountId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.PaymentAccountId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPickTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.PickTypeId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDespatchProductSummaryTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As DespatchProductSummary.FilterArguments = GetDeleteFilterArguments()
        args.DespatchProductSummaryTypeId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes one summary and its children. It works on a second instance opened by key in the
    ''' same transaction, so this object's own row is not changed; a failed open or save throws
    ''' InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'C:VB Group="DataModel" Template="ReActivate" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim toDelete As New DespatchProductSummary(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = toDelete.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(mr.ErrorMessage)
        ' The date handed to the children is one minute before the parent's DeletedDate, read
        ' before the date is cleared. For a parent stamped at 10:30:00 the children are listed
        ' from 10:29:00, which also takes in children stamped up to a minute before the parent.
        Dim originalDeletedDate As DateTime = toDelete.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue through the property also clears RecordIsDeleted on that
        ' instance before SaveRecord writes it back.
        toDelete.DeletedDate = Constants.EmptyDateValue
        mr = toDelete.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(mr.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' For each child type, lists the children of this summary using originalDeletedDate as the
    ''' date argument and calls ReActivateRecord on each with its own ID; the three types are
    ''' handled in the same order DeleteChildren removes them, and an exception from any child stops
    ''' the rest.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        Dim line0 As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
        Dim list0 As List(Of DespatchProductSummaryChargeLine) = line0.ListAsDespatchProductSummaryChargeLinesByDespatchProductSummaryId(CLng(value), originalDeletedDate)
        For Each l0 As DespatchProductSummaryChargeLine In list0
            l0.ReActivateRecord(l0.ID)
        Next l0

        Dim line1 As New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
        Dim list1 As List(Of DespatchProductSummaryPackrun) = line1.ListAsDespatchProductSummaryPackrunsByDespatchProductSummaryId(CLng(value), originalDeletedDate)
        For Each l1 As DespatchProductSummaryPackrun In list1
            l1.ReActivateRecord(l1.ID)
        Next l1

        Dim line2 As New PalletLineStoredCost(mSysArgs, mDbTransaction)
        Dim list2 As List(Of PalletLineStoredCost) = line2.ListAsPalletLineStoredCostsByDespatchProductSummaryId(CLng(value), originalDeletedDate)
        For Each l2 As PalletLineStoredCost In list2
            l2.ReActivateRecord(l2.ID)
        Next l2

    End Sub

    ''' <summary>
    ''' Runs the full 21-column select with the caller's filter and no ORDER BY, then builds one new
    ''' instance per row through OpenRecordByDataRow, each sharing this object's system arguments
    ''' and transaction; an empty result gives an empty list.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of DespatchProductSummary)
        Dim list = New List(Of DespatchProductSummary)
        Dim sql As String = "SELECT  DespatchProductSummaryId, DespatchID, InwardsReceiptId, InwardsReceiptProductId, ProductId, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity, InwardsBatchId, PaymentAccountId, PackedOnDate, HarvestDate, RequiresCostRecalculation, PickTypeId, CalculationQuantity, DespatchProductSummaryTypeId FROM [dbo].[DespatchProductSummary]"
        Dim strOrderBy As String = String.Empty
        Dim datTable As DataTable
        Dim line As DespatchProductSummary
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In datTable.Rows
            line = New DespatchProductSummary(mSysArgs, mDbTransaction)
            line.OpenRecordByDataRow(dr)
            list.Add(line)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Lists every row matching a fresh FilterArguments, so the constructor's default DeletedDate
    ''' parameter applies.
    ''' </summary>
    Public Function DespatchProductSummarys() As IQueryable(Of DespatchProductSummary)
        Return DespatchProductSummarys(New DespatchProductSummary.FilterArguments())
    End Function

    ''' <summary>
    ''' Same query and row-to-object loop as ListByFilterArguments; the by-key methods below use
    ''' this private overload for their IQueryable results.
    ''' </summary>
    Private Function DespatchProductSummarys(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchProductSummary)
        Dim list = New List(Of DespatchProductSummary)
        Dim sql As String = "SELECT  DespatchProductSummaryId, DespatchID, InwardsReceiptId, InwardsReceiptProductId, ProductId, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity, InwardsBatchId, PaymentAccountId, PackedOnDate, HarvestDate, RequiresCostRecalculation, PickTypeId, CalculationQuantity, DespatchProductSummaryTypeId FROM [dbo].[DespatchProductSummary]"
        Dim strOrderBy As String = String.Empty
        Dim datTable As DataTable
        Dim line As DespatchProductSummary
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In datTable.Rows
            line = New DespatchProductSummary(mSysArgs, mDbTransaction)
            line.OpenRecordByDataRow(dr)
            list.Add(line)
        Next
        ' The list is copied to an array and wrapped with AsQueryable, so LINQ applied to the
        ' result runs in memory over rows already fetched, not as SQL.
        Return list.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New DespatchProductSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' WinForms and web clients get the table straight from DalvaVanProvider. Other clients run
    ''' LIST_SQL with the WHERE text built from the filter and LIST_SQL_ORDER_BY, and get back only
    ''' the key and the [Despatch] column.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        'C:VB Group="DataModel" Template="List As DataTable" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        Dim mySelect As String, strOrderBy As String, strWhere As String, strGroupBy As String
        Select Case mSysArgs.ClientType
            ' Remote clients get the table from DalvaVanProvider. The SQL below runs only for other
            ' client types.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is handled; any other value throws
                ' NotImplementedException, and FetchListForComboControl and FetchList follow the
                ' same rule.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySelect = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strGroupBy = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                strWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, strWhere, strOrderBy, strGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
        'C:VB Group="DataModel" Template="List As DataTable" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DespatchProductSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo list: the key as [ID] and the despatch's DespatchRef as [Despatch]. The
    ''' LEFT OUTER JOIN keeps summaries whose despatch row is missing, with a null [Despatch].
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strOrderBy As String, strGroupBy As String, strSelect As String, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSelect = "SELECT  [dbo].[DespatchProductSummary].DespatchProductSummaryId As [ID], [dbo].[Despatch].DespatchRef AS [Despatch]" &
                            " FROM [dbo].[DespatchProductSummary] " &
                            " LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchProductSummary].DespatchID = [dbo].[Despatch].DespatchID"
                ' This ORDER BY replaces the empty one set above, so the combo list is sorted by
                ' DespatchRef ascending.
                strOrderBy = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
    End Function

    ''' <summary>
    ''' Tests whether a row is unique in a DataTable on the field names GetMappedFieldNames returns
    ''' when started from an empty array; Data.IsRecordUniqueInDataTable does the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim fields() As String = New String() {}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    ''' <summary>
    ''' Forwards with an empty ORDER BY, so the list comes back in whatever order the database
    ''' returns.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a fresh FilterArguments, so the default DeletedDate
    ''' parameter applies even when the caller passes none.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New DespatchProductSummary.FilterArguments
        End If
        Dim strSelect, strGroupBy, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Every related table is joined with INNER JOIN, so a summary whose despatch,
                ' inwards receipt, either product, batch, payment account, pick type or type row
                ' is missing is left out of this list, unlike the combo list. Product is joined
                ' twice, the second time as Product_1 on ProductId.
                strSelect = "SELECT [dbo].[DespatchProductSummary].DespatchProductSummaryId AS [ID], dbo.Despatch.DespatchID, dbo.Despatch.DespatchRef AS [Despatch], dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber AS [Inwards Receipt], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Inwards Receipt Product], Product_1.ProductId AS ProductId, Product_1.ProductDescription AS [Product], [dbo].[DespatchProductSummary].Quantity AS [Quantity], [dbo].[DespatchProductSummary].Weight AS [Weight], [dbo].[DespatchProductSummary].DeletedDate AS [Deleted Date], [dbo].[DespatchProductSummary].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DespatchProductSummary].InwardsReceiptRatio AS [Inwards Receipt Ratio], [dbo].[DespatchProductSummary].SaleUnitPrice AS [Sale Unit Price], [dbo].[DespatchProductSummary].InwardsProductQuantity AS [Inwards Product Quantity], dbo.Batch.BatchId, dbo.Batch.BatchCode AS [Inwards Batch], dbo.PaymentAccount.PaymentAccountId, dbo.PaymentAccount.PaymentAccountDescription AS [Payment Account], [dbo].[DespatchProductSummary].PackedOnDate AS [Packed On Date], [dbo].[DespatchProductSummary].HarvestDate AS [Harvest Date], [dbo].[DespatchProductSummary].RequiresCostRecalculation AS [Requires Cost Recalculation], dbo.PickType.PickTypeId, dbo.PickType.PickTypeDescription AS [Pick Type], [dbo].[DespatchProductSummary].CalculationQuantity AS [Calculation Quantity], dbo.DespatchProductSummaryType.DespatchProductSummaryTypeId, dbo.DespatchProductSummaryType.DespatchProductSummaryTypeCode AS [Type] FROM [dbo].[DespatchProductSummary]  INNER JOIN dbo.Despatch ON [dbo].[DespatchProductSummary].[DespatchID] = dbo.Despatch.[DespatchID] INNER JOIN dbo.InwardsReceipt ON [dbo].[DespatchProductSummary].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId] INNER JOIN dbo.Product ON [dbo].[DespatchProductSummary].[InwardsReceiptProductId] = dbo.Product.[ProductId] INNER JOIN dbo.Product AS Product_1 ON [dbo].[DespatchProductSummary].[ProductId] = Product_1.[ProductId] INNER JOIN dbo.Batch ON [dbo].[DespatchProductSummary].[InwardsBatchId] = dbo.Batch.[BatchId] INNER JOIN dbo.PaymentAccount ON [dbo].[DespatchProductSummary].[PaymentAccountId] = dbo.PaymentAccount.[PaymentAccountId] INNER JOIN dbo.PickType ON [dbo].[DespatchProductSummary].[PickTypeId] = dbo.PickType.[PickTypeId] INNER JOIN dbo.DespatchProductSummaryType ON [dbo].[DespatchProductSummary].[DespatchProductSummaryTypeId] = dbo.DespatchProductSummaryType.[DespatchProductSummaryTypeId]"
                strGroupBy = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' WinForms and web clients get the data set from DalvaVanProvider; other clients have no fetch
    ''' names handled here, so any fetchName throws NotImplementedException naming the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' WinForms and web clients pass the operation to DalvaVanProvider; other clients handle no
    ''' method names here, so the call sets errmsg to a message naming the method and class and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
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
    ''' Same split as the string overload: DalvaVanProvider for WinForms and web clients, otherwise
    ''' errMsg is set and False returned for any fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebClient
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
    ''' Passes Nothing as the filter to the private overload; what the command builds for a Nothing
    ''' filter is left to Data.CreateCommand.
    ''' </summary>
    Public Function ListAsDespatchProductSummarys() As List(Of DespatchProductSummary)
        Return ListAsDespatchProductSummarys(Nothing)
    End Function

    Private Function ListAsDespatchProductSummarys(ByVal filterArgs As IFilterArguments) As List(Of DespatchProductSummary)
        Dim list = New List(Of DespatchProductSummary)
        Dim sql As String = "SELECT  DespatchProductSummaryId, DespatchID, InwardsReceiptId, InwardsReceiptProductId, ProductId, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity, InwardsBatchId, PaymentAccountId, PackedOnDate, HarvestDate, RequiresCostRecalculation, PickTypeId, CalculationQuantity, DespatchProductSummaryTypeId FROM [dbo].[DespatchProductSummary]"
        Dim strOrderBy As String = String.Empty
        Dim datTable As DataTable
        Dim line As DespatchProductSummary
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In datTable.Rows
            line = New DespatchProductSummary(mSysArgs, mDbTransaction)
            line.OpenRecordByDataRow(dr)
            list.Add(line)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Lets the base FetchListWithProperties choose the columns from propertyList and turns each
    ''' returned row into an instance through OpenRecordByDataRow; columns not fetched keep whatever
    ''' that call leaves in the new row.
    ''' </summary>
    Public Function ListAsDespatchProductSummarysWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DespatchProductSummary)
        Dim list = New List(Of DespatchProductSummary)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As DataRow In datTable.Rows
            Dim line As New DespatchProductSummary(mSysArgs, mDbTransaction)
            line.OpenRecordByDataRow(dr)
            list.Add(line)
        Next
        Return list
    End Function

    ''' <summary>
    ''' The By-key methods share one pattern: a fresh FilterArguments, DeletedDate set with the
    ''' &gt;= operator to the given date, and one key column set to value, then handed to the named
    ''' list or count method. With value 7 and a date D, rows for despatch 7 whose DeletedDate is on
    ''' or after D match.
    ''' </summary>
    Public Function DespatchProductSummarysByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByInwardsReceiptProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptProductId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByInwardsReceiptProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptProductId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByInwardsReceiptProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptProductId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptProductId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductId = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' The ByDeletedDate methods set only the DeletedDate &gt;= filter, so with a date D they match
    ''' every row whose DeletedDate is on or after D, whatever its keys.
    ''' </summary>
    Public Function DespatchProductSummarysByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = value
        Return DespatchProductSummarys(args)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsDespatchProductSummarysByDeletedDate(ByVal value As Date) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDespatchProductSummarys(args)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByInwardsBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsBatchId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByInwardsBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsBatchId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByInwardsBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsBatchId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByInwardsBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsBatchId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentAccountId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentAccountId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentAccountId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentAccountId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PickTypeId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PickTypeId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PickTypeId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PickTypeId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchProductSummarysByDespatchProductSummaryTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchProductSummaryTypeId = value
        Return DespatchProductSummarys(args)
    End Function

    Public Function ListAsDataTableByDespatchProductSummaryTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchProductSummaryTypeId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchProductSummarysByDespatchProductSummaryTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummary)
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchProductSummaryTypeId = value
        Return ListAsDespatchProductSummarys(args)
    End Function

    Public Function FetchListForComboControlByDespatchProductSummaryTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchProductSummaryTypeId = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' The RecordCountBy methods build the same filters as the list methods above and return the
    ''' base RecordCount for them, so a count and the matching list agree when run in the same
    ''' transaction.
    ''' </summary>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByInwardsReceiptProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptProductId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByInwardsBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.InwardsBatchId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentAccountId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PickTypeId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByDespatchProductSummaryTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args = New DespatchProductSummary.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchProductSummaryTypeId = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' The constructors forward to the base class; NewCommon below is the override point for the
    ''' settings this class needs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base set-up, gives the class its display name and turns on UsesDeletedDate, which
    ''' goes with the DeletedDate soft-delete column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same 21-column select as FieldNames.OpenRecordSelect and the list methods; its column order
    ''' matches mDataTableInit, and a column added to the table has to be added to each of these.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DespatchProductSummaryId, DespatchID, InwardsReceiptId, InwardsReceiptProductId, ProductId, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity, InwardsBatchId, PaymentAccountId, PackedOnDate, HarvestDate, RequiresCostRecalculation, PickTypeId, CalculationQuantity, DespatchProductSummaryTypeId FROM [dbo].[DespatchProductSummary]"
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary through Data.DataRowToRecordData. The setter
    ''' creates a row first when none exists, copies the dictionary in, and then rebuilds the state
    ''' flags from the copied values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)

            ' OldId takes the incoming key so a following update targets that row, and a key of 0
            ' marks the record new: loading a dictionary with key 0 makes the next save insert,
            ' while key 88 makes it update row 88. RecordIsDeleted is worked out from DeletedDate
            ' the same way the DeletedDate setter does it.
            OldId = Me.ID
            mbIsNew = CLng(mDataRow("DespatchProductSummaryId")) = 0
            RecordIsDeleted = CType(Me.DeletedDate <> Constants.EmptyDateValue, Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Defines the row schema behind every property. Foreign keys default to -1, which the lazy
    ''' loaders treat as no related record; decimals default to 0, dates to EmptyDateValue,
    ''' RequiresCostRecalculation to True, and the key to 0 for an unsaved row. CreatedDateTime gets
    ''' no default here because AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("DespatchProductSummaryId", GetType(System.Int64))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("InwardsReceiptId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("InwardsReceiptProductId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("ProductId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("Quantity", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("Weight", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
            dc = New DataColumn("InwardsReceiptRatio", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("SaleUnitPrice", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("InwardsProductQuantity", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("InwardsBatchId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("PaymentAccountId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("PackedOnDate", GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("HarvestDate", GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("RequiresCostRecalculation", GetType(System.Boolean))
            dc.DefaultValue = True
            .Columns.Add(dc)
            dc = New DataColumn("PickTypeId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("CalculationQuantity", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("DespatchProductSummaryTypeId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' Returns the distinct despatch keys of summaries whose inwards receipt belongs to the given
    ''' purchase order, by joining through InwardsReceipt to PurchaseOrder and filtering on the
    ''' purchase order key; the new FilterArguments also brings its default DeletedDate parameter
    ''' into the WHERE.
    ''' </summary>
    Public Function GetDespatchIdsByPurchaseOrderId(purchaseOrderId As Integer) As List(Of Integer)

        Dim args = New DespatchProductSummary.FilterArguments()
        args.AddParameter("[dbo].[PurchaseOrder]", "PurchaseOrderId", purchaseOrderId)

        Dim select1 = "SELECT DISTINCT DespatchProductSummary.DespatchID" &
                " FROM DespatchProductSummary INNER JOIN InwardsReceipt ON DespatchProductSummary.InwardsReceiptId = InwardsReceipt.InwardsReceiptId" &
                " INNER JOIN PurchaseOrder ON InwardsReceipt.InwardsReceiptId = PurchaseOrder.InwardsReceiptId"

        Dim where As String = Data.CreateWhereFromArrayList(args)

        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, select1, where, "", "")
            ' Each row's DespatchID is read with NzInt and Distinct is applied again in memory; a
            ' purchase order with no matching rows gives an empty list.
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand).AsEnumerable.Select(Function(row) row.NzInt(DespatchProductSummary.DISPLAY_FIELDNAME)).Distinct.ToList
        End Using
    End Function

    ''' <summary>
    ''' Splits the receipt keys with InBatches(1000) and runs one IN query per batch, appending each
    ''' batch's distinct despatch keys. With 2,500 keys that is three queries of 1000, 1000 and 500;
    ''' duplicates are removed within each batch only, so a despatch found in two batches appears
    ''' twice in the result. No keys means no query and an empty list.
    ''' </summary>
    Public Function GetDespatchIdsByInwardsReceiptIds(inwardsReceiptIds As IEnumerable(Of Integer)) As List(Of Integer)
        Dim despatchIds As New List(Of Integer)
        For Each batchedInwardsReceiptIds In inwardsReceiptIds.InBatches(1000)

            Dim args = New DespatchProductSummary.FilterArguments()
            args.FilterParameters.Add(New FilterParameter(InwardsReceipt.TableName, "InwardsReceiptId", DbType.Int32, batchedInwardsReceiptIds.ToList, "IN"))

            Dim select1 = "SELECT DISTINCT DespatchProductSummary.DespatchID" &
                    " FROM DespatchProductSummary INNER JOIN InwardsReceipt ON DespatchProductSummary.InwardsReceiptId = InwardsReceipt.InwardsReceiptId"

            Dim where As String = Data.CreateWhereFromArrayList(args)

            Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, select1, where, "", "")
                Dim datTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                despatchIds.AddRange(datTable.AsEnumerable.Select(Function(row) row.NzInt(DespatchProductSummary.DISPLAY_FIELDNAME)).Distinct.ToList)
            End Using
        Next
        Return despatchIds
    End Function
#Region "IBulkTransactionClass"

    ''' <summary>
    ''' The IBulkTransactionClass members are private or public forwards to the base-class members,
    ''' so a bulk caller changing ID, OldId or ConcurTimeStamp through the interface changes the
    ''' same row values SaveRecord uses.
    ''' </summary>
    Private Property ClassNameAsWords1 As String Implements IBulkTransactionClass.ClassNameAsWords
        Get
            Return Me.ClassNameAsWords
        End Get
        Set(value As String)
            Me.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True, so bulk code treats this class as one that broadcasts its changes.
    ''' </summary>
    Public ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return True
        End Get
    End Property

    Private Property ID1 As Object Implements IBulkTransactionClass.ID
        Get
            Return Me.ID
        End Get
        Set(value As Object)
            Me.ID = value
        End Set
    End Property

    Private ReadOnly Property TableName1 As String Implements IBulkTransactionClass.TableName
        Get
            Return Me.TableName
        End Get
    End Property

    Private ReadOnly Property PrimaryKeyFieldName1 As String Implements IBulkTransactionClass.PrimaryKeyFieldName
        Get
            Return Me.PrimaryKeyFieldName
        End Get
    End Property

    Public ReadOnly Property LookupField As String Implements IBulkTransactionClass.LookupField
        Get
            Return Me.LookupFields().First.Key
        End Get
    End Property

    Private ReadOnly Property HasChanges1 As Boolean Implements IBulkTransactionClass.HasChanges
        Get
            Return Me.HasChanges
        End Get
    End Property

    Private Property OldId1 As Object Implements IBulkTransactionClass.OldId
        Get
            Return Me.OldId
        End Get
        Set(value As Object)
            Me.OldId = value
        End Set
    End Property

    Private Property ConcurTimeStamp1 As Byte() Implements IBulkTransactionClass.ConcurTimeStamp
        Get
            Return Me.ConcurTimeStamp
        End Get
        Set(value As Byte())
            Me.ConcurTimeStamp = value
        End Set
    End Property

    Private Function ValidateRecord1() As System.Collections.Generic.List(Of IValidateRecordResult) Implements DorleZa.Interfaces.IBulkTransactionClass.ValidateRecord
        Return Me.ValidateRecord
    End Function

    Public Function LookupFields() As System.Collections.Generic.Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Return New Dictionary(Of String, DbType)
    End Function

    Public Function ListFunction(args As Torvovia.Interfaces.IFilterArguments) As DataTable Implements IBulkTransactionClass.ListAsDataTable
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Copies the schema of a new row's table and drops ConcurTimeStamp and CreatedDateTime, the
    ''' same two columns CreateInsertDbCommand leaves out; the key column stays in the bulk table.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim datTable As DataTable = CreateDataRow().Table.Clone
        datTable.Columns.Remove("ConcurTimeStamp")
        datTable.Columns.Remove("CreatedDateTime")
        Return datTable
    End Function

    Private Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' Turns each dictionary entry into a BulkUpdateField of column name and value and passes them
    ''' with the filter to the base BulkUpdateFields; any exception is returned as a result instead
    ''' of thrown.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult Implements DorleZa.Interfaces.IBulkTransactionClass.BulkUpdate
        Try
            Dim updateFields As New List(Of Torvovia.Core.BulkUpdateField)
            For Each kvp In updateParameters
                updateFields.Add(New Torvovia.Core.BulkUpdateField(kvp.Key, kvp.Value))
            Next
            Return MyBase.BulkUpdateFields(args, True, updateFields.ToArray)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Typed filter set for this table. Each property reads or writes one filter on TABLE_NAME and
    ''' its column through GetFilterValue and SetFilter, with an optional operator that defaults to
    ''' =; a getter returns 0, False, DateTime.MinValue or Nothing when no filter has been set for
    ''' its column.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' List-valued filter on PaymentAccountId, written with DbType.Int32 and the given
        ''' operator; the getter returns an empty list when no such filter has been set.
        ''' </summary>
        Public Overloads Property PaymentAccountIds(ByVal Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentAccountId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        'C:VB Group="DataModel" Template="Filter Properties" Code="VB" Replace="\[clsDespatchProductSummary.vb\]"
        Public Overloads Property Id(ByVal Optional arithOperator As String = "=") As Int64
            Get
                ' The key filter uses DbType.Int64 to match the Int64 key column, while the
                ' foreign-key filters use Int32.
                Return GetFilterValue(TABLE_NAME, "DespatchProductSummaryId", 0)
            End Get
            Set(ByVal value As Int64)
                SetFilter(TABLE_NAME, "DespatchProductSummaryId", DbType.Int64, value, arithOperator)
            End Set
        End Property
        Public Overloads Property DespatchId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property InwardsReceiptId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property InwardsReceiptProductId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptProductId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "InwardsReceiptProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProductId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Quantity(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Weight(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DeletedDate is the column the constructor's default parameter also targets; the By-key
        ''' methods write it with &gt;= to bound which soft-deleted rows they return.
        ''' </summary>
        Public Overloads Property DeletedDate(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The RangeSet methods set a from and to bound on one date column in a single call through
        ''' SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Overloads Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Overloads Property InwardsReceiptRatio(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptRatio", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "InwardsReceiptRatio", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property SaleUnitPrice(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SaleUnitPrice", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SaleUnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property InwardsProductQuantity(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsProductQuantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "InwardsProductQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property InwardsBatchId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsBatchId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "InwardsBatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PaymentAccountId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PackedOnDate(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "PackedOnDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub
        Public Overloads Property HarvestDate(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "HarvestDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        Public Overloads Property RequiresCostRecalculation(ByVal Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "RequiresCostRecalculation", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "RequiresCostRecalculation", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PickTypeId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CalculationQuantity(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "CalculationQuantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "CalculationQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property DespatchProductSummaryTypeId(ByVal Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchProductSummaryTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "DespatchProductSummaryTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every FilterArguments starts with the default DeletedDate parameter on this table, so
        ''' each query built from a fresh instance carries it unless ClearFilterParameters runs
        ''' first.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants for code that needs the names without an instance; Id and
    ''' DespatchProductSummaryId hold the same name, and DespatchId keeps the DespatchID spelling
    ''' used in the database.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DespatchProductSummaryId"
        Public Const DespatchProductSummaryId As String = "DespatchProductSummaryId"
        Public Const DespatchId As String = "DespatchID"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptProductId As String = "InwardsReceiptProductId"
        Public Const ProductId As String = "ProductId"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InwardsReceiptRatio As String = "InwardsReceiptRatio"
        Public Const SaleUnitPrice As String = "SaleUnitPrice"
        Public Const InwardsProductQuantity As String = "InwardsProductQuantity"
        Public Const InwardsBatchId As String = "InwardsBatchId"
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const RequiresCostRecalculation As String = "RequiresCostRecalculation"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const CalculationQuantity As String = "CalculationQuantity"
        Public Const DespatchProductSummaryTypeId As String = "DespatchProductSummaryTypeId"

        ''' <summary>
        ''' Same select text as GetOpenRecordSelect, kept as a constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchProductSummaryId, DespatchID, InwardsReceiptId, InwardsReceiptProductId, ProductId, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity, InwardsBatchId, PaymentAccountId, PackedOnDate, HarvestDate, RequiresCostRecalculation, PickTypeId, CalculationQuantity, DespatchProductSummaryTypeId FROM [dbo].[DespatchProductSummary]"

        ''' <summary>
        ''' Returns the 21 column names in the order mDataTableInit adds them and the selects list
        ''' them; InitDataRow and GetFieldNames both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"DespatchProductSummaryId", "DespatchID", InwardsReceiptId, InwardsReceiptProductId, ProductId, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptRatio, SaleUnitPrice, InwardsProductQuantity, InwardsBatchId, PaymentAccountId, PackedOnDate, HarvestDate, RequiresCostRecalculation, PickTypeId, CalculationQuantity, DespatchProductSummaryTypeId}
        End Function
    End Class
End Class
