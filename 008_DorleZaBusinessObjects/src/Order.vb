' Wraps one row of the Order table as a business object, reading and writing each column through
' the inherited data row. GetPropertysFieldName translates property names into column names for
' filter expressions. Collection properties such as CreditNotes run a fresh query keyed on this
' order's ID on every access. The Customer, OrderType and OrderStatus properties cache their
' related record in a private field and reopen it whenever the matching foreign key changes. The
' overridden metadata properties name the key, lookup and display columns.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations

<DataContract>
Partial Public Class Order
    Inherits BaseBusinessClass

    Public Const NEW_ORDER As String = "***NEW***"
    ''' <summary>
    ''' Names the same column that LIST_SQL selects and sorts on.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ImportFileName"
    Public Const ClassNameToText As String = "Order"

    ''' <summary>
    ''' A new FilterArguments is built on every call, so two callers never share filter state.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to the column name used in filter expressions. Most names pass through
    ''' unchanged, but a few change case, e.g. PoNumber gives PONumber and OrderStatusId gives
    ''' OrderStatusID. The case list must gain a line whenever a filterable property is added. A
    ''' Nothing argument fails at m.Name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' ID maps to the primary key column, matching PrimaryKeyFieldName and ValueMember.
            Case "ID" : Return "OrderID"
            Case "CustomerId" : Return "CustomerID"
            Case "OrderTypeId" : Return "OrderTypeID"
            Case "OrderNumber" : Return "OrderNumber"
            Case "PoNumber" : Return "PONumber"
            Case "VersionNo" : Return "VersionNo"
            Case "OrderStatusId" : Return "OrderStatusID"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "OrderDate" : Return "OrderDate"
            Case "RequiredDate" : Return "RequiredDate"
            Case "Comment" : Return "Comment"
            Case "Amount" : Return "Amount"
            Case "Priced" : Return "Priced"
            Case "DespatchDocComment" : Return "DespatchDocComment"
            Case "FacilityId" : Return "FacilityId"
            Case "PromotionId" : Return "PromotionId"
            Case "GardeLinRequestId" : Return "GardeLinRequestId"
            Case "MarketId" : Return "MarketId"
            Case "MarketerId" : Return "MarketerId"
            Case "PaymentTerms" : Return "PaymentTerms"
            Case "DeliveryDocketNumber" : Return "DeliveryDocketNumber"
            Case "Trade" : Return "Trade"
            Case "AutoTransfer" : Return "AutoTransfer"
            Case "ExportPermitNumber" : Return "ExportPermitNumber"
            Case "CustomOrderNumber" : Return "CustomOrderNumber"
            Case "CurrencyId" : Return "CurrencyId"
            Case "ExchangeRate" : Return "ExchangeRate"
            Case "WebPortalUserId" : Return "WebPortalUserId"
            Case "PortId" : Return "PortId"
            Case "ShipmentTypeId" : Return "ShipmentTypeId"
            Case "ImportedFromFile" : Return "ImportedFromFile"
            Case "ImportFileName" : Return "ImportFileName"
            Case "LoadPortId" : Return "LoadPortId"
            Case "ShippingCompanyId" : Return "ShippingCompanyId"
            Case "VesselId" : Return "VesselId"
            Case "Voyage" : Return "Voyage"
            Case "GardeLinConnectionId" : Return "GardeLinConnectionId"
            Case "BookingRefNo" : Return "BookingRefNo"
            Case "InspectionDate" : Return "InspectionDate"
            Case "OrderInspected" : Return "OrderInspected"
            Case "ContainerTypeId" : Return "ContainerTypeId"
            Case "ContainerReleaseNo" : Return "ContainerReleaseNo"
            Case "CutOff" : Return "CutOff"
            Case "DocumentCutOff" : Return "DocumentCutOff"
            Case "TemperatureSetting" : Return "TemperatureSetting"
            Case "VentSetting" : Return "VentSetting"
            Case "HumiditySetting" : Return "HumiditySetting"
            Case "WaybillNumber" : Return "WaybillNumber"
            Case "PaymentMethodId" : Return "PaymentMethodId"
            Case "FeederShipmentBookingRefNo" : Return "FeederShipmentBookingRefNo"
            Case "FeederShipmentShippingCompany" : Return "FeederShipmentShippingCompany"
            Case "FeederShipmentVesselName" : Return "FeederShipmentVesselName"
            Case "FeederShipmentVoyage" : Return "FeederShipmentVoyage"
            Case "TraderId" : Return "TraderId"
            Case "NotificationEnabled" : Return "NotificationEnabled"
            Case "NotificationText" : Return "NotificationText"
            Case "ContainerDepot" : Return "ContainerDepot"
            Case "OnlyShowOrderProducts" : Return "OnlyShowOrderProducts"
            Case "CutsComplete" : Return "CutsComplete"
            Case "WholesComplete" : Return "WholesComplete"
            Case "EditStatus" : Return "EditStatus"
            Case "SupplierModuleId" : Return "SupplierModuleId"

            ' Navigation and collection properties such as Customer or CreditNotes fall through to
            ' here and throw, so they cannot appear in filter expressions.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Nothing is cached. Each read builds a new CreditNote helper and queries again, so a caller
    ''' that loops over the list should read the property once and keep the result.
    ''' </summary>
    Public ReadOnly Property CreditNotes As List(Of CreditNote)
        Get
            Dim rs As New CreditNote(mSysArgs, mDbTransaction)
            ' ID returns 0 when OrderID is DBNull, so an order that has not been saved queries
            ' with 0 here. CreatedDateTime is passed along with the ID.
            Return rs.ListAsCreditNotesByOrderId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property CustomerFiles As List(Of CustomerFile)
        Get
            Dim rs As New CustomerFile(mSysArgs, mDbTransaction)
            Return rs.ListAsCustomerFilesByOrderId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Despatchs As List(Of Despatch)
        Get
            Dim rs As New Despatch(mSysArgs, mDbTransaction)
            Return rs.ListAsDespatchsByOrderId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property GrowerReturns As List(Of GrowerReturn)
        Get
            Dim rs As New GrowerReturn(mSysArgs, mDbTransaction)
            Return rs.ListAsGrowerReturnsByOrderId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Packruns As List(Of Packrun)
        Get
            Dim rs As New Packrun(mSysArgs, mDbTransaction)
            Return rs.ListAsPackrunsByOrderId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TransPacks As List(Of TransPack)
        Get
            Dim rs As New TransPack(mSysArgs, mDbTransaction)
            ' Unlike the collections above, TransPacks and TransPallets filter on the order ID
            ' alone, without CreatedDateTime.
            Return rs.ListAsTransPacksByOrderId(CInt(ID))
        End Get
    End Property

    Public ReadOnly Property TransPallets As List(Of TransPallet)
        Get
            Dim rs As New TransPallet(mSysArgs, mDbTransaction)
            Return rs.ListAsTransPalletsByOrderId(CInt(ID))
        End Get
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' List controls and debuggers that fall back to ToString show UniqueDescription rather than
    ''' the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


#Region " Overridden property getter/setters "

    ''' <summary>
    ''' FindMember and DisplayMember both use OrderNumber, while ValueMember and PrimaryKeyFieldName
    ''' both use OrderID. These must stay consistent with the column names in GetPropertysFieldName.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "OrderNumber"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OrderID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OrderID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return "OrderNumber"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Generated Properties"

    ''' <summary>
    ''' The table name is bracketed and schema-qualified because ORDER is a reserved word in T-SQL
    ''' and cannot appear bare in SQL text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Order]"

    ''' <summary>
    ''' Caches for related records. Each navigation getter creates its object on first use and
    ''' reuses it while the cached ID still equals the foreign key.
    ''' </summary>
    Private _customer As Customer
    Private _orderType As OrderType
    Private _orderStatus As OrderStatus
    Private _facility As Facility
    Private _promotion As Promotion
    Private _market As Market
    Private _marketer As Marketer
    Private _currency As Currency
    Private _webPortalUser As WebPortalUser
    Private _port As Port
    Private _shipmentType As ShipmentType
    ''' <summary>
    ''' Held apart from _port because an order carries two port keys, PortId and LoadPortId.
    ''' </summary>
    Private _loadPort As Port
    Private _shippingCompany As ShippingCompany
    Private _vessel As Vessel
    Private _containerType As ContainerType
    Private _paymentMethod As CustomerPaymentMethod
    Private _trader As Trader
    Private _supplierModule As SupplierModule

#End Region

#Region " Shared Filtering Functions and Procedures "

#End Region

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The alias gives the list column a readable header. LIST_SQL_ORDER_BY starts with a space so
    ''' it can be appended straight after LIST_SQL or after an added WHERE clause, e.g. LIST_SQL
    ''' &amp; LIST_SQL_ORDER_BY ends in "[dbo].[Order] ORDER BY ImportFileName".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderID, ImportFileName As [Import File Name] FROM [dbo].[Order]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ImportFileName"

    Public SkipDbUniquesness As Boolean

#Region " Overridden properties "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter returns 0 for a DBNull key, so callers such as the CInt(ID) calls above get a
    ''' number even for a new row.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            'Primary key
            If IsDBNull(mDataRow("OrderID")) Then Return 0 Else Return mDataRow("OrderID")
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull.Value, which keeps the key column empty
            ' instead of raising a conversion error.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("OrderID") = DBNull.Value
            Else
                mDataRow("OrderID") = Value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Customer")>
    <RadPropertyKey("[dbo].[Order]", "CustomerID"), Required(ErrorMessage:="Customer is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLCustomers"), RadListFilterAttribute(True, 0)>
    Public Property CustomerId As Integer
        Get
            ' The column value is converted implicitly to Integer, so CustomerID must hold a
            ' value. A DBNull here raises InvalidCastException.
            Return mDataRow("CustomerID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("CustomerID") = value
        End Set
    End Property

    ''' <summary>
    ''' The related Customer is loaded lazily and kept in sync with CustomerId. For example, if the
    ''' cache holds customer 17 and CustomerId is now 42, OpenRecord(42) runs. A second read while
    ''' CustomerId is still 42 returns the cached object with no query.
    ''' </summary>
    Public ReadOnly Property Customer As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                ' The fresh object gets a blank record first, so that it has an ID for the
                ' comparison below.
                _customer.AddNew()
            End If
            With _customer
                If CInt(.ID) <> CustomerId Then
                    ' -1 means no related customer, so the cache is reset to a blank record
                    ' instead of querying for a key that cannot exist.
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CustomerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so that a failed load is never handed back on a
                            ' later read. The With block still holds the object it captured, so
                            ' .ClassNameAsWords in the message keeps working after the field is
                            ' set to Nothing.
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    <System.ComponentModel.DisplayName("Type")>
    <RadPropertyKey("[dbo].[Order]", "OrderTypeID"), Required(ErrorMessage:="Type is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLOrderTypes"), RadListFilterAttribute(True, 0)>
    Public Property OrderTypeId As Integer
        Get
            Return mDataRow("OrderTypeID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("OrderTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy load, -1 reset and failure rules as Customer, keyed on OrderTypeId.
    ''' </summary>
    Public ReadOnly Property OrderType As OrderType
        Get
            If _orderType Is Nothing Then
                _orderType = New OrderType(mSysArgs, mDbTransaction)
                _orderType.AddNew()
            End If
            With _orderType
                If CInt(.ID) <> OrderTypeId Then
                    If OrderTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(OrderTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Number")>
    <RadPropertyKey("[dbo].[Order]", "OrderNumber"), StringLength(50), Required(ErrorMessage:="Number is required")>
    Public Property OrderNumber As String
        Get
            Return mDataRow("OrderNumber")
        End Get
        Set(ByVal value As String)
            ' Leading and trailing spaces are removed before storing, e.g. "  SO-100 " is stored
            ' as "SO-100". VB's Trim turns Nothing into an empty string, so this setter never
            ' writes DBNull.
            mDataRow("OrderNumber") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("PONumber")>
    <RadPropertyKey("[dbo].[Order]", "PONumber"), StringLength(50), Required(ErrorMessage:="PONumber is required")>
    Public Property PoNumber As String
        Get
            Return mDataRow("PONumber")
        End Get
        Set(ByVal value As String)
            ' PONumber gets the same trimming as OrderNumber, so a Nothing value is stored as an
            ' empty string.
            mDataRow("PONumber") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Version No")>
    <RadPropertyKey("[dbo].[Order]", "VersionNo"), Required(ErrorMessage:="Version No is required")>
    Public Property VersionNo As Integer
        Get
            Return mDataRow("VersionNo")
        End Get
        Set(ByVal value As Integer)
            mDataRow("VersionNo") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Status")>
    <RadPropertyKey("[dbo].[Order]", "OrderStatusID"), Required(ErrorMessage:="Status is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLOrderStatuss"), RadListFilterAttribute(True, 0)>
    Public Property OrderStatusId As Integer
        Get
            Return mDataRow("OrderStatusID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("OrderStatusID") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy load, -1 reset and failure rules as Customer, keyed on OrderStatusId.
    ''' A failed open clears _orderStatus and throws with the error text from the record.
    ''' </summary>
    Public ReadOnly Property OrderStatus As OrderStatus
        Get
            If _orderStatus Is Nothing Then
                _orderStatus = New OrderStatus(mSysArgs, mDbTransaction)
                _orderStatus.AddNew()
            End If
            With _orderStatus
                If CInt(.ID) <> OrderStatusId Then
                    If OrderStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(OrderStatusId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderStatus
        End Get
    End Property


#End Region

End Class
