Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' One row of [dbo].[PaymentInvoiceLine] kept in mDataRow. Typed properties read and write that row
''' directly. WebService and ServiceClient clients route saves, deletes and lists through
''' mSysArgs.DalvaVanProvider, and all other client types run SQL through mDb inside mDbTransaction.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class PaymentInvoiceLine
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Serves at once as the parent invoice key's column name, its SQL parameter name, its
    ''' FilterArguments key, and the FindMember and DisplayMember value. Renaming it changes all of
    ''' those together, and it must still match the database column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentInvoiceId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon; that text then appears in messages such as the
    ''' delete failure for an unspecified key and the related-object open failures of other classes
    ''' that load this one.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Invoice Line"
    ''' <summary>
    ''' Returned by TableName and used by every FilterArguments property as the table part of its
    ''' filter key, so filters resolve against this table even when a query joins others.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentInvoiceLine]"

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored
    ''' timestamp no longer matches the one this object holds, so the save stops before any SQL
    ''' write.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Local ListAsDataTable query for an empty OptionalStringArgument. It returns only the line
    ''' key and the raw PaymentInvoiceId under the [Payment Invoice] heading, whereas the combo list
    ''' joins to show the invoice number.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentInvoiceLineId, PaymentInvoiceId As [Payment Invoice] FROM [dbo].[PaymentInvoiceLine]"
    ''' <summary>
    ''' Starts with a space so it can follow the generated SELECT and WHERE text directly;
    ''' ListAsDataTable passes it as the orderBy argument.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentInvoiceId"

    ''' <summary>
    ''' Gives base-class callers this class's own FilterArguments, so they get the table-qualified
    ''' column keys and the default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property, by its member name, to the column used in filter expressions. Every listed
    ''' name maps to a column of the same name except ID, which maps to PaymentInvoiceLineId. Names
    ''' not listed, such as the related-object properties Variety or PaymentInvoice and the
    ''' ValidateQuantity flag, throw NotSupportedException. Example: a member named ID yields
    ''' PaymentInvoiceLineId, while one named Grade throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PaymentInvoiceLineId"
            ' Matches the PaymentInvoiceId property only because DISPLAY_FIELDNAME holds that
            ' exact text; changing the constant would change which member name this case accepts.
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "VarietyId" : Return "VarietyId"
            Case "GradeId" : Return "GradeId"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "Rate" : Return "Rate"
            Case "Quantity" : Return "Quantity"
            Case "Total" : Return "Total"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "ProductId" : Return "ProductId"
            Case "InwardsReceiptId" : Return "InwardsReceiptId"
            Case "BatchId" : Return "BatchId"
            Case "TotalUnits" : Return "TotalUnits"
            Case "PlantingId" : Return "PlantingId"
            Case "NetPerTce" : Return "NetPerTce"
            Case "SalesTotal" : Return "SalesTotal"
            Case "SalesActual" : Return "SalesActual"
            Case "PaidToDate" : Return "PaidToDate"
            Case "PaymentDue" : Return "PaymentDue"
            Case "AvailableToPay" : Return "AvailableToPay"
            Case "FreightChargeTypeId" : Return "FreightChargeTypeId"
            Case "SoldTce" : Return "SoldTce"
            Case "PickTypeId" : Return "PickTypeId"
            Case "ReceivedTce" : Return "ReceivedTce"
            Case "SoldUnits" : Return "SoldUnits"
            Case "GrossSales" : Return "GrossSales"
            Case "SoldWeight" : Return "SoldWeight"
            Case "ReceivedWeight" : Return "ReceivedWeight"
            Case "DespatchId" : Return "DespatchId"
            Case "HarvestDate" : Return "HarvestDate"
            Case "PackedDate" : Return "PackedDate"
            Case "GrossLessDespatchCosts" : Return "GrossLessDespatchCosts"
            Case "OverridePaymentInvoiceLineId" : Return "OverridePaymentInvoiceLineId"
            Case "SoldUnitsUnrounded" : Return "SoldUnitsUnrounded"
            Case "SoldTceUnrounded" : Return "SoldTceUnrounded"
            Case "SoldWeightUnrounded" : Return "SoldWeightUnrounded"
            Case "SubsidyAmount" : Return "SubsidyAmount"
            Case "SubsidyId" : Return "SubsidyId"
            ' The message carries the member name so a failing filter expression can be traced
            ' back to the property it used.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Held on the object, not in mDataRow, so it is never saved, is not reset by AddNew or
    ''' RecordData, and keeps its last value when the instance moves to another record. When False,
    ''' ValidateRecord lets a FruitPerPack of zero through.
    ''' </summary>
    Public Property ValidateFruitPerPack As Boolean = True
    ''' <summary>
    ''' Same lifetime as ValidateFruitPerPack. When False, ValidateRecord no longer rejects a
    ''' Quantity of zero, so a line with Quantity 0 passes once every other checked field is
    ''' non-zero.
    ''' </summary>
    Public Property ValidateQuantity As Boolean = True

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so a line shows as its parent invoice key. For example, a
    ''' line whose PaymentInvoiceId is 42 shows "42". Reading it with no row in place throws.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from PaymentInvoiceId alone, the numeric key rather than the invoice number. Every
    ''' line on the same invoice therefore gets the same text, and this description cannot tell
    ''' sibling lines apart.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim desc As New System.Text.StringBuilder
            If desc.Length > 0 Then desc.Append(", ")
            desc.Append(PaymentInvoiceId.ToString)
            Return desc.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display use the parent invoice key column, while ValueMember and
    ''' PrimaryKeyFieldName use the line key, so list controls show the invoice key but bind to the
    ''' line key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return PaymentInvoiceLine.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Must name the identity column that the INSERT batch reads back and that the UPDATE's WHERE
    ''' clause matches.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentInvoiceLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentInvoiceLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return PaymentInvoiceLine.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return PaymentInvoiceLine.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 instead of DBNull so callers can compare CInt(ID) with an integer key; the
    ''' OverridePaymentInvoiceLine property relies on this when it compares a blank line's ID with
    ''' the stored key. A loaded row returns the boxed column value.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PaymentInvoiceLineId")) Then
                Return 0
            Else
                Return mDataRow("PaymentInvoiceLineId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reports as 0. Any other
            ' value is stored as given and converted by the DataRow to the Int32 column type, so a
            ' non-numeric value throws.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentInvoiceLineId") = DBNull.Value
            Else
                mDataRow("PaymentInvoiceLineId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Parent invoice key. The column defaults to 0 in mDataTableInit and ValidateRecord rejects 0,
    ''' so each new line must have this set before it can be saved. The getter converts the column
    ''' to Integer, so a DBNull here throws rather than reading as 0 the way ID does.
    ''' </summary>
    <DisplayName("Payment Invoice")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "PaymentInvoiceId")>
    <Required(ErrorMessage:="Payment Invoice is required")>
    <UIHint("DDLPaymentInvoices")>
    <RadListFilterAttribute(True, 0)>
    Public Property PaymentInvoiceId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the PaymentInvoice property. It is created once per instance and then reset or
    ''' reopened whenever PaymentInvoiceId moves away from the ID it holds.
    ''' </summary>
    Private _paymentInvoice As PaymentInvoice
    ''' <summary>
    ''' Lazily loads the parent invoice through this object's mSysArgs and mDbTransaction, so the
    ''' read happens inside the same transaction. On first use it creates an instance and calls
    ''' AddNew so that instance has a row before its ID is read. Later reads reuse it and reopen
    ''' only on a mismatch. Example: with key 7 and a cached ID of 7 there is no query; after the
    ''' key changes to 9, OpenRecord(9) runs on the same instance.
    ''' </summary>
    Public ReadOnly Property PaymentInvoice As PaymentInvoice
        Get
            If _paymentInvoice Is Nothing Then
                _paymentInvoice = New PaymentInvoice(mSysArgs, mDbTransaction)
                _paymentInvoice.AddNew()
            End If
            With _paymentInvoice
                ' When the cached ID already equals the key nothing is reloaded, so edits made
                ' through the returned object survive repeated reads of this property.
                If CInt(.ID) <> PaymentInvoiceId Then
                    ' A key of -1 stands for no selection, so the cached object is reset to a
                    ' blank record instead of opening a row.
                    If PaymentInvoiceId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PaymentInvoiceId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read starts with a
                            ' fresh instance instead of one whose open failed. The With block
                            ' captured the reference when it began, so .ClassNameAsWords in the
                            ' message still reads the old instance.
                            _paymentInvoice = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentInvoice
        End Get
    End Property

    ''' <summary>
    ''' Defaults to -1 in mDataTableInit, the value the Variety property treats as no selection;
    ''' ValidateRecord rejects only the value 0 for this key.
    ''' </summary>
    <DisplayName("Variety")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "VarietyId")>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")>
    <RadListFilterAttribute(True, 0)>
    Public Property VarietyId As Integer
        Get
            Return mDataRow("VarietyId")
        End Get
        Set(value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the Variety property, reused across reads and reset or reopened when VarietyId
    ''' changes.
    ''' </summary>
    Private _variety As Variety
    ''' <summary>
    ''' Same lazy pattern as PaymentInvoice. A new line with VarietyId still at -1 gets a blank
    ''' Variety from AddNew, a real key triggers OpenRecord, and a failed open raises
    ''' ApplicationException carrying the related object's error text.
    ''' </summary>
    Public ReadOnly Property Variety As Variety
        Get
            If _variety Is Nothing Then
                ' Created with this object's transaction, so a Variety written earlier inside
                ' mDbTransaction and not yet committed can still be opened.
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                ' Both sides are compared as Integer, so a stored key of 5 matches a cached ID of
                ' 5 however the related object boxes its ID.
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(VarietyId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            ' Clearing the field before throwing means a caller that catches the
                            ' exception and reads again gets a brand-new Variety rather than the
                            ' one whose open failed.
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    ''' <summary>
    ''' Column default -1; read and written as Integer and sent to SQL as DbType.Int32 by
    ''' SaveRecordDbCommandCreateAddParameters. ValidateRecord rejects only 0.
    ''' </summary>
    <DisplayName("Grade")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "GradeId")>
    <Required(ErrorMessage:="Grade is required")>
    <UIHint("DDLGrades")>
    <RadListFilterAttribute(True, 0)>
    Public Property GradeId As Integer
        Get
            Return mDataRow("GradeId")
        End Get
        Set(value As Integer)
            mDataRow("GradeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache backing the Grade property.
    ''' </summary>
    Private _grade As Grade
    ''' <summary>
    ''' On each read the cached Grade's ID is compared with GradeId: -1 resets it to a blank record,
    ''' any other mismatch opens that row, and a failed open clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property Grade As Grade
        Get
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                ' Example: with the cache holding Grade 2 and GradeId set to 3, CInt(.ID) = 2
                ' differs from 3, so OpenRecord(3) runs and the same instance now holds Grade 3.
                If CInt(.ID) <> GradeId Then
                    If GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(GradeId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grade
        End Get
    End Property

    ''' <summary>
    ''' Column default -1 like the other foreign keys; ValidateRecord adds a HandlingUnitId error
    ''' only when the value is exactly 0.
    ''' </summary>
    <DisplayName("Handling Unit")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "HandlingUnitId")>
    <Required(ErrorMessage:="Handling Unit is required")>
    <UIHint("DDLHandlingUnits")>
    <RadListFilterAttribute(True, 0)>
    Public Property HandlingUnitId As Integer
        Get
            Return mDataRow("HandlingUnitId")
        End Get
        Set(value As Integer)
            mDataRow("HandlingUnitId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for HandlingUnit; it shares mDbTransaction with this line.
    ''' </summary>
    Private _handlingUnit As HandlingUnit
    ''' <summary>
    ''' Reopens only on a key mismatch, so reading HandlingUnit repeatedly in a loop costs one query
    ''' per key change, not one per read.
    ''' </summary>
    Public ReadOnly Property HandlingUnit As HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(HandlingUnitId)
                        ' Any non-Success result, FailWithWarning included, counts as a failed
                        ' open here and throws.
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get
    End Property

    ''' <summary>
    ''' The column defaults to 0, so a new line fails ValidateRecord on this field unless it is set
    ''' or ValidateFruitPerPack is False. It is sent to SQL as DbType.Int32.
    ''' </summary>
    <DisplayName("Fruit Per Pack")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "FruitPerPack")>
    <Required(ErrorMessage:="Fruit Per Pack is required")>
    Public Property FruitPerPack As Integer
        Get
            Return mDataRow("FruitPerPack")
        End Get
        Set(value As Integer)
            mDataRow("FruitPerPack") = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal column defaulting to 0. ValidateRecord does not check it, and nothing in this class
    ''' derives it from Total or feeds it into Total.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0, and ValidateRecord rejects 0 while ValidateQuantity is True, so a new line
    ''' must set it or switch that flag off.
    ''' </summary>
    <DisplayName("Quantity")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "Quantity")>
    <StringLength(12)>
    <Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as assigned; no code in this class computes it from Rate and Quantity.
    ''' </summary>
    <DisplayName("Total")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "Total")>
    <StringLength(12)>
    <Required(ErrorMessage:="Total is required")>
    Public Property Total As Decimal
        Get
            Return mDataRow("Total")
        End Get
        Set(value As Decimal)
            mDataRow("Total") = value
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the column. Example: assigning Nothing stores
    ''' Constants.EmptyDateValue and sets RecordIsDeleted to False, while assigning any other date
    ''' stores it and sets the flag to True. ReActivateRecord relies on this to undelete a line.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' In Visual Basic a Date compared with Nothing is tested against the default Date
            ' value, so an unset date is normalised to EmptyDateValue before the flag is computed.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. AddNew fills it with the local DateTime.Now, but the INSERT column list leaves it
    ''' out, so the row's value is not what gets written, and the local time stays in mDataRow until
    ''' the record is reopened. A DBNull column reads as the default Date.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version compared by the UPDATE's WHERE clause and by IsTimeStampCurrent. SaveRecord
    ''' overwrites it with the value read back after every successful local insert or update, so a
    ''' second save from the same object still matches. A DBNull column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Column default -1. The joined FetchList matches this value against the Product table's
    ''' DowngradeProductId column.
    ''' </summary>
    <DisplayName("Product")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "ProductId")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the Product property.
    ''' </summary>
    Private _product As Product
    ''' <summary>
    ''' Same lazy loader as the others; ProductId is handed to the Product class's OpenRecord, and
    ''' that class decides how the key is looked up.
    ''' </summary>
    Public ReadOnly Property Product As Product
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
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(ProductId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            ' Clearing _product first means the exception leaves no stale Product
                            ' cached for the next read.
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Column default -1; ValidateRecord rejects only 0. The joined FetchList shows the receipt's
    ''' ImportFileName under [Inwards Receipt].
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "InwardsReceiptId")>
    <Required(ErrorMessage:="Inwards Receipt is required")>
    <UIHint("DDLInwardsReceipts")>
    <RadListFilterAttribute(True, 0)>
    Public Property InwardsReceiptId As Integer
        Get
            Return mDataRow("InwardsReceiptId")
        End Get
        Set(value As Integer)
            mDataRow("InwardsReceiptId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for InwardsReceipt.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    ''' <summary>
    ''' Created with AddNew on first read, reset with AddNew when InwardsReceiptId is -1, and
    ''' reopened for any other key that differs from the cached ID.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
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
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(InwardsReceiptId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property

    ''' <summary>
    ''' Column default -1; the joined FetchList shows the batch's BatchCode under [Batch].
    ''' </summary>
    <DisplayName("Batch")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "BatchId")>
    <Required(ErrorMessage:="Batch is required")>
    <UIHint("DDLBatchs")>
    <RadListFilterAttribute(True, 0)>
    Public Property BatchId As Integer
        Get
            Return mDataRow("BatchId")
        End Get
        Set(value As Integer)
            mDataRow("BatchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for Batch.
    ''' </summary>
    Private _batch As Batch
    ''' <summary>
    ''' Lazy loader for the batch. It throws ApplicationException carrying the open's ErrorMessage
    ''' when BatchId names a row that cannot be opened.
    ''' </summary>
    Public ReadOnly Property Batch As Batch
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
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(BatchId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _batch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property

    ''' <summary>
    ''' Decimal defaulting to 0, unchecked by ValidateRecord and not derived from the sold or
    ''' received figures anywhere in this class.
    ''' </summary>
    <DisplayName("Total Units")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "TotalUnits")>
    <StringLength(12)>
    Public Property TotalUnits As Decimal
        Get
            Return mDataRow("TotalUnits")
        End Get
        Set(value As Decimal)
            mDataRow("TotalUnits") = value
        End Set
    End Property

    ''' <summary>
    ''' Column default -1; ValidateRecord rejects 0. FilterArguments also offers PlantingIds for
    ''' filtering by a list of these keys.
    ''' </summary>
    <DisplayName("Planting")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "PlantingId")>
    <Required(ErrorMessage:="Planting is required")>
    <UIHint("DDLPlantings")>
    <RadListFilterAttribute(True, 0)>
    Public Property PlantingId As Integer
        Get
            Return mDataRow("PlantingId")
        End Get
        Set(value As Integer)
            mDataRow("PlantingId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for Planting.
    ''' </summary>
    Private _planting As Planting
    ''' <summary>
    ''' Lazy loader for the planting, sharing this line's system arguments and transaction, and
    ''' reopened only when PlantingId changes.
    ''' </summary>
    Public ReadOnly Property Planting As Planting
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
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PlantingId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _planting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _planting
        End Get
    End Property

    ''' <summary>
    ''' Stored per line as given, defaulting to 0, and passed to SQL as DbType.Decimal.
    ''' </summary>
    <DisplayName("Net Per Tce")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "NetPerTce")>
    <StringLength(12)>
    Public Property NetPerTce As Decimal
        Get
            Return mDataRow("NetPerTce")
        End Get
        Set(value As Decimal)
            mDataRow("NetPerTce") = value
        End Set
    End Property

    ''' <summary>
    ''' SalesTotal, SalesActual, GrossSales and GrossLessDespatchCosts are each saved as assigned;
    ''' none is computed from another in this class.
    ''' </summary>
    <DisplayName("Sales Total")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SalesTotal")>
    <StringLength(12)>
    Public Property SalesTotal As Decimal
        Get
            Return mDataRow("SalesTotal")
        End Get
        Set(value As Decimal)
            mDataRow("SalesTotal") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 in new rows and is not validated.
    ''' </summary>
    <DisplayName("Sales Actual")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SalesActual")>
    <StringLength(12)>
    Public Property SalesActual As Decimal
        Get
            Return mDataRow("SalesActual")
        End Get
        Set(value As Decimal)
            mDataRow("SalesActual") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0. This class neither computes it from PaymentDue or AvailableToPay nor keeps
    ''' the three in step.
    ''' </summary>
    <DisplayName("Paid To Date")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "PaidToDate")>
    <StringLength(12)>
    Public Property PaidToDate As Decimal
        Get
            Return mDataRow("PaidToDate")
        End Get
        Set(value As Decimal)
            mDataRow("PaidToDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as assigned. FilterArguments.PaymentDue lets lists filter on it with any operator
    ''' string the base filter accepts.
    ''' </summary>
    <DisplayName("Payment Due")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "PaymentDue")>
    <StringLength(12)>
    Public Property PaymentDue As Decimal
        Get
            Return mDataRow("PaymentDue")
        End Get
        Set(value As Decimal)
            mDataRow("PaymentDue") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 and is written, like every other column in the parameter list, on each insert
    ''' and update.
    ''' </summary>
    <DisplayName("Available To Pay")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "AvailableToPay")>
    <StringLength(12)>
    Public Property AvailableToPay As Decimal
        Get
            Return mDataRow("AvailableToPay")
        End Get
        Set(value As Decimal)
            mDataRow("AvailableToPay") = value
        End Set
    End Property

    ''' <summary>
    ''' Column default -1. It carries a Required attribute, but ValidateRecord has no check for this
    ''' key.
    ''' </summary>
    <DisplayName("Freight Charge Type")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "FreightChargeTypeId")>
    <Required(ErrorMessage:="Freight Charge Type is required")>
    <UIHint("DDLFreightChargeTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property FreightChargeTypeId As Integer
        Get
            Return mDataRow("FreightChargeTypeId")
        End Get
        Set(value As Integer)
            mDataRow("FreightChargeTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for FreightChargeType.
    ''' </summary>
    Private _freightChargeType As FreightChargeType
    ''' <summary>
    ''' Lazy loader for the freight charge type; a key of -1 yields a blank record rather than an
    ''' error.
    ''' </summary>
    Public ReadOnly Property FreightChargeType As FreightChargeType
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
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(FreightChargeTypeId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _freightChargeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightChargeType
        End Get
    End Property

    ''' <summary>
    ''' No rounding happens in this class: SoldTce and SoldTceUnrounded are both stored exactly as
    ''' assigned.
    ''' </summary>
    <DisplayName("Sold Tce")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SoldTce")>
    <StringLength(12)>
    Public Property SoldTce As Decimal
        Get
            Return mDataRow("SoldTce")
        End Get
        Set(value As Decimal)
            mDataRow("SoldTce") = value
        End Set
    End Property

    ''' <summary>
    ''' Column default -1. Like FreightChargeTypeId, it has no ValidateRecord check.
    ''' </summary>
    <DisplayName("Pick Type")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "PickTypeId")>
    <Required(ErrorMessage:="Pick Type is required")>
    <UIHint("DDLPickTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property PickTypeId As Integer
        Get
            Return mDataRow("PickTypeId")
        End Get
        Set(value As Integer)
            mDataRow("PickTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for PickType.
    ''' </summary>
    Private _pickType As PickType
    ''' <summary>
    ''' Lazy loader for the pick type; reading it after PickTypeId changes triggers one OpenRecord
    ''' on the cached instance.
    ''' </summary>
    Public ReadOnly Property PickType As PickType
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
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PickTypeId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _pickType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickType
        End Get
    End Property

    ''' <summary>
    ''' Stored decimal defaulting to 0; not validated.
    ''' </summary>
    <DisplayName("Received Tce")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "ReceivedTce")>
    <StringLength(12)>
    Public Property ReceivedTce As Decimal
        Get
            Return mDataRow("ReceivedTce")
        End Get
        Set(value As Decimal)
            mDataRow("ReceivedTce") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as assigned alongside SoldUnitsUnrounded; nothing here ties the two together.
    ''' </summary>
    <DisplayName("Sold Units")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SoldUnits")>
    <StringLength(12)>
    Public Property SoldUnits As Decimal
        Get
            Return mDataRow("SoldUnits")
        End Get
        Set(value As Decimal)
            mDataRow("SoldUnits") = value
        End Set
    End Property

    ''' <summary>
    ''' Plain stored figure defaulting to 0; the joined FetchList shows it as [Gross Sales].
    ''' </summary>
    <DisplayName("Gross Sales")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "GrossSales")>
    <StringLength(12)>
    Public Property GrossSales As Decimal
        Get
            Return mDataRow("GrossSales")
        End Get
        Set(value As Decimal)
            mDataRow("GrossSales") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored decimal defaulting to 0; unlike ReceivedWeight it has no Required attribute.
    ''' </summary>
    <DisplayName("Sold Weight")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SoldWeight")>
    <StringLength(12)>
    Public Property SoldWeight As Decimal
        Get
            Return mDataRow("SoldWeight")
        End Get
        Set(value As Decimal)
            mDataRow("SoldWeight") = value
        End Set
    End Property

    ''' <summary>
    ''' Required by attribute only. ValidateRecord does not check it, and the column defaults to 0.
    ''' </summary>
    <DisplayName("Received Weight")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "ReceivedWeight")>
    <StringLength(12)>
    <Required(ErrorMessage:="Received Weight is required")>
    Public Property ReceivedWeight As Decimal
        Get
            Return mDataRow("ReceivedWeight")
        End Get
        Set(value As Decimal)
            mDataRow("ReceivedWeight") = value
        End Set
    End Property

    ''' <summary>
    ''' Column default -1. In the joined FetchList, the Despatch table's key column is spelled
    ''' DespatchID, and its SolicitationDescription is shown under [Despatch].
    ''' </summary>
    <DisplayName("Despatch")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "DespatchId")>
    <Required(ErrorMessage:="Despatch is required")>
    <UIHint("DDLDespatchs")>
    <RadListFilterAttribute(True, 0)>
    Public Property DespatchId As Integer
        Get
            Return mDataRow("DespatchId")
        End Get
        Set(value As Integer)
            mDataRow("DespatchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for Despatch.
    ''' </summary>
    Private _despatch As Despatch
    ''' <summary>
    ''' Lazy loader for the despatch; a failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property Despatch As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CInt(.ID) <> DespatchId Then
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(DespatchId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    ''' <summary>
    ''' Defaults to Constants.EmptyDateValue in new rows, and when left unset it is written as that
    ''' value rather than as NULL. ValidateRecord does not check it.
    ''' </summary>
    <DisplayName("Harvest Date")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "HarvestDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Harvest Date is required")>
    Public Property HarvestDate As Date
        Get
            Return mDataRow("HarvestDate")
        End Get
        Set(value As Date)
            mDataRow("HarvestDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Same default and save behaviour as HarvestDate; FilterArguments offers PackedDateRangeSet
    ''' for range filters.
    ''' </summary>
    <DisplayName("Packed Date")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "PackedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Packed Date is required")>
    Public Property PackedDate As Date
        Get
            Return mDataRow("PackedDate")
        End Get
        Set(value As Date)
            mDataRow("PackedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as assigned; it is not computed from GrossSales or any despatch figure in this class.
    ''' </summary>
    <DisplayName("Gross Less Despatch Costs")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "GrossLessDespatchCosts")>
    <StringLength(12)>
    <Required(ErrorMessage:="Gross Less Despatch Costs is required")>
    Public Property GrossLessDespatchCosts As Decimal
        Get
            Return mDataRow("GrossLessDespatchCosts")
        End Get
        Set(value As Decimal)
            mDataRow("GrossLessDespatchCosts") = value
        End Set
    End Property

    ''' <summary>
    ''' Key of another line in this same table. The column defaults to -1, it is not validated, and
    ''' the joined FetchList neither selects nor joins it.
    ''' </summary>
    <DisplayName("Override Payment Invoice")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "OverridePaymentInvoiceLineId")>
    <UIHint("DDLPaymentInvoiceLines")>
    Public Property OverridePaymentInvoiceLineId As Integer
        Get
            Return mDataRow("OverridePaymentInvoiceLineId")
        End Get
        Set(value As Integer)
            mDataRow("OverridePaymentInvoiceLineId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the overriding line, itself a PaymentInvoiceLine with its own caches.
    ''' </summary>
    Private _overridePaymentInvoiceLine As PaymentInvoiceLine
    ''' <summary>
    ''' Self-referencing lazy loader. The blank cached instance reports ID 0, so a key of -1 (the
    ''' default) differs and calls AddNew again, a key of 0 matches and returns the blank line, and
    ''' a key of 12 runs OpenRecord(12). A key of 0 never reaches OpenRecord here, which would
    ''' refuse it.
    ''' </summary>
    Public ReadOnly Property OverridePaymentInvoiceLine As PaymentInvoiceLine
        Get
            If _overridePaymentInvoiceLine Is Nothing Then
                _overridePaymentInvoiceLine = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
                _overridePaymentInvoiceLine.AddNew()
            End If
            With _overridePaymentInvoiceLine
                If CInt(.ID) <> OverridePaymentInvoiceLineId Then
                    If OverridePaymentInvoiceLineId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(OverridePaymentInvoiceLineId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _overridePaymentInvoiceLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _overridePaymentInvoiceLine
        End Get
    End Property

    ''' <summary>
    ''' Stored exactly as assigned; defaults to 0.
    ''' </summary>
    <DisplayName("Sold Units Unrounded")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SoldUnitsUnrounded")>
    <StringLength(12)>
    Public Property SoldUnitsUnrounded As Decimal
        Get
            Return mDataRow("SoldUnitsUnrounded")
        End Get
        Set(value As Decimal)
            mDataRow("SoldUnitsUnrounded") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as assigned; no rounding relation to SoldTce is enforced.
    ''' </summary>
    <DisplayName("Sold Tce Unrounded")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SoldTceUnrounded")>
    <StringLength(12)>
    Public Property SoldTceUnrounded As Decimal
        Get
            Return mDataRow("SoldTceUnrounded")
        End Get
        Set(value As Decimal)
            mDataRow("SoldTceUnrounded") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as assigned; it pairs with SoldWeight by name only.
    ''' </summary>
    <DisplayName("Sold Weight Unrounded")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SoldWeightUnrounded")>
    <StringLength(12)>
    Public Property SoldWeightUnrounded As Decimal
        Get
            Return mDataRow("SoldWeightUnrounded")
        End Get
        Set(value As Decimal)
            mDataRow("SoldWeightUnrounded") = value
        End Set
    End Property

    ''' <summary>
    ''' Required by attribute, defaults to 0, and is unchecked by ValidateRecord.
    ''' </summary>
    <DisplayName("Subsidy Amount")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SubsidyAmount")>
    <StringLength(12)>
    <Required(ErrorMessage:="Subsidy Amount is required")>
    Public Property SubsidyAmount As Decimal
        Get
            Return mDataRow("SubsidyAmount")
        End Get
        Set(value As Decimal)
            mDataRow("SubsidyAmount") = value
        End Set
    End Property

    ''' <summary>
    ''' Column default -1 and no ValidateRecord check. The joined FetchList shows a line only when a
    ''' matching Subsidy row exists.
    ''' </summary>
    <DisplayName("Subsidy")>
    <RadPropertyKey("[dbo].[PaymentInvoiceLine]", "SubsidyId")>
    <Required(ErrorMessage:="Subsidy is required")>
    <UIHint("DDLSubsidys")>
    <RadListFilterAttribute(True, 0)>
    Public Property SubsidyId As Integer
        Get
            Return mDataRow("SubsidyId")
        End Get
        Set(value As Integer)
            mDataRow("SubsidyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for Subsidy.
    ''' </summary>
    Private _subsidy As Subsidy
    ''' <summary>
    ''' Lazy loader for the subsidy, reopened only when SubsidyId differs from the cached ID.
    ''' </summary>
    Public ReadOnly Property Subsidy As Subsidy
        Get
            If _subsidy Is Nothing Then
                _subsidy = New Subsidy(mSysArgs, mDbTransaction)
                _subsidy.AddNew()
            End If
            With _subsidy
                If CInt(.ID) <> SubsidyId Then
                    If SubsidyId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(SubsidyId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _subsidy = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subsidy
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record. mbIsNew makes the next SaveRecord an INSERT, OldId 0 targets no
    ''' existing row, and CreateDataRow supplies the defaults from mDataTableInit. CreatedDateTime
    ''' and DeletedDate are then written straight into the row, bypassing the DeletedDate setter,
    ''' which is why RecordIsDeleted is cleared explicitly first.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' Replaces mDataRow, so every value of the previously held record is gone. Cached related
        ' objects are not reset; they reload on their next read if the keys differ.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: field values stay, mbIsNew makes the next save
    ''' an INSERT, and the key becomes 0. The ConcurTimeStamp left in the row is ignored by the
    ''' insert's output-only parameter and replaced after the save. CreatedDateTime is not
    ''' refreshed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PaymentInvoiceLineId") = 0
    End Sub

    Public SkipDbUniquesness As Boolean
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False with no query. Any other value goes through CInt, so Nothing becomes 0
    ''' and "25" becomes 25, while a value that cannot convert throws. The filter targets the line
    ''' key after ClearFilterParameters, and the base class decides whether that removes the
    ''' constructor's DeletedDate parameter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a throwaway PaymentInvoiceLine only to get an unattached row from its mDataTable
    ''' carrying this class's column defaults. The base overload then initialises dataRow from it
    ''' for the names in FieldNames.ToArray. Each call constructs a full instance.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dummyDataRow As DataRow = New PaymentInvoiceLine(mSysArgs, mDbTransaction).mDataTable.NewRow
        Call InitDataRow(dataRow, dummyDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup with Integer as the key type, so the line key comes back typed.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns a fresh array on each call, so callers may change it without affecting FieldNames.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.FailWithWarning, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the line. WebService and ServiceClient clients hand the whole save to
    ''' mSysArgs.DalvaVanProvider, and no local validation or concurrency check runs on that path.
    ''' Every other client type validates, checks the timestamp and writes through mDb inside
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' Starts with no Result set; only the local success branch assigns one, and the catch
        ' replaces the whole object.
        Dim result As IMethodResult = New MethodResult
        ' Chosen before saving because mbIsNew is cleared once an insert succeeds; the same action
        ' then goes to SaveRecordAudit and Broadcast.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Inserted
        Else
            action = IObjectEvents.zalbeRexAction.Updated
        End If
        Select Case mSysArgs.ClientType
            ' Remote clients skip ReOpenRequired, HasChanges and the audit entirely; the outcome
            ' is Success or Fail depending only on the provider's Boolean.
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcast sends whatever ID holds after the provider call returns.
                        Call Broadcast(action, ID)
                    End If
                    methodResult.Result = MethodResultStatus.Success
                Else
                    methodResult.Result = MethodResultStatus.Fail
                End If
                Return methodResult
            Case Else
                ' Reset on every local save, so True from an earlier concurrency failure does not
                ' persist; only the zero-rows branch below sets it again.
                ReOpenRequired = False
                ' Field errors and the timestamp check are gathered into one list, so the caller
                ' receives every problem at once. The timestamp query runs even when field
                ' validation has already failed.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' Any error returns before a command is built, leaving mbIsNew, OldId and the row
                ' as they were.
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' With no pending changes the method reports Success without SQL, audit or
                ' broadcast.
                If Not HasChanges Then Return New MethodResult(MethodResultStatus.Success)
                Try
                    ' Passes mbIsNew as the insert flag, so the chosen statement and the direction
                    ' of the timestamp parameter agree.
                    Dim saveToDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE clause, key plus loaded
                    ' timestamp, matched nothing, as happens when the stored timestamp no longer
                    ' equals the one held here. ReOpenRequired tells the caller to reload before
                    ' editing again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, saveToDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.Concur_Timestamp_Fail)
                    Else
                        ' Get returned Id (for inserts) and ConcurTimeStamp
                        If mbIsNew Then mDataRow("PaymentInvoiceLineId") = CInt(mDb.GetParameterValue(saveToDbCommand, "ReturnId"))
                        ' The next UPDATE and IsTimeStampCurrent compare against this value, so
                        ' without storing it a second save from the same object would be reported
                        ' as a concurrency failure.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveToDbCommand, "ConcurTimeStamp")
                        ' Runs before AcceptChanges, while the row still carries its pending
                        ' edits.
                        Call SaveRecordAudit(action)
                        ' Makes the current values the row's original values, so after a save it
                        ' no longer reports pending changes.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Call Broadcast(action, ID)
                        End If
                        ' OldId now holds the saved key, which is the new identity after an
                        ' insert, so the next UPDATE's @WhereId and the timestamp check target
                        ' this row.
                        OldId = ID
                        mbIsNew = False
                        result.Result = MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception, SQL or otherwise, becomes a failed result with the exception
                    ' attached. mbIsNew and OldId keep their pre-save values, so a retry issues
                    ' the same kind of statement.
                    result = New MethodResult("Error Saving Payment Invoice Line", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Adds a line for each checked value and deletes for each unchecked value. Remote clients pass
    ''' the whole request to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                Dim methodResult As New MethodResult
                ' The provider receives every argument unchanged and fills the error text; nothing
                ' runs locally on this path.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = MethodResultStatus.Success
                Else
                    methodResult.Result = MethodResultStatus.Fail
                End If
                Return methodResult
            Case Else
                Dim intId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    ' Each insert reuses this instance through AddNew and SaveRecord(False), so no
                    ' events are broadcast and the instance ends up holding the last line
                    ' inserted. The first failed save returns at once, and lines inserted before
                    ' it stay.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim id As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            Dim methodResult As IMethodResult = SaveRecord(False)
                            If methodResult.Result <> MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                    ' Each unchecked value is treated as a line key. An existing line is deleted
                    ' through the filter delete with no broadcast and warnings ignored. The first
                    ' failure returns immediately and keeps the deletions already made.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim id As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = id
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, which
                            ' changes how later DeleteRecord and GetDeleteFilterArguments calls
                            ' behave.
                            EnforceDelete = True
                            Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                End With
                ' Reached only when every insert and delete succeeded, including when both arrays
                ' are empty.
                Return New MethodResult(MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is picked from mbIsNew but the parameters from bIsInsert, so callers must pass
    ''' the same value for both; SaveRecord passes mbIsNew.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim s As New System.Text.StringBuilder
        ' Placed before every name after the first, so the lists stay comma-separated with no
        ' trailing comma.
        Const seperator As String = ", "
        s.Append("INSERT INTO [dbo].[PaymentInvoiceLine](")
        s.Append(DISPLAY_FIELDNAME)
        s.Append(seperator & "VarietyId")
        s.Append(seperator & "GradeId")
        s.Append(seperator & "HandlingUnitId")
        s.Append(seperator & "FruitPerPack")
        s.Append(seperator & "Rate")
        s.Append(seperator & "Quantity")
        s.Append(seperator & "Total")
        s.Append(seperator & "DeletedDate")
        s.Append(seperator & "ProductId")
        s.Append(seperator & "InwardsReceiptId")
        s.Append(seperator & "BatchId")
        s.Append(seperator & "TotalUnits")
        s.Append(seperator & "PlantingId")
        s.Append(seperator & "NetPerTce")
        s.Append(seperator & "SalesTotal")
        s.Append(seperator & "SalesActual")
        s.Append(seperator & "PaidToDate")
        s.Append(seperator & "PaymentDue")
        s.Append(seperator & "AvailableToPay")
        s.Append(seperator & "FreightChargeTypeId")
        s.Append(seperator & "SoldTce")
        s.Append(seperator & "PickTypeId")
        s.Append(seperator & "ReceivedTce")
        s.Append(seperator & "SoldUnits")
        s.Append(seperator & "GrossSales")
        s.Append(seperator & "SoldWeight")
        s.Append(seperator & "ReceivedWeight")
        s.Append(seperator & "DespatchId")
        s.Append(seperator & "HarvestDate")
        s.Append(seperator & "PackedDate")
        s.Append(seperator & "GrossLessDespatchCosts")
        s.Append(seperator & "OverridePaymentInvoiceLineId")
        s.Append(seperator & "SoldUnitsUnrounded")
        s.Append(seperator & "SoldTceUnrounded")
        s.Append(seperator & "SoldWeightUnrounded")
        s.Append(seperator & "SubsidyAmount")
        s.Append(seperator & "SubsidyId")
        s.Append(") VALUES(")
        ' The first value placeholder takes no separator, matching DISPLAY_FIELDNAME as the first
        ' column above.
        s.Append(" @PaymentInvoiceId")
        s.Append(seperator & "@VarietyId")
        s.Append(seperator & "@GradeId")
        s.Append(seperator & "@HandlingUnitId")
        s.Append(seperator & "@FruitPerPack")
        s.Append(seperator & "@Rate")
        s.Append(seperator & "@Quantity")
        s.Append(seperator & "@Total")
        s.Append(seperator & "@DeletedDate")
        s.Append(seperator & "@ProductId")
        s.Append(seperator & "@InwardsReceiptId")
        s.Append(seperator & "@BatchId")
        s.Append(seperator & "@TotalUnits")
        s.Append(seperator & "@PlantingId")
        s.Append(seperator & "@NetPerTce")
        s.Append(seperator & "@SalesTotal")
        s.Append(seperator & "@SalesActual")
        s.Append(seperator & "@PaidToDate")
        s.Append(seperator & "@PaymentDue")
        s.Append(seperator & "@AvailableToPay")
        s.Append(seperator & "@FreightChargeTypeId")
        s.Append(seperator & "@SoldTce")
        s.Append(seperator & "@PickTypeId")
        s.Append(seperator & "@ReceivedTce")
        s.Append(seperator & "@SoldUnits")
        s.Append(seperator & "@GrossSales")
        s.Append(seperator & "@SoldWeight")
        s.Append(seperator & "@ReceivedWeight")
        s.Append(seperator & "@DespatchId")
        s.Append(seperator & "@HarvestDate")
        s.Append(seperator & "@PackedDate")
        s.Append(seperator & "@GrossLessDespatchCosts")
        s.Append(seperator & "@OverridePaymentInvoiceLineId")
        s.Append(seperator & "@SoldUnitsUnrounded")
        s.Append(seperator & "@SoldTceUnrounded")
        s.Append(seperator & "@SoldWeightUnrounded")
        s.Append(seperator & "@SubsidyAmount")
        s.Append(seperator & "@SubsidyId")
        ' SCOPE_IDENTITY() returns the identity generated in this batch's own scope, so one
        ' created by a trigger does not end up in @ReturnId, and the WHERE clause reads back the
        ' timestamp of exactly the inserted row.
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoiceLine] WHERE PaymentInvoiceLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString)
    End Function

    ''' <summary>
    ''' SaveRecordUpdateSQLGet from the base class supplies the SET list. The WHERE clause matches
    ''' on OldId, the key as loaded or last saved rather than the current ID column, and on the held
    ''' timestamp. The trailing SELECT returns the new timestamp. Example: OldId 88 with a stale
    ''' timestamp updates nothing, and SaveRecord returns Concur_Timestamp_Fail.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim s As New System.Text.StringBuilder
        s.Append("UPDATE [dbo].[PaymentInvoiceLine] SET ")
        s.Append(SaveRecordUpdateSQLGet)
        s.Append(" WHERE PaymentInvoiceLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoiceLine] WHERE PaymentInvoiceLineId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(s.ToString)
        ' Only the update command carries @WhereId; the insert text never references it.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names must match the @ names in the INSERT text and in the base SET list. Values
    ''' come through the typed properties, so a DBNull in any of these columns throws here, and
    ''' dates left at EmptyDateValue are written as that date.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PaymentInvoiceId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "FruitPerPack", DbType.Int32, FruitPerPack)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Total)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "BatchId", DbType.Int32, BatchId)
        myDb.AddInParameter(myDbCommand, "TotalUnits", DbType.Decimal, TotalUnits)
        myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
        myDb.AddInParameter(myDbCommand, "NetPerTce", DbType.Decimal, NetPerTce)
        myDb.AddInParameter(myDbCommand, "SalesTotal", DbType.Decimal, SalesTotal)
        myDb.AddInParameter(myDbCommand, "SalesActual", DbType.Decimal, SalesActual)
        myDb.AddInParameter(myDbCommand, "PaidToDate", DbType.Decimal, PaidToDate)
        myDb.AddInParameter(myDbCommand, "PaymentDue", DbType.Decimal, PaymentDue)
        myDb.AddInParameter(myDbCommand, "AvailableToPay", DbType.Decimal, AvailableToPay)
        myDb.AddInParameter(myDbCommand, "FreightChargeTypeId", DbType.Int32, FreightChargeTypeId)
        myDb.AddInParameter(myDbCommand, "SoldTce", DbType.Decimal, SoldTce)
        myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, PickTypeId)
        myDb.AddInParameter(myDbCommand, "ReceivedTce", DbType.Decimal, ReceivedTce)
        myDb.AddInParameter(myDbCommand, "SoldUnits", DbType.Decimal, SoldUnits)
        myDb.AddInParameter(myDbCommand, "GrossSales", DbType.Decimal, GrossSales)
        myDb.AddInParameter(myDbCommand, "SoldWeight", DbType.Decimal, SoldWeight)
        myDb.AddInParameter(myDbCommand, "ReceivedWeight", DbType.Decimal, ReceivedWeight)
        myDb.AddInParameter(myDbCommand, "DespatchId", DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
        myDb.AddInParameter(myDbCommand, "PackedDate", DbType.DateTime, PackedDate)
        myDb.AddInParameter(myDbCommand, "GrossLessDespatchCosts", DbType.Decimal, GrossLessDespatchCosts)
        myDb.AddInParameter(myDbCommand, "OverridePaymentInvoiceLineId", DbType.Int32, OverridePaymentInvoiceLineId)
        myDb.AddInParameter(myDbCommand, "SoldUnitsUnrounded", DbType.Decimal, SoldUnitsUnrounded)
        myDb.AddInParameter(myDbCommand, "SoldTceUnrounded", DbType.Decimal, SoldTceUnrounded)
        myDb.AddInParameter(myDbCommand, "SoldWeightUnrounded", DbType.Decimal, SoldWeightUnrounded)
        myDb.AddInParameter(myDbCommand, "SubsidyAmount", DbType.Decimal, SubsidyAmount)
        myDb.AddInParameter(myDbCommand, "SubsidyId", DbType.Int32, SubsidyId)
        ' The cast requires the Database to produce a SqlClient.SqlCommand; any other command type
        ' throws InvalidCastException. The parameter is created directly on the command so its
        ' direction can be set below.
        Dim concurTimeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter is output-only. An update sends the
        ' held value into the WHERE clause and receives the new one back through the same
        ' parameter.
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' Added for both statements: the insert fills it from SCOPE_IDENTITY() and the update from
        ' @WhereId, though SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Overridable hook for checks that need the database; this version adds one ConcurTimeStamp
    ''' error when the stored timestamp differs from the held one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks the held timestamp against the row keyed by OldId, not by the current ID, through the
    ''' base IsTimeStampCurrent overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return (IsTimeStampCurrent(filterArgs))
    End Function

    ''' <summary>
    ''' Deletes one line by key. WebService and ServiceClient clients go through
    ''' mSysArgs.DalvaVanProvider. Other client types open the record, run DeleteRecordOK and
    ''' DeleteChildren, and then execute CreateDeleteDbCommand.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) compares with a boxed Integer zero, so only an Integer 0 is caught here.
        ' A Long 0 or the string "0" passes on and is stopped later by OpenRecord, whose CInt
        ' turns it into 0. A Nothing value throws at this call.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.FailWithWarning, "Unable to delete " & ClassNameAsWords & " & record where PaymentInvoiceLineId has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                    Dim methodResult As IMethodResult = New MethodResult
                    ' EnforceDelete travels to the provider, so a flag left True by an earlier
                    ' SaveCheckedListData also applies remotely.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Call Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        methodResult.Result = MethodResultStatus.Success
                    Else
                        methodResult.Result = MethodResultStatus.Fail
                    End If
                    Return methodResult
                Case Else
                    Try
                        Dim methodResult As IMethodResult
                        ' Loads the line into this instance, replacing whatever record it held, so
                        ' the following checks read the row being deleted.
                        methodResult = OpenRecord(value)
                        ' The server date is read through mDbTransaction only when the open
                        ' succeeded, so the comparison uses the server's clock, not the local one.
                        ' EnforceDelete bypasses this early return.
                        If methodResult.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            'Record has already been deleted
                            Return New MethodResult(MethodResultStatus.Success)
                        End If
                        If methodResult.Result <> MethodResultStatus.Success Then
                            Return methodResult
                        End If
                        ' Passes True for ignoreWarnings whatever the caller supplied, so warnings
                        ' cannot block a local delete at this step.
                        methodResult = DeleteRecordOK(value, True)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            Return methodResult
                        End If
                        ' In this class DeleteChildren does nothing and returns Success, so this
                        ' step always passes.
                        methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            Return methodResult
                        End If
                        ' A fresh filter on the line key, which CreateDeleteDbCommand in the base
                        ' class turns into the delete statement.
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ' The affected-row count is not examined, so the method reports
                            ' Success whatever number of rows the command touched.
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                        ' The line is flagged deleted, audited and broadcast only after the
                        ' command ran without throwing.
                        RecordIsDeleted = True
                        Call DeleteRecordAudit()
                        If broadCastEvents Then
                            Call Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        Return New MethodResult(MethodResultStatus.Success)
                    Catch ex As Exception
                        ' A SqlException with this Number is reported through CoreApplication's
                        ' foreign-key message builder. Every other exception becomes a generic
                        ' delete error with the exception attached.
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'Payment Invoice Line' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' Decides whether a line may be deleted. The remote answer comes from DalvaVanProvider, and a
    ''' refusal there is reported as FailWithWarning.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts as FailWithWarning; each branch decides whether it becomes Success.
        Dim result As New MethodResult(MethodResultStatus.FailWithWarning)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                ' The error and warning text are handed to the provider along with ignoreWarnings.
                ' Any refusal is reported as FailWithWarning, never as Fail.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.FailWithWarning
                End If
                Return result
            Case Else
                Dim classNameText As String = ClassNameAsWords
                ' The local decision reads only the messages on result. An error message returns
                ' the failing result, a warning returns it unless ignoreWarnings is True, and
                ' otherwise the outcome is Success.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf Not ignoreWarnings Then
                    If Len(result.WarningMessage) > 0 Then
                        Return result
                    Else
                        result.Result = MethodResultStatus.Success
                        Return result
                    End If
                Else
                    Return New MethodResult(MethodResultStatus.Success)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Gives the base overload a new PaymentInvoiceLine built from mSysArgs alone, without
    ''' mDbTransaction, to work with.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentInvoiceLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a filter holding only the constructor's default DeletedDate parameter, with no
    ''' broadcast and warnings not ignored, so which rows are removed depends on that default.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This class removes no child records; the Try block returns Success without doing any work.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Invoice Line", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the new filter is cleared straight after construction. Otherwise
    ''' it keeps what the FilterArguments constructor added, the default DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every line with the given parent invoice key that also matches whatever
    ''' GetDeleteFilterArguments left in place, through the base filter delete.
    ''' </summary>
    Public Function DeleteRecordsByPaymentInvoiceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentInvoiceId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on VarietyId; broadcast and warning handling come straight from the
    ''' caller's flags.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.VarietyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on GradeId.
    ''' </summary>
    Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.GradeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on HandlingUnitId.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on ProductId, matching this table's ProductId column.
    ''' </summary>
    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on InwardsReceiptId.
    ''' </summary>
    Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on BatchId.
    ''' </summary>
    Public Function DeleteRecordsByBatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BatchId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on PlantingId.
    ''' </summary>
    Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PlantingId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on FreightChargeTypeId.
    ''' </summary>
    Public Function DeleteRecordsByFreightChargeTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FreightChargeTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on PickTypeId.
    ''' </summary>
    Public Function DeleteRecordsByPickTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PickTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on DespatchId.
    ''' </summary>
    Public Function DeleteRecordsByDespatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes the lines that name the given line as their override, not the given line itself.
    ''' </summary>
    Public Function DeleteRecordsByOverridePaymentInvoiceLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OverridePaymentInvoiceLineId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on SubsidyId.
    ''' </summary>
    Public Function DeleteRecordsBySubsidyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SubsidyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row and state are left alone. A failed open
    ''' or save throws InvalidOperationException with the result's message. Clearing DeletedDate
    ''' through its setter also clears RecordIsDeleted. Example: a line whose DeletedDate is 10:30
    ''' passes 10:29 to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim invoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            Dim methodResult As IMethodResult = invoiceLine.OpenRecord(value)
            If methodResult.Result <> MethodResultStatus.Success Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            End If
            Dim originalDeletedDate As DateTime = invoiceLine.DeletedDate.AddMinutes(-1) 'Take a minute off the current deleted date to prevent a possible race condition
            invoiceLine.DeletedDate = Constants.EmptyDateValue
            ' The save result is checked, so any failure throws before ReActivateChildRecords is
            ' called.
            methodResult = invoiceLine.SaveRecord()
            If methodResult.Result <> MethodResultStatus.Success Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            End If
            Call ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Empty: this class reactivates no child records, so the last step of ReActivateRecord has no
    ''' effect.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub


    ''' <summary>
    ''' Always queries locally through mDb, even for WebService and ServiceClient clients. The
    ''' constant filter is empty, so only filterArgs narrows the rows. Each row becomes its own
    ''' PaymentInvoiceLine opened from that row and sharing mSysArgs and mDbTransaction; an empty
    ''' result gives an empty list.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of PaymentInvoiceLine)
        Dim value As New List(Of PaymentInvoiceLine)
        Dim selectSql As String = "SELECT  PaymentInvoiceLineId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, InwardsReceiptId, BatchId, TotalUnits, PlantingId, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, FreightChargeTypeId, SoldTce, PickTypeId, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, DespatchId, HarvestDate, PackedDate, GrossLessDespatchCosts, OverridePaymentInvoiceLineId, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, SubsidyAmount, SubsidyId FROM [dbo].[PaymentInvoiceLine]"
        Dim constantFilter As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, constantFilter)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim row As DataRow
        Dim invoiceLine As PaymentInvoiceLine
        For Each row In datTable.Rows
            invoiceLine = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            invoiceLine.OpenRecordByDataRow(row)
            value.Add(invoiceLine)
        Next
        Return value
    End Function

    ''' <summary>
    ''' Uses a default FilterArguments, so the constructor's DeletedDate parameter is the only
    ''' filter.
    ''' </summary>
    Public Function PaymentInvoiceLines() As IQueryable(Of PaymentInvoiceLine)
        Dim filterargs As IFilterArguments = New FilterArguments()
        Return PaymentInvoiceLines(filterargs)
    End Function

    ''' <summary>
    ''' Loads every matching row eagerly, then wraps the array with AsQueryable. LINQ operators
    ''' applied to the result later run in memory over these objects and issue no further SQL.
    ''' </summary>
    Private Function PaymentInvoiceLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentInvoiceLine)
        Dim value As New List(Of PaymentInvoiceLine)
        Dim selectSql As String = "SELECT  PaymentInvoiceLineId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, InwardsReceiptId, BatchId, TotalUnits, PlantingId, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, FreightChargeTypeId, SoldTce, PickTypeId, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, DespatchId, HarvestDate, PackedDate, GrossLessDespatchCosts, OverridePaymentInvoiceLineId, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, SubsidyAmount, SubsidyId FROM [dbo].[PaymentInvoiceLine]"
        Dim constantFilter As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, constantFilter)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim row As DataRow
        Dim invoiceLine As PaymentInvoiceLine
        For Each row In datTable.Rows
            invoiceLine = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            invoiceLine.OpenRecordByDataRow(row)
            value.Add(invoiceLine)
        Next
        Return value.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Defaults to a new FilterArguments, so the constructor's DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients hand the filter to the provider unchanged. Locally only an empty
    ''' OptionalStringArgument is supported. Visual Basic treats a Nothing string as equal to "" in
    ''' Select Case, so Nothing is accepted too, and any other text throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql, constantFilter, orderBy, groupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' CreateWhereFromArrayList turns the filter into WHERE text, which goes in as the
                ' constant filter.
                constantFilter = CreateWhereFromArrayList(filterArgs)
                Dim datTable As DataTable
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, constantFilter, orderBy, groupBy)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return datTable
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' There is no remote branch, so even WebService and ServiceClient clients run this SQL
    ''' locally. The LEFT OUTER JOIN keeps lines whose parent invoice row is missing, showing NULL
    ''' under [Payment Invoice], and rows are sorted by invoice number.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim constantFilter As String
        Dim additionalFields, additionalSourceTable, orderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                additionalFields = ""
                additionalSourceTable = ""
                ' Despite its name, constantFilter holds the whole SELECT and is passed as the
                ' second argument of the base overload.
                constantFilter = "SELECT " & " [dbo].[PaymentInvoiceLine].PaymentInvoiceLineId As [ID], [dbo].[PaymentInvoice].InvoiceNumber AS [Payment Invoice] FROM [dbo].[PaymentInvoiceLine] " & " LEFT OUTER JOIN [dbo].[PaymentInvoice] ON [dbo].[PaymentInvoiceLine].PaymentInvoiceId = [dbo].[PaymentInvoice].PaymentInvoiceId"
                orderBy = " ORDER BY dbo.PaymentInvoice.InvoiceNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, constantFilter, whereClause, orderBy, additionalSourceTable)
    End Function

    ''' <summary>
    ''' Starts from an empty name list, so the uniqueness test uses only the names
    ''' GetMappedFieldNames returns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames As String() = {}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, leaving the row order to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Nothing is replaced with a default FilterArguments. The SELECT inner-joins twelve lookup
    ''' tables, so a line appears only when every one of those keys finds a row, and a key still at
    ''' -1 drops the line unless that table has a row keyed -1. Product is matched on
    ''' DowngradeProductId, and OverridePaymentInvoiceLineId and CreatedDateTime are not selected.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim constantFilter, selectSql, orderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[PaymentInvoiceLine].PaymentInvoiceLineId AS [ID], dbo.PaymentInvoice.PaymentInvoiceId, dbo.PaymentInvoice.InvoiceNumber AS [Payment Invoice], dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], dbo.Grade.GradeId, dbo.Grade.GradeDescription AS [Grade], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[PaymentInvoiceLine].FruitPerPack AS [Fruit Per Pack], [dbo].[PaymentInvoiceLine].Rate AS [Rate], [dbo].[PaymentInvoiceLine].Quantity AS [Quantity], [dbo].[PaymentInvoiceLine].Total AS [Total], [dbo].[PaymentInvoiceLine].DeletedDate AS [Deleted Date], [dbo].[PaymentInvoiceLine].ConcurTimeStamp AS [Concur Time Stamp], dbo.Product.DowngradeProductId, dbo.Product.ProductDescription AS [Product], dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.ImportFileName AS [Inwards Receipt], dbo.Batch.BatchId, dbo.Batch.BatchCode AS [Batch], [dbo].[PaymentInvoiceLine].TotalUnits AS [Total Units], dbo.Planting.PlantingId, dbo.Planting.PlantingCode AS [Planting], [dbo].[PaymentInvoiceLine].NetPerTce AS [Net Per Tce], [dbo].[PaymentInvoiceLine].SalesTotal AS [Sales Total], [dbo].[PaymentInvoiceLine].SalesActual AS [Sales Actual], [dbo].[PaymentInvoiceLine].PaidToDate AS [Paid To Date], [dbo].[PaymentInvoiceLine].PaymentDue AS [Payment Due], [dbo].[PaymentInvoiceLine].AvailableToPay AS [Available To Pay], dbo.FreightChargeType.FreightChargeTypeId, dbo.FreightChargeType.FreightChargeTypeDescription AS [Freight Charge Type], [dbo].[PaymentInvoiceLine].SoldTce AS [Sold Tce], dbo.PickType.PickTypeId, dbo.PickType.PickTypeDescription AS [Pick Type], [dbo].[PaymentInvoiceLine].ReceivedTce AS [Received Tce], [dbo].[PaymentInvoiceLine].SoldUnits AS [Sold Units], [dbo].[PaymentInvoiceLine].GrossSales AS [Gross Sales], [dbo].[PaymentInvoiceLine].SoldWeight AS [Sold Weight], [dbo].[PaymentInvoiceLine].ReceivedWeight AS [Received Weight], dbo.Despatch.DespatchID, dbo.Despatch.SolicitationDescription AS [Despatch], [dbo].[PaymentInvoiceLine].HarvestDate AS [Harvest Date], [dbo].[PaymentInvoiceLine].PackedDate AS [Packed Date], [dbo].[PaymentInvoiceLine].GrossLessDespatchCosts AS [Gross Less Despatch Costs], [dbo].[PaymentInvoiceLine].SoldUnitsUnrounded AS [Sold Units Unrounded], [dbo].[PaymentInvoiceLine].SoldTceUnrounded AS [Sold Tce Unrounded], [dbo].[PaymentInvoiceLine].SoldWeightUnrounded AS [Sold Weight Unrounded], [dbo].[PaymentInvoiceLine].SubsidyAmount AS [Subsidy Amount], dbo.Subsidy.SubsidyId, dbo.Subsidy.SubsidyDescription AS [Subsidy] FROM [dbo].[PaymentInvoiceLine] " & " INNER JOIN dbo.PaymentInvoice ON [dbo].[PaymentInvoiceLine].[PaymentInvoiceId] = dbo.PaymentInvoice.[PaymentInvoiceId]" & " INNER JOIN dbo.Variety ON [dbo].[PaymentInvoiceLine].[VarietyId] = dbo.Variety.[VarietyId]" & " INNER JOIN dbo.Grade ON [dbo].[PaymentInvoiceLine].[GradeId] = dbo.Grade.[GradeId]" & " INNER JOIN dbo.HandlingUnit ON [dbo].[PaymentInvoiceLine].[HandlingUnitId] = dbo.HandlingUnit.[HandlingUnitId]" & " INNER JOIN dbo.Product ON [dbo].[PaymentInvoiceLine].[ProductId] = dbo.Product.[DowngradeProductId]" & " INNER JOIN dbo.InwardsReceipt ON [dbo].[PaymentInvoiceLine].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId]" & " INNER JOIN dbo.Batch ON [dbo].[PaymentInvoiceLine].[BatchId] = dbo.Batch.[BatchId]" & " INNER JOIN dbo.Planting ON [dbo].[PaymentInvoiceLine].[PlantingId] = dbo.Planting.[PlantingId]" & " INNER JOIN dbo.FreightChargeType ON [dbo].[PaymentInvoiceLine].[FreightChargeTypeId] = dbo.FreightChargeType.[FreightChargeTypeId]" & " INNER JOIN dbo.PickType ON [dbo].[PaymentInvoiceLine].[PickTypeId] = dbo.PickType.[PickTypeId]" & " INNER JOIN dbo.Despatch ON [dbo].[PaymentInvoiceLine].[DespatchId] = dbo.Despatch.[DespatchID]" & " INNER JOIN dbo.Subsidy ON [dbo].[PaymentInvoiceLine].[SubsidyId] = dbo.Subsidy.[SubsidyId]"
                orderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the same filter and passed with the caller's orderBySql and
        ' the empty orderBy.
        constantFilter = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, constantFilter, orderBySql, orderBy)
    End Function

    ''' <summary>
    ''' Remote clients get whatever DalvaVanProvider returns. Locally no fetch name is supported, and
    ''' every call throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally every method name is unsupported: errmsg is filled and False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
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
    ''' DataSet variant with the same rule: only the provider can handle a fetch name, and locally
    ''' the call reports failure through errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#Region "ListAs..Collection..."

    ''' <summary>
    ''' Passes Nothing as the filter, so the DeletedDate parameter a FilterArguments constructor
    ''' would add is not supplied; the base CreateCommand decides how Nothing is handled.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLines() As List(Of PaymentInvoiceLine)
        Return ListAsPaymentInvoiceLines(Nothing)
    End Function

    ''' <summary>
    ''' Local-only query like ListByFilterArguments; each row yields its own instance sharing
    ''' mSysArgs and mDbTransaction.
    ''' </summary>
    Private Function ListAsPaymentInvoiceLines(ByVal filterArgs As IFilterArguments) As List(Of PaymentInvoiceLine)
        Dim value As New List(Of PaymentInvoiceLine)
        Dim selectSql As String = "SELECT  PaymentInvoiceLineId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, InwardsReceiptId, BatchId, TotalUnits, PlantingId, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, FreightChargeTypeId, SoldTce, PickTypeId, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, DespatchId, HarvestDate, PackedDate, GrossLessDespatchCosts, OverridePaymentInvoiceLineId, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, SubsidyAmount, SubsidyId FROM [dbo].[PaymentInvoiceLine]"
        Dim constantFilter As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, constantFilter)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim row As DataRow
        Dim invoiceLine As PaymentInvoiceLine
        For Each row In datTable.Rows
            invoiceLine = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            invoiceLine.OpenRecordByDataRow(row)
            value.Add(invoiceLine)
        Next
        Return value
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties result is cast to DataTable, which throws if anything else
    ''' comes back. Each row is then opened into its own instance.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentInvoiceLine)
        Dim value As New List(Of PaymentInvoiceLine)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim row As DataRow
        Dim invoiceLine As PaymentInvoiceLine
        For Each row In datTable.Rows
            invoiceLine = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            invoiceLine.OpenRecordByDataRow(row)
            value.Add(invoiceLine)
        Next
        Return value
    End Function

    ''' <summary>
    ''' By-key helper: DeletedDate with "&gt;=" keeps lines whose DeletedDate is on or after the
    ''' given value, and the key is matched with "=". Example: a value one day after a line's
    ''' DeletedDate excludes that line. This variant returns the eager in-memory IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByPaymentInvoiceId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable variant. It goes through ListAsDataTable, so unlike the list and IQueryable
    ''' variants it takes the provider path for remote clients.
    ''' </summary>
    Public Function ListAsDataTableByPaymentInvoiceId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List variant; it always queries locally through ListAsPaymentInvoiceLines.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByPaymentInvoiceId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo variant; the LEFT JOIN combo SELECT narrowed by these two filters.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentInvoiceId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one variety as an eager IQueryable, filtered by key and by DeletedDate on or after
    ''' the given value.
    ''' </summary>
    Public Function PaymentInvoiceLinesByVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The variety's lines as a DataTable through ListAsDataTable, which uses the provider path for
    ''' remote clients.
    ''' </summary>
    Public Function ListAsDataTableByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The variety's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByVarietyId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows restricted to one variety and the DeletedDate cut-off.
    ''' </summary>
    Public Function FetchListForComboControlByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one grade as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByGradeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The grade's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByGradeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The grade's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByGradeId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one grade.
    ''' </summary>
    Public Function FetchListForComboControlByGradeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one handling unit as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByHandlingUnitId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The handling unit's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The handling unit's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByHandlingUnitId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one handling unit.
    ''' </summary>
    Public Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone. With "&gt;=", a value earlier than every stored DeletedDate
    ''' admits every line the constructor's default parameter allows.
    ''' </summary>
    Public Function PaymentInvoiceLinesByDeletedDate(value As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate-only filter returned as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate-only filter returned as a locally loaded list.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByDeletedDate(value As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate-only filter applied to the combo list.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one product key as an eager IQueryable; the filter matches this table's ProductId
    ''' column.
    ''' </summary>
    Public Function PaymentInvoiceLinesByProductId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The product's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The product's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByProductId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one product key.
    ''' </summary>
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one inwards receipt as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByInwardsReceiptId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The receipt's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByInwardsReceiptId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The receipt's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByInwardsReceiptId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one inwards receipt.
    ''' </summary>
    Public Function FetchListForComboControlByInwardsReceiptId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one batch as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByBatchId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The batch's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByBatchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The batch's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByBatchId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one batch.
    ''' </summary>
    Public Function FetchListForComboControlByBatchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one planting as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByPlantingId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The planting's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByPlantingId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The planting's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByPlantingId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one planting.
    ''' </summary>
    Public Function FetchListForComboControlByPlantingId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one freight charge type as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByFreightChargeTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeTypeId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The freight charge type's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByFreightChargeTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The freight charge type's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByFreightChargeTypeId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeTypeId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one freight charge type.
    ''' </summary>
    Public Function FetchListForComboControlByFreightChargeTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one pick type as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByPickTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The pick type's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByPickTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The pick type's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByPickTypeId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one pick type.
    ''' </summary>
    Public Function FetchListForComboControlByPickTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one despatch as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByDespatchId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The despatch's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByDespatchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The despatch's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByDespatchId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one despatch.
    ''' </summary>
    Public Function FetchListForComboControlByDespatchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines that name the given line as their override, as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesByOverridePaymentInvoiceLineId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverridePaymentInvoiceLineId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Overriding lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableByOverridePaymentInvoiceLineId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverridePaymentInvoiceLineId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Overriding lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesByOverridePaymentInvoiceLineId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverridePaymentInvoiceLineId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for lines that name the given line as their override.
    ''' </summary>
    Public Function FetchListForComboControlByOverridePaymentInvoiceLineId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverridePaymentInvoiceLineId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Lines for one subsidy as an eager IQueryable.
    ''' </summary>
    Public Function PaymentInvoiceLinesBySubsidyId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId("=") = value
        Return PaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' The subsidy's lines as a DataTable, provider-aware.
    ''' </summary>
    Public Function ListAsDataTableBySubsidyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The subsidy's lines as a list, loaded locally.
    ''' </summary>
    Public Function ListAsPaymentInvoiceLinesBySubsidyId(value As Integer, deletedDate As Date) As List(Of PaymentInvoiceLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId("=") = value
        Return ListAsPaymentInvoiceLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo rows for one subsidy.
    ''' </summary>
    Public Function FetchListForComboControlBySubsidyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same key and DeletedDate filter the list
    ''' helpers build for that key.
    ''' </summary>
    Public Function RecordCountByPaymentInvoiceId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a variety's lines on or after the DeletedDate cut-off.
    ''' </summary>
    Public Function RecordCountByVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a grade's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByGradeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a handling unit's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByHandlingUnitId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by DeletedDate alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a product key's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of an inwards receipt's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a batch's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByBatchId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a planting's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByPlantingId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a freight charge type's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByFreightChargeTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a pick type's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByPickTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a despatch's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByDespatchId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of lines that name the given line as their override.
    ''' </summary>
    Public Function RecordCountByOverridePaymentInvoiceLineId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverridePaymentInvoiceLineId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of a subsidy's lines on or after the cut-off.
    ''' </summary>
    Public Function RecordCountBySubsidyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "'Structors"

    ''' <summary>
    ''' Parameterless constructor; all setup is left to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Binds to the given system arguments with no transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Binds to a transaction only, with no system arguments passed.
    ''' </summary>
    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The form this class uses whenever it creates related, listed or helper instances, so they
    ''' share both system arguments and transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the class name used in messages and turns on
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' The column list and its order must match FieldNames.ToArray and FieldNames.OpenRecordSelect;
    ''' a new column has to be added there, in the list queries and in mDataTableInit as well.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentInvoiceLineId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, InwardsReceiptId, BatchId, TotalUnits, PlantingId, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, FreightChargeTypeId, SoldTce, PickTypeId, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, DespatchId, HarvestDate, PackedDate, GrossLessDespatchCosts, OverridePaymentInvoiceLineId, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, SubsidyAmount, SubsidyId FROM [dbo].[PaymentInvoiceLine]"
    End Function

    ''' <summary>
    ''' The getter turns the whole row into a dictionary. The setter creates a row if none exists,
    ''' copies the values in, then rebuilds state from them. Example: a dictionary with
    ''' PaymentInvoiceLineId 0 leaves mbIsNew True, so the next save inserts; with 88, OldId becomes
    ''' 88 and the next save updates the row whose key is 88.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' CInt throws if the key column holds DBNull after the copy, so the dictionary must
            ' leave a key value in the row.
            mbIsNew = (CInt(mDataRow("PaymentInvoiceLineId")) = 0)
            ' Derived the same way as in the DeletedDate setter, which the direct row copy
            ' bypasses.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines every column's type and default, and the names must match the SQL column names.
    ''' Defaults: 0 for the line and invoice keys and all amounts, -1 for the other foreign keys,
    ''' EmptyDateValue for DeletedDate, HarvestDate and PackedDate. CreatedDateTime has no default
    ''' until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim dtCol As DataColumn
        mDataTable = New DataTable
        Dim datTable As DataTable = mDataTable
        dtCol = New DataColumn("PaymentInvoiceLineId", System.Type.GetType("System.Int32"))
        ' A 0 key makes ID read 0, which RecordData treats as new and OpenRecord refuses to open.
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn(DISPLAY_FIELDNAME, System.Type.GetType("System.Int32"))
        ' 0 rather than -1, so a parent invoice that was never set is caught by ValidateRecord.
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("VarietyId", System.Type.GetType("System.Int32"))
        ' -1 is the value the Variety property treats as no selection; the other foreign keys
        ' below share this default.
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("GradeId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("HandlingUnitId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("FruitPerPack", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("Rate", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("Quantity", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("Total", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("DeletedDate", System.Type.GetType("System.DateTime"))
        ' EmptyDateValue marks a line as not deleted; RecordData and the DeletedDate setter both
        ' compare against it.
        dtCol.DefaultValue = Constants.EmptyDateValue
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime"))
        datTable.Columns.Add(dtCol)
        ' Byte array column for the row version; a new row has no timestamp until its first save
        ' reads one back.
        dtCol = New DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]"))
        dtCol.DefaultValue = Nothing
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("ProductId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("InwardsReceiptId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("BatchId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("TotalUnits", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("PlantingId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("NetPerTce", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SalesTotal", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SalesActual", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("PaidToDate", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("PaymentDue", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("AvailableToPay", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("FreightChargeTypeId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SoldTce", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("PickTypeId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("ReceivedTce", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SoldUnits", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("GrossSales", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SoldWeight", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("ReceivedWeight", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("DespatchId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("HarvestDate", System.Type.GetType("System.DateTime"))
        ' Unset harvest and packed dates start at EmptyDateValue, like DeletedDate, rather than
        ' DBNull.
        dtCol.DefaultValue = Constants.EmptyDateValue
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("PackedDate", System.Type.GetType("System.DateTime"))
        dtCol.DefaultValue = Constants.EmptyDateValue
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("GrossLessDespatchCosts", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        ' Defaults to -1 like the other foreign keys; the OverridePaymentInvoiceLine property
        ' turns -1 into a blank line.
        dtCol = New DataColumn("OverridePaymentInvoiceLineId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SoldUnitsUnrounded", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SoldTceUnrounded", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SoldWeightUnrounded", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SubsidyAmount", System.Type.GetType("System.Decimal"))
        dtCol.DefaultValue = 0
        datTable.Columns.Add(dtCol)
        dtCol = New DataColumn("SubsidyId", System.Type.GetType("System.Int32"))
        dtCol.DefaultValue = -1
        datTable.Columns.Add(dtCol)
    End Sub

    ''' <summary>
    ''' Collects every failure instead of stopping at the first, each keyed by column name so it can
    ''' be attached to its field. Eight keys are checked for 0, plus Quantity and FruitPerPack while
    ''' their flags are True. Example: PaymentInvoiceId 0 and Quantity 0 with ValidateQuantity True,
    ''' all else non-zero, yields two errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        With Me
            If .PaymentInvoiceId = 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Invoice must be specified."))
            End If
            If .VarietyId = 0 Then
                errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
            End If
            If .GradeId = 0 Then
                errors.Add(New ValidateRecordResult("GradeId", "Grade must be specified."))
            End If
            If .HandlingUnitId = 0 Then
                errors.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
            End If
            If .ProductId = 0 Then
                errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
            End If
            If .InwardsReceiptId = 0 Then
                errors.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
            End If
            If .BatchId = 0 Then
                errors.Add(New ValidateRecordResult("BatchId", "Batch must be specified."))
            End If
            If .PlantingId = 0 Then
                errors.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
            End If
            If ValidateQuantity AndAlso .Quantity = 0 Then
                errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
            End If
            If ValidateFruitPerPack AndAlso .FruitPerPack = 0 Then
                errors.Add(New ValidateRecordResult("FruitPerPack", "Fruit Per Pack must be specified."))
            End If
        End With
        Return errors
    End Function

    ''' <summary>
    ''' Each property stores one filter entry keyed by TABLE_NAME and the column, with a DbType and
    ''' an operator defaulting to "=". Getters return the stored value or the given default (0, 0D,
    ''' Date.MinValue or Nothing). Getters look up by table and column only, so their operator
    ''' argument has no effect on reads.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the base's default DeletedDate parameter for this table.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(PaymentInvoiceLine.TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' List form of PlantingId on the same table and column. The whole list goes to SetFilter,
        ''' which decides how it becomes SQL.
        ''' </summary>
        Public Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(TABLE_NAME, "PlantingId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PaymentInvoiceId, keyed on the same column as the single-value property.
        ''' </summary>
        Public Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the line key, used by OpenRecord, RecordExists, IsTimeStampCurrent and
        ''' DeleteRecord.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentInvoiceLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentInvoiceLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Parent invoice key filter used by the ByPaymentInvoiceId helpers and
        ''' DeleteRecordsByPaymentInvoiceId.
        ''' </summary>
        Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on FruitPerPack; the getter returns 0 when no entry is stored.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters such as this one use DbType.Decimal and read back 0D when unset.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Total", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The By-key helpers set this with "&gt;=". The getter ignores that operator and returns
        ''' the stored date or Date.MinValue.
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
        ''' Range form handled by the base SetDateRange, which decides whether the bounds are
        ''' inclusive.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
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

        ''' <summary>
        ''' Range form for CreatedDateTime, also handled by SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match the held timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "BatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TotalUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "TotalUnits", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TotalUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value planting filter on the same column that PlantingIds uses for lists.
        ''' </summary>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property NetPerTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "NetPerTce", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "NetPerTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SalesTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SalesTotal", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SalesTotal", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SalesActual(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SalesActual", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SalesActual", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PaidToDate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PaidToDate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PaidToDate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PaymentDue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentDue", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PaymentDue", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property AvailableToPay(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "AvailableToPay", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "AvailableToPay", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FreightChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FreightChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SoldTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SoldTce", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReceivedTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "ReceivedTce", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SoldUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SoldUnits", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GrossSales(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "GrossSales", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "GrossSales", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SoldWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SoldWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ReceivedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "ReceivedWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "HarvestDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for HarvestDate through SetDateRange.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property PackedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "PackedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PackedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for PackedDate through SetDateRange.
        ''' </summary>
        Public Sub PackedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "PackedDate", fromDate, toDate)
        End Sub

        Public Property GrossLessDespatchCosts(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "GrossLessDespatchCosts", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "GrossLessDespatchCosts", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters by the key of the overriding line.
        ''' </summary>
        Public Property OverridePaymentInvoiceLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "OverridePaymentInvoiceLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OverridePaymentInvoiceLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SoldUnitsUnrounded(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SoldUnitsUnrounded", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldUnitsUnrounded", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SoldTceUnrounded(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SoldTceUnrounded", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldTceUnrounded", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SoldWeightUnrounded(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SoldWeightUnrounded", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldWeightUnrounded", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SubsidyAmount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "SubsidyAmount", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SubsidyAmount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SubsidyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SubsidyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants for callers that build filters or read rows by name; Id and
    ''' PaymentInvoiceLineId hold the same text.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PaymentInvoiceLineId"
        Public Const PaymentInvoiceLineId As String = "PaymentInvoiceLineId"
        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const Total As String = "Total"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProductId As String = "ProductId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const BatchId As String = "BatchId"
        Public Const TotalUnits As String = "TotalUnits"
        Public Const PlantingId As String = "PlantingId"
        Public Const NetPerTce As String = "NetPerTce"
        Public Const SalesTotal As String = "SalesTotal"
        Public Const SalesActual As String = "SalesActual"
        Public Const PaidToDate As String = "PaidToDate"
        Public Const PaymentDue As String = "PaymentDue"
        Public Const AvailableToPay As String = "AvailableToPay"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
        Public Const SoldTce As String = "SoldTce"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const ReceivedTce As String = "ReceivedTce"
        Public Const SoldUnits As String = "SoldUnits"
        Public Const GrossSales As String = "GrossSales"
        Public Const SoldWeight As String = "SoldWeight"
        Public Const ReceivedWeight As String = "ReceivedWeight"
        Public Const DespatchId As String = "DespatchId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackedDate As String = "PackedDate"
        Public Const GrossLessDespatchCosts As String = "GrossLessDespatchCosts"
        Public Const OverridePaymentInvoiceLineId As String = "OverridePaymentInvoiceLineId"
        Public Const SoldUnitsUnrounded As String = "SoldUnitsUnrounded"
        Public Const SoldTceUnrounded As String = "SoldTceUnrounded"
        Public Const SoldWeightUnrounded As String = "SoldWeightUnrounded"
        Public Const SubsidyAmount As String = "SubsidyAmount"
        Public Const SubsidyId As String = "SubsidyId"

        ''' <summary>
        ''' Same text that GetOpenRecordSelect returns; the two must change together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentInvoiceLineId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, InwardsReceiptId, BatchId, TotalUnits, PlantingId, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, FreightChargeTypeId, SoldTce, PickTypeId, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, DespatchId, HarvestDate, PackedDate, GrossLessDespatchCosts, OverridePaymentInvoiceLineId, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, SubsidyAmount, SubsidyId FROM [dbo].[PaymentInvoiceLine]"

        ''' <summary>
        ''' Returns a fresh array in the SELECT's column order on each call, so callers may modify
        ''' it freely.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim values As String() = {"PaymentInvoiceLineId", "PaymentInvoiceId", VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, InwardsReceiptId, BatchId, TotalUnits, PlantingId, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, FreightChargeTypeId, SoldTce, PickTypeId, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, DespatchId, HarvestDate, PackedDate, GrossLessDespatchCosts, OverridePaymentInvoiceLineId, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, SubsidyAmount, SubsidyId}
            Return values
        End Function

    End Class

End Class
