' Wraps one row of the OrderLine table: every scalar property reads or writes a column of
' mDataRow, and the attributes drive display names, validation and column mapping. Each related
' record (order, product, unit type, despatch, supplier, sub customer, facility and parent
' ordered-product line) is a cached object built with the same mSysArgs and mDbTransaction. That
' object is reopened whenever its foreign key column no longer matches the cached ID. Child lists
' (credit note lines, packs, invoices and so on) are queried fresh on every access, keyed on ID
' and CreatedDateTime. AddNew must run before any column is read on a new line, because it creates
' the row and stamps the created and deleted dates.
Imports Torvovia.Interfaces.Constants
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract>
Partial Public Class OrderLine
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IAllocationOrderLine
#Region "Class Declarations"

    Public Const ClassNameToText As String = "Order Line"

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const ConcurTimeStampParameterName As String = "ConcurTimeStamp"
    Private Const LIST_SQL As String = "SELECT OrderLineID, LineNumber As [Line Number] FROM [dbo].[OrderLine]"
    ''' <summary>
    ''' Appended after LIST_SQL; the leading space keeps the two strings from running together when
    ''' they are concatenated.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LineNumber"

    ''' <summary>
    ''' Returns this class's own FilterArguments type, so base-class filtering builds arguments that
    ''' know the OrderLine fields.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Maps a property's member name to the column name used in filter expressions. Most names map
    ''' to themselves, but ID becomes OrderLineID, GstApplicable becomes GSTApplicable and
    ''' PoLineQuantity becomes POLineQuantity. Navigation properties such as Order or Product are
    ''' not listed, so filtering on them throws; filter on OrderId or ProductId instead.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "OrderLineID"
            ' The display field name is the key and the result, so the line number column maps to
            ' itself.
            Case OrderLine.DISPLAY_FIELDNAME : Return OrderLine.DISPLAY_FIELDNAME
            Case "OrderId" : Return "OrderID"
            Case "ProductId" : Return "ProductID"
            Case "Quantity" : Return "Quantity"
            Case "OrderUnitTypeId" : Return "OrderUnitTypeID"
            Case "PricePerUnit" : Return "PricePerUnit"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "Amount" : Return "Amount"
            Case "DespatchId" : Return "DespatchId"
            Case "GstApplicable" : Return "GSTApplicable"
            Case "IndicativePricePerUnit" : Return "IndicativePricePerUnit"
            Case "SupplierId" : Return "SupplierId"
            Case "PackDate" : Return "PackDate"
            Case "RequestLineId" : Return "RequestLineId"
            Case "SubCustomerId" : Return "SubCustomerId"
            Case "OrderedProductOrderLineId" : Return "OrderedProductOrderLineId"
            Case "IsOrderedProduct" : Return "IsOrderedProduct"
            Case "Comments" : Return "Comments"
            Case "FacilityId" : Return "FacilityId"
            Case "ExternalLineId" : Return "ExternalLineId"
            Case "PoLineQuantity" : Return "POLineQuantity"

            ' Any property without a mapping fails loudly rather than producing a guessed column
            ' name.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Opts this class out of the base class's generic UI.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Backing field for ReopenOrderOnSave; it is only stored and returned here.
    ''' </summary>
    Private _ReopenOrderOnSave As Boolean
    ''' <summary>
    ''' When set to true will reopen order record so order line can be updated. Just needs to be a reference.
    ''' </summary>
    Public Property ReopenOrderOnSave As Boolean

        Get
            Return _ReopenOrderOnSave
        End Get
        Set(ByVal value As Boolean)
            _ReopenOrderOnSave = value
        End Set

    End Property
    ''' <summary>
    ''' Backing field for ValidateOrderProduct; it is only stored and returned here.
    ''' </summary>
    Private _ValidateOrderProduct As Boolean
    ''' <summary>
    ''' When set to true Order product validation will be run. Requires order loaded.
    ''' </summary>
    Public Property ValidateOrderProduct As Boolean

        Get
            Return _ValidateOrderProduct
        End Get
        Set(ByVal value As Boolean)
            _ValidateOrderProduct = value
        End Set

    End Property

#End Region

#Region " Constructor "

    Public Overrides Function ToString() As String
        ' Uses the base UniqueDescription, so bound lists and debug output show the same text.
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Searches run against the line number column, the same field that DisplayMember
            ' shows.
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The key column name is spelled out here and must match the "ID" mapping in
            ' GetPropertysFieldName.
            Return "OrderLineID"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OrderLineID"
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

#End Region

#Region " CRUD Routines "


#End Region

#Region " Advanced Property Declarations "

    <System.ComponentModel.DataAnnotations.StringLength(10),
     DisplayName("Line Number"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "LineNumber")>
    Public Property LineNumber As String
        Get
            ' Reads through DISPLAY_FIELDNAME, so this property is the line number column that
            ' FindMember and DisplayMember name.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get

        Set(ByVal value As String)
            ' Trim also turns Nothing into an empty string, so this setter never writes Nothing to
            ' the column.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Cache for the Order property; it is replaced only when OrderId changes or a load fails.
    ''' </summary>
    Private _order As Order
    <UIHint("DDLOrders"), [Required](ErrorMessage:="Order is required"),
     DisplayName("Order"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "OrderID"),
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property OrderId As Integer
        Get
            Return mDataRow("OrderID")
        End Get

        Set(ByVal value As Integer)
            mDataRow("OrderID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily resolves the order for OrderId. The first call creates a blank Order. Each later call
    ''' compares the cached ID with OrderId: -1 resets it to blank, and any other mismatch reopens
    ''' the record. For example, changing OrderId from 5 to 7 makes the next access call
    ''' OpenRecord(7), while repeated access with 7 makes no further call.
    ''' </summary>
    Public ReadOnly Property Order As Order
        Get
            If _order Is Nothing Then
                ' Shares this line's system arguments and transaction, so the related load runs
                ' inside the same transaction.
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If

            With _order
                If CInt(.ID) <> OrderId Then
                    If OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(OrderId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next access retries
                            ' instead of returning a half-opened object. The With block still
                            ' holds the original reference, so ClassNameAsWords below still works.
                            _order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property
    Private _product As Product

    ''' <summary>
    ''' Same lazy, key-compared load as Order, keyed on ProductId, with -1 meaning a blank new
    ''' Product.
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
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(ProductId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    Private _orderUnitType As OrderUnitType

    ''' <summary>
    ''' Same lazy, key-compared load as Order, keyed on OrderUnitTypeId.
    ''' </summary>
    Public ReadOnly Property OrderUnitType As OrderUnitType
        Get
            If _orderUnitType Is Nothing Then
                _orderUnitType = New OrderUnitType(mSysArgs, mDbTransaction)
                _orderUnitType.AddNew()
            End If

            With _orderUnitType
                If CInt(.ID) <> OrderUnitTypeId Then
                    If OrderUnitTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(OrderUnitTypeId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _orderUnitType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderUnitType
        End Get
    End Property


    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Deleted Date"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "DeletedDate")> _
    Public Shadows Property DeletedDate As Date

        Get
            Return mDataRow("DeletedDate")
        End Get

        Set(ByVal value As Date)
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Created Date Time"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "CreatedDateTime")> _
    Public ReadOnly Property CreatedDateTime As Date

        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If
            Return mDataRow("CreatedDateTime")
        End Get

    End Property
    <System.ComponentModel.DataAnnotations.UIHintAttribute("HiddenInput"),
 DisplayName("Concur Time Stamp"),
 Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "ConcurTimeStamp")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    <System.ComponentModel.DataAnnotations.StringLength(12),
    DisplayName("Amount"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "Amount")>
    Public Property Amount As Decimal Implements IAllocationOrderLine.Amount
        Get
            Return mDataRow("Amount")
        End Get

        Set(ByVal value As Decimal)
            mDataRow("Amount") = value
        End Set
    End Property
    Private _despatch As Despatch
    <UIHint("DDLDespatchs"), [Required](ErrorMessage:="Despatch is required"),
     DisplayName("Despatch"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "DespatchId"),
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property DespatchId As Integer
        Get
            Return mDataRow("DespatchId")
        End Get

        Set(ByVal value As Integer)
            mDataRow("DespatchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, key-compared load as Order, keyed on DespatchId.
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
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(DespatchId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    <UIHint("CheckBox"),
    DisplayName("GSTApplicable"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "GSTApplicable")>
    Public Property GstApplicable As Boolean
        Get
            Return mDataRow("GSTApplicable")
        End Get

        Set(ByVal value As Boolean)
            mDataRow("GSTApplicable") = value
        End Set
    End Property


    <System.ComponentModel.DataAnnotations.StringLength(12),
    DisplayName("Indicative Price Per Unit"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "IndicativePricePerUnit")>
    Public Property IndicativePricePerUnit As Decimal
        Get
            Return mDataRow("IndicativePricePerUnit")
        End Get

        Set(ByVal value As Decimal)
            mDataRow("IndicativePricePerUnit") = value
        End Set
    End Property
    Private _supplier As Supplier
    <UIHint("DDLSuppliers"), [Required](ErrorMessage:="Supplier is required"),
     DisplayName("Supplier"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "SupplierId"),
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property SupplierId As Integer

        Get
            Return mDataRow("SupplierId")
        End Get

        Set(ByVal value As Integer)
            mDataRow("SupplierId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, key-compared load as Order, keyed on SupplierId.
    ''' </summary>
    Public ReadOnly Property Supplier As Supplier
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
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(SupplierId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property

    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Pack Date"),
           Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "PackDate"),
     [Required](ErrorMessage:="Pack Date is required")> _
    Public Property PackDate As Date

        Get
            Return mDataRow("PackDate")
        End Get

        Set(ByVal value As Date)
            mDataRow("PackDate") = value
        End Set
    End Property

    <
    DisplayName("Request Line"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "RequestLineId")>
    Public Property RequestLineId As Integer
        Get
            Return mDataRow("RequestLineId")
        End Get

        Set(ByVal value As Integer)
            mDataRow("RequestLineId") = value
        End Set
    End Property
    <UIHint("DDLCustomerToSubCustomers"),
    DisplayName("Sub Customer"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "SubCustomerId")>
    Public Property SubCustomerId As Integer
        Get
            Return mDataRow("SubCustomerId")
        End Get

        Set(ByVal value As Integer)
            mDataRow("SubCustomerId") = value
        End Set
    End Property
    Private _subCustomer As CustomerToSubCustomer

    ''' <summary>
    ''' Resolves SubCustomerId to a CustomerToSubCustomer record, using the same lazy, key-compared
    ''' load as Order.
    ''' </summary>
    Public ReadOnly Property SubCustomer As CustomerToSubCustomer
        Get
            If _subCustomer Is Nothing Then
                _subCustomer = New CustomerToSubCustomer(mSysArgs, mDbTransaction)
                _subCustomer.AddNew()
            End If

            With _subCustomer
                If CInt(.ID) <> SubCustomerId Then
                    If SubCustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(SubCustomerId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _subCustomer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subCustomer
        End Get
    End Property

    <UIHint("DDLOrderLines"), [Required](ErrorMessage:="Ordered Product is required"),
     DisplayName("Ordered Product"),
      Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "OrderedProductOrderLineId")>
    Public Property OrderedProductOrderLineId As Integer
        Get
            Return mDataRow("OrderedProductOrderLineId")
        End Get

        Set(ByVal value As Integer)
            mDataRow("OrderedProductOrderLineId") = value
        End Set
    End Property
    Private _orderedProductOrderLine As OrderLine

    ''' <summary>
    ''' Self-referencing load with the same pattern as Order. The loaded line has its own caches, so
    ''' a chain of lines is read only as deep as callers walk it.
    ''' </summary>
    Public ReadOnly Property OrderedProductOrderLine As OrderLine
        Get
            If _orderedProductOrderLine Is Nothing Then
                _orderedProductOrderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderedProductOrderLine.AddNew()
            End If

            With _orderedProductOrderLine
                If CInt(.ID) <> OrderedProductOrderLineId Then
                    If OrderedProductOrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(OrderedProductOrderLineId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _orderedProductOrderLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderedProductOrderLine
        End Get
    End Property

    <UIHint("CheckBox"),
    DisplayName("Is Ordered Product"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "IsOrderedProduct")>
    Public Property IsOrderedProduct As Boolean
        Get
            Return mDataRow("IsOrderedProduct")
        End Get

        Set(ByVal value As Boolean)
            mDataRow("IsOrderedProduct") = value
        End Set
    End Property


    <System.ComponentModel.DataAnnotations.StringLength(100),
    DisplayName("Comments"),
    Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "Comments")>
    Public Property Comments As String
        Get
            Return mDataRow("Comments")
        End Get

        Set(ByVal value As String)
            ' Stored trimmed, which also turns Nothing into an empty string.
            mDataRow("Comments") = Trim(value)
        End Set
    End Property
    Private _facility As Facility
    <UIHint("DDLFacilitys"), [Required](ErrorMessage:="Facility is required"),
     DisplayName("Facility"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderLine]", "FacilityId"),
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property FacilityId As Integer
        Get
            Return mDataRow("FacilityId")
        End Get

        Set(ByVal value As Integer)
            mDataRow("FacilityId") = value
        End Set
    End Property

    Public ReadOnly Property Facility As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If

            With _facility
                If CInt(.ID) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(FacilityId)
                        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    ''' <summary>
    ''' Carries no display or property-key attributes, unlike the other columns, but it is still
    ''' mapped in GetPropertysFieldName.
    ''' </summary>
    Public Property ExternalLineId As Integer
        Get
            Return mDataRow("ExternalLineId")
        End Get
        Set(value As Integer)
            mDataRow("ExternalLineId") = value
        End Set
    End Property

    ''' <summary>
    ''' Not cached: each access builds a new CreditNoteLine and runs its query with this line's ID
    ''' and CreatedDateTime. Store the result when it is used more than once.
    ''' </summary>
    Public ReadOnly Property CreditNoteLines As List(Of CreditNoteLine)
        Get
            Dim args As New CreditNoteLine(mSysArgs, mDbTransaction)
            Return args.ListAsCreditNoteLinesByOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Maps to the POLineQuantity column; the casing differs from the property name.
    ''' </summary>
    Public Property PoLineQuantity As Decimal
        Get
            Return mDataRow("POLineQuantity")
        End Get
        Set(value As Decimal)
            mDataRow("POLineQuantity") = value
        End Set
    End Property
    ''' <summary>
    ''' Queried on every access, matching on this line as the despatched order line, with ID and
    ''' CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property DespatchAllocatePacks As List(Of DespatchAllocatePack)
        Get
            Dim args As New DespatchAllocatePack(mSysArgs, mDbTransaction)
            Return args.ListAsDespatchAllocatePacksByDespatchedOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Queried on every access through DespatchPack, with ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property DespatchPacks As List(Of DespatchPack)
        Get
            Dim args As New DespatchPack(mSysArgs, mDbTransaction)
            Return args.ListAsDespatchPacksByDispatchedOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Queried on every access through GrowerReturn, with ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property GrowerReturns As List(Of GrowerReturn)
        Get
            Dim args As New GrowerReturn(mSysArgs, mDbTransaction)
            Return args.ListAsGrowerReturnsByOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Queried on every access through PackJob, with ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property PackJobs As List(Of PackJob)
        Get
            Dim args As New PackJob(mSysArgs, mDbTransaction)
            Return args.ListAsPackJobsByOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Queried on every access through ProductionPlanToOrderLine, with ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property ProductionPlanToOrderLines As List(Of ProductionPlanToOrderLine)
        Get
            Dim args As New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
            Return args.ListAsProductionPlanToOrderLinesByOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Queried on every access through SalesInvoiceFileLine, with ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property SalesInvoiceFileLines As List(Of SalesInvoiceFileLine)
        Get
            Dim args As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
            Return args.ListAsSalesInvoiceFileLinesByOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Queried on every access through SalesInvoiceLine, with ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property SalesInvoiceLines As List(Of SalesInvoiceLine)
        Get
            Dim args As New SalesInvoiceLine(mSysArgs, mDbTransaction)
            Return args.ListAsSalesInvoiceLinesByOrderLineId(ID, CreatedDateTime)
        End Get
    End Property
#End Region

#Region " Advanced Methods "

    ''' <summary>
    ''' Starts a fresh unsaved line: it resets the new and deleted state, replaces mDataRow with a
    ''' new row and stamps the local time. Cached related objects are kept; they reload on the next
    ''' access when their keys no longer match.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        ' Setting EmptyDateValue directly keeps the column consistent with RecordIsDeleted =
        ' False, matching what the DeletedDate setter would produce.
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current column value but marks the object new and zeroes the key, so the next
    ''' save stores a copy. CreatedDateTime and ConcurTimeStamp are left as they were.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OrderLineID") = 0
    End Sub

    ''' <summary>
    ''' Defers unchanged to the base check on the supplied filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' Checks for a line by key. A DBNull value returns False without querying; any other value
    ''' becomes an "Id = value" filter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            RecordExists = False
            Exit Function
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clears any parameters before the single Id condition is added, so only that
            ' condition applies.
            .ClearFilterParameters()
            .Id("=") = value
            ' The cast binds the call to the filter overload instead of this object overload.
            Return RecordExists(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
        End With
    End Function

#End Region

End Class
