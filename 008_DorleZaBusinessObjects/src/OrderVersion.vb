' Maps one row of the OrderVersion table onto typed properties that read and write the columns of
' mDataRow, and supplies the table name, key column and display column that list and lookup code
' asks for. Each foreign-key integer property has a matching read-only property that loads the
' related record on demand, using the same mSysArgs and mDbTransaction, and reloads it whenever
' the stored key changes. GetPropertysFieldName turns property names into column names for filter
' expressions and throws for any name it does not list. FeederShipmentVesselName is the display
' field, the find member, the text of ToString and the sort column of the list query.
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects

<DataContract()> _
Partial Public Class OrderVersion
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' Used by FindMember, DisplayMember, ToString through UniqueDescription, and one case in
    ''' GetPropertysFieldName; LIST_SQL and LIST_SQL_ORDER_BY spell out the same column literally,
    ''' so a rename has to change those strings as well.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FeederShipmentVesselName"
    Public Const ClassNameToText As String = "Order Version"
    ''' <summary>
    ''' Schema-qualified and bracketed, so it can be placed straight into SQL text; the
    ''' RadPropertyKey attributes below and TableName both read it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderVersion]"

#End Region

#Region " Custom Methods "

    ''' <summary>
    ''' Returns a fresh FilterArguments on every call, so callers never share filter state.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Turns a property's name into the column to use in a filter expression. Most names map to
    ''' themselves, but some differ. ID becomes OrderVersionID, DestinationPortId becomes PortId,
    ''' and several Id suffixes become ID, e.g. "OrderId" gives "OrderID". A name with no case
    ''' throws NotSupportedException, so a new property must be added here before it can be used in
    ''' a filter.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String

        Select Case m.Name
            Case "ID"
                fieldName = "OrderVersionID"
            Case "OrderId"
                fieldName = "OrderID"
            Case "CustomerId"
                fieldName = "CustomerID"
            Case "OrderTypeId"
                fieldName = "OrderTypeID"
            Case "OrderNumber"
                fieldName = "OrderNumber"
            Case "PoNumber"
                fieldName = "PONumber"
            Case "VersionNo"
                fieldName = "VersionNo"
            Case "OrderStatusId"
                fieldName = "OrderStatusID"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case "OrderDate"
                fieldName = "OrderDate"
            Case "RequiredDate"
                fieldName = "RequiredDate"
            Case "Comment"
                fieldName = "Comment"
            Case "Amount"
                fieldName = "Amount"
            Case "Priced"
                fieldName = "Priced"
            Case "DespatchDocComment"
                fieldName = "DespatchDocComment"
            Case "FacilityId"
                fieldName = "FacilityId"
            Case "PromotionId"
                fieldName = "PromotionId"
            Case "GardeLinRequestId"
                fieldName = "GardeLinRequestId"
            Case "MarketId"
                fieldName = "MarketId"
            Case "MarketerId"
                fieldName = "MarketerId"
            Case "PaymentTerms"
                fieldName = "PaymentTerms"
            Case "DeliveryDocketNumber"
                fieldName = "DeliveryDocketNumber"
            Case "Trade"
                fieldName = "Trade"
            Case "AutoTransfer"
                fieldName = "AutoTransfer"
            Case "ExportPermitNumber"
                fieldName = "ExportPermitNumber"
            Case "CustomOrderNumber"
                fieldName = "CustomOrderNumber"
            Case "CurrencyId"
                fieldName = "CurrencyId"
            Case "ExchangeRate"
                fieldName = "ExchangeRate"
            Case "WebPortalUserId"
                fieldName = "WebPortalUserId"
            Case "DestinationPortId"
                fieldName = "PortId"
            Case "ShipmentTypeId"
                fieldName = "ShipmentTypeId"
            Case "ImportedFromFile"
                fieldName = "ImportedFromFile"
            Case "ImportFileName"
                fieldName = "ImportFileName"
            Case "LoadPortId"
                fieldName = "LoadPortId"
            Case "ShippingCompanyId"
                fieldName = "ShippingCompanyId"
            Case "VesselId"
                fieldName = "VesselId"
            Case "Voyage"
                fieldName = "Voyage"
            Case "GardeLinConnectionId"
                fieldName = "GardeLinConnectionId"
            Case "BookingRefNo"
                fieldName = "BookingRefNo"
            Case "InspectionDate"
                fieldName = "InspectionDate"
            Case "OrderInspected"
                fieldName = "OrderInspected"
            Case "ContainerTypeId"
                fieldName = "ContainerTypeId"
            Case "ContainerReleaseNo"
                fieldName = "ContainerReleaseNo"
            Case "CutOff"
                fieldName = "CutOff"
            Case "DocumentCutOff"
                fieldName = "DocumentCutOff"
            Case "TemperatureSetting"
                fieldName = "TemperatureSetting"
            Case "VentSetting"
                fieldName = "VentSetting"
            Case "HumiditySetting"
                fieldName = "HumiditySetting"
            Case "WaybillNumber"
                fieldName = "WaybillNumber"
            Case "PaymentMethodId"
                fieldName = "PaymentMethodId"
            Case "FeederShipmentBookingRefNo"
                fieldName = "FeederShipmentBookingRefNo"
            Case "FeederShipmentShippingCompany"
                fieldName = "FeederShipmentShippingCompany"
            ' The constant holds "FeederShipmentVesselName", so this case maps that property to
            ' itself.
            Case OrderVersion.DISPLAY_FIELDNAME
                fieldName = OrderVersion.DISPLAY_FIELDNAME
            Case "FeederShipmentVoyage"
                fieldName = "FeederShipmentVoyage"
            Case "TraderId"
                fieldName = "TraderId"
            Case "NotificationEnabled"
                fieldName = "NotificationEnabled"
            Case "NotificationText"
                fieldName = "NotificationText"
            Case "ContainerDepot"
                fieldName = "ContainerDepot"
            Case "OnlyShowOrderProducts"
                fieldName = "OnlyShowOrderProducts"
            Case "CutsComplete"
                fieldName = "CutsComplete"
            Case "WholesComplete"
                fieldName = "WholesComplete"
            Case "AppUserId"
                fieldName = "AppUserID"
            Case "OrderVersionDate"
                fieldName = "OrderVersionDate"
            Case "OrderVersionReason"
                fieldName = "OrderVersionReason"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

    ''' <summary>
    ''' Returns False for every instance, whatever its state.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows the same text as UniqueDescription, which is the feeder shipment vessel name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

#Region " Reflection "

    ''' <summary>
    ''' The result is just FeederShipmentVesselName, appended to an empty StringBuilder and returned
    ''' as a string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.FeederShipmentVesselName)

            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The same column as ValueMember and the ID property, and the target of the "ID" case in
    ''' GetPropertysFieldName.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OrderVersionID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OrderVersionID"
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

#Region " My Properties "

    'These are special properties because they have to interact with the DataRow.

    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Reads a DBNull key as 0, for example on a row that has not been saved yet. Writing Nothing
    ''' or DBNull stores DBNull, so reading it back gives 0 again.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(Me.mDataRow("OrderVersionID")) Then
                Return 0
            Else
                Return Me.mDataRow("OrderVersionID")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                Me.mDataRow("OrderVersionID") = DBNull.Value
            Else
                Me.mDataRow("OrderVersionID") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The second RadPropertyKey argument repeats the column that the getter and setter use, so
    ''' renaming the column means changing both.
    ''' </summary>
    <System.ComponentModel.DisplayName("Order")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "OrderID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLOrders")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property OrderId() As Integer
        Get
            ' Unlike ID there is no DBNull check here, so OrderID must hold a value before this
            ' getter is called.
            Return Me.mDataRow("OrderID")
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("OrderID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Caches the related Order between calls to the Order property. It is Nothing until first use
    ''' and is reset to Nothing after a failed load.
    ''' </summary>
    Private _order As Order
    ''' <summary>
    ''' On first use it builds an Order on the same system arguments and transaction and calls
    ''' AddNew to start it blank. On each call it compares the cached ID with OrderId. A key of -1
    ''' means a blank record via AddNew, and any other differing key calls OpenRecord. Example:
    ''' OrderId changes from 5 to 8, the cached ID 5 differs, so OpenRecord(8) runs. A matching key
    ''' skips the database.
    ''' </summary>
    Public ReadOnly Property Order() As Order
        Get
            If _order Is Nothing Then
                _order = New Order(Me.mSysArgs, Me.mDbTransaction)
                _order.AddNew()
            End If
            With _order
                If .ID <> Me.OrderId Then
                    If Me.OrderId = -1 Then
                        .AddNew()

                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.OrderId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache first means the next call starts again from a new
                            ' object rather than reusing one whose load failed. The With block
                            ' keeps its own reference, so .ClassNameAsWords on the next line still
                            ' works.
                            _order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property

    <System.ComponentModel.DisplayName("Customer")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "CustomerID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLCustomers")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property CustomerId() As Integer
        Get
            Return Me.mDataRow("CustomerID")
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("CustomerID") = Value
        End Set
    End Property

    Private _customer As Customer
    ''' <summary>
    ''' Follows the same load-on-demand rules as Order, keyed on CustomerId, with -1 giving a blank
    ''' record.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(Me.mSysArgs, Me.mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If .ID <> Me.CustomerId Then
                    If Me.CustomerId = -1 Then
                        .AddNew()

                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.CustomerId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    <System.ComponentModel.DisplayName("Order Type")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "OrderTypeID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order Type is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLOrderTypes")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property OrderTypeId() As Integer
        Get
            Return Me.mDataRow("OrderTypeID")
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("OrderTypeID") = Value
        End Set
    End Property

    Private _orderType As OrderType
    ''' <summary>
    ''' Follows the same load-on-demand rules as Order, keyed on OrderTypeId.
    ''' </summary>
    Public ReadOnly Property OrderType() As OrderType
        Get
            If _orderType Is Nothing Then
                _orderType = New OrderType(Me.mSysArgs, Me.mDbTransaction)
                _orderType.AddNew()
            End If
            With _orderType
                If .ID <> Me.OrderTypeId Then
                    If Me.OrderTypeId = -1 Then
                        .AddNew()

                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.OrderTypeId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _orderType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Order Number")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "OrderNumber")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order Number is required")> _
    Public Property OrderNumber() As String
        Get
            Return Me.mDataRow("OrderNumber")
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string, so this setter never stores DBNull.
            ' Surrounding spaces are dropped before storage, so " A12 " is stored as "A12".
            Me.mDataRow("OrderNumber") = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("PONumber")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "PONumber")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property PoNumber() As String
        Get
            Return Me.mDataRow("PONumber")
        End Get
        Set(ByVal Value As String)
            ' Trims in the same way as OrderNumber, so Nothing is stored as an empty string.
            Me.mDataRow("PONumber") = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Version No")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "VersionNo")> _
    Public Property VersionNo() As Integer
        Get
            Return Me.mDataRow("VersionNo")
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("VersionNo") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the Order, Customer and Order Type keys, this one carries no Required attribute.
    ''' </summary>
    <System.ComponentModel.DisplayName("Order Status")> _
    <Torvovia.Interfaces.RadPropertyKey(OrderVersion.TABLE_NAME, "OrderStatusID")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLOrderStatuss")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property OrderStatusId() As Integer
        Get
            Return Me.mDataRow("OrderStatusID")
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("OrderStatusID") = Value
        End Set
    End Property

    Private _orderStatus As OrderStatus
    ''' <summary>
    ''' Follows the same load-on-demand rules as Order, keyed on OrderStatusId.
    ''' </summary>
    Public ReadOnly Property OrderStatus() As OrderStatus
        Get
            If _orderStatus Is Nothing Then
                _orderStatus = New OrderStatus(Me.mSysArgs, Me.mDbTransaction)
                _orderStatus.AddNew()
            End If
            With _orderStatus
                If .ID <> Me.OrderStatusId Then
                    If Me.OrderStatusId = -1 Then
                        .AddNew()

                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.OrderStatusId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _orderStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderStatus
        End Get
    End Property


#Region " Declarations "


    ''' <summary>
    ''' Cache fields for related records, one for each foreign key. _destinationPort and _loadPort
    ''' are both typed Port because two columns refer to ports.
    ''' </summary>
    Private _facility As Facility

    Private _promotion As Promotion

    Private _market As Market

    Private _marketer As Marketer

    Private _currency As Currency

    Private _webPortalUser As WebPortalUser

    Private _destinationPort As Port

    Private _shipmentType As ShipmentType

    Private _loadPort As Port

    Private _shippingCompany As ShippingCompany

    Private _vessel As Vessel

    Private _containerType As ContainerType

    Private _paymentMethod As CustomerPaymentMethod

    Private _trader As Trader

    ''' <summary>
    ''' The type is the framework's AppUser rather than one from this assembly.
    ''' </summary>
    Private _appUser As Torvovia.Core.AppUser


#End Region

#End Region

    Public SkipDbUniquesness As Boolean

#Region " Sql "

    ''' <summary>
    ''' Returns the key plus the display column, aliased to a readable heading for list views.
    ''' </summary>
    Const LIST_SQL As String = "SELECT OrderVersionID, FeederShipmentVesselName As [Feeder Shipment Vessel Name] FROM [dbo].[OrderVersion]"
    ''' <summary>
    ''' The leading space lets this be appended straight after LIST_SQL or a WHERE clause. For
    ''' example, LIST_SQL followed by this gives "... FROM [dbo].[OrderVersion] ORDER BY
    ''' FeederShipmentVesselName".
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY FeederShipmentVesselName"

#End Region

End Class
