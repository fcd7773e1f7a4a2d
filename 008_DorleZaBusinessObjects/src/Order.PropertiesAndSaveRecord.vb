' Exposes the columns of the [dbo].[Order] row as typed properties that read and write mDataRow,
' and adds lazy related records (container type, payment method, trader, supplier module) that
' follow their id columns. It also builds the next debit, credit and despatch reference numbers,
' opens or tests orders through FilterArguments, and saves the record. For Web and RestServer
' clients, saving hands the whole object to DalvaVanProvider. For other clients, SaveRecord
' validates, assigns a new order number from the registry, runs the insert or update command, then
' stores the returned id and timestamp, audits and optionally broadcasts.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants

Partial Public Class Order
    Inherits BaseBusinessClass

#Region " Class Variables "


#Region " Parent Properties "

#End Region

#End Region

#Region " Direct Column Properties "

    ''' <summary>
    ''' Loads the container type lazily and keeps it matched to ContainerTypeId. If the cached
    ''' record's ID differs, an id of -1 resets it to a blank new record, and any other id reopens
    ''' it. For example, if ContainerTypeId changes from 3 to 5, the cached ID 3 no longer matches,
    ''' so OpenRecord(5) runs once. Later reads return the same object with no further query.
    ''' </summary>
    Public ReadOnly Property ContainerType As ContainerType
        Get
            ' The first read creates a blank record through AddNew, so that .ID can be read in the
            ' comparison below.
            If _containerType Is Nothing Then
                _containerType = New ContainerType(mSysArgs, mDbTransaction)
                _containerType.AddNew()
            End If
            With _containerType
                If CInt(.ID) <> ContainerTypeId Then
                    If ContainerTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ContainerTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read starts with a
                            ' new object rather than one left half-opened.
                            _containerType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _containerType
        End Get
    End Property

    ''' <summary>
    ''' The setter trims the value before storing it. For example, " AB12 " is stored as "AB12", so
    ''' the 50-character limit is checked against the trimmed text.
    ''' </summary>
    <DisplayName("Container Release No")>
    <RadPropertyKey("[dbo].[Order]", "ContainerReleaseNo")>
    <StringLength(50)>
    <Required(ErrorMessage:="Container Release No is required")>
    Public Property ContainerReleaseNo As String
        Get
            Return mDataRow("ContainerReleaseNo")
        End Get
        Set(value As String)
            mDataRow("ContainerReleaseNo") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' The date is stored unchanged, time included; the display format shows only day, month and a
    ''' two-digit year.
    ''' </summary>
    <DisplayName("Cut Off")>
    <RadPropertyKey("[dbo].[Order]", "CutOff")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Cut Off is required")>
    Public Property CutOff As Date
        Get
            Return mDataRow("CutOff")
        End Get
        Set(value As Date)
            mDataRow("CutOff") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored and shown the same way as CutOff.
    ''' </summary>
    <DisplayName("Document Cut Off")>
    <RadPropertyKey("[dbo].[Order]", "DocumentCutOff")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Document Cut Off is required")>
    Public Property DocumentCutOff As Date
        Get
            Return mDataRow("DocumentCutOff")
        End Get
        Set(value As Date)
            mDataRow("DocumentCutOff") = value
        End Set
    End Property

    ''' <summary>
    ''' The value is written straight to the row with no trimming or rounding. The validation
    ''' attributes above are the only checks tied to this property.
    ''' </summary>
    <DisplayName("Temperature Setting")>
    <RadPropertyKey("[dbo].[Order]", "TemperatureSetting")>
    <StringLength(12)>
    <Required(ErrorMessage:="Temperature Setting is required")>
    Public Property TemperatureSetting As Decimal
        Get
            Return mDataRow("TemperatureSetting")
        End Get
        Set(value As Decimal)
            mDataRow("TemperatureSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' A plain integer column with no range check here.
    ''' </summary>
    <DisplayName("Vent Setting")>
    <RadPropertyKey("[dbo].[Order]", "VentSetting")>
    <Required(ErrorMessage:="Vent Setting is required")>
    Public Property VentSetting As Integer
        Get
            Return mDataRow("VentSetting")
        End Get
        Set(value As Integer)
            mDataRow("VentSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored straight into the row, like TemperatureSetting.
    ''' </summary>
    <DisplayName("Humidity Setting")>
    <RadPropertyKey("[dbo].[Order]", "HumiditySetting")>
    <StringLength(12)>
    <Required(ErrorMessage:="Humidity Setting is required")>
    Public Property HumiditySetting As Decimal
        Get
            Return mDataRow("HumiditySetting")
        End Get
        Set(value As Decimal)
            mDataRow("HumiditySetting") = value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on set, like the other text columns.
    ''' </summary>
    <DisplayName("Waybill Number")>
    <RadPropertyKey("[dbo].[Order]", "WaybillNumber")>
    <StringLength(50)>
    <Required(ErrorMessage:="Waybill Number is required")>
    Public Property WaybillNumber As String
        Get
            Return mDataRow("WaybillNumber")
        End Get
        Set(value As String)
            mDataRow("WaybillNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Holds the foreign key read by PaymentMethod below. UIHint names the drop-down editor used to
    ''' pick it.
    ''' </summary>
    <DisplayName("Payment Method")>
    <RadPropertyKey("[dbo].[Order]", "PaymentMethodId")>
    <DataAnnotations.Required(ErrorMessage:="Payment Method is required")>
    <UIHint("DDLCustomerPaymentMethods")>
    <RadListFilterAttribute(True, 0)>
    Public Property PaymentMethodId As Integer
        Get
            Return mDataRow("PaymentMethodId")
        End Get
        Set(value As Integer)
            mDataRow("PaymentMethodId") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-load pattern as ContainerType: it reloads only when PaymentMethodId
    ''' differs from the cached ID, resets on -1, and clears the cache and throws if the open fails.
    ''' </summary>
    Public ReadOnly Property PaymentMethod As CustomerPaymentMethod
        Get
            If _paymentMethod Is Nothing Then
                _paymentMethod = New CustomerPaymentMethod(mSysArgs, mDbTransaction)
                _paymentMethod.AddNew()
            End If
            With _paymentMethod
                If CInt(.ID) <> PaymentMethodId Then
                    If PaymentMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _paymentMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentMethod
        End Get
    End Property

    ''' <summary>
    ''' This and the three feeder shipment properties after it are optional, with no Required
    ''' attribute. Each trims its value before storing it.
    ''' </summary>
    <DisplayName("Feeder Shipment Booking Ref No")>
    <RadPropertyKey("[dbo].[Order]", "FeederShipmentBookingRefNo")>
    <StringLength(50)>
    Public Property FeederShipmentBookingRefNo As String
        Get
            Return mDataRow("FeederShipmentBookingRefNo")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentBookingRefNo") = Trim(value)
        End Set
    End Property

    <DisplayName("Feeder Shipment Shipping Company")>
    <RadPropertyKey("[dbo].[Order]", "FeederShipmentShippingCompany")>
    <StringLength(50)>
    Public Property FeederShipmentShippingCompany As String
        Get
            Return mDataRow("FeederShipmentShippingCompany")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentShippingCompany") = Trim(value)
        End Set
    End Property

    <DisplayName("Feeder Shipment Vessel Name")>
    <RadPropertyKey("[dbo].[Order]", "FeederShipmentVesselName")>
    <StringLength(50)>
    Public Property FeederShipmentVesselName As String
        Get
            Return mDataRow("FeederShipmentVesselName")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentVesselName") = Trim(value)
        End Set
    End Property

    <DisplayName("Feeder Shipment Voyage")>
    <RadPropertyKey("[dbo].[Order]", "FeederShipmentVoyage")>
    <StringLength(50)>
    Public Property FeederShipmentVoyage As String
        Get
            Return mDataRow("FeederShipmentVoyage")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentVoyage") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' Foreign key read by the Trader property below.
    ''' </summary>
    <DisplayName("Trader")>
    <RadPropertyKey("[dbo].[Order]", "TraderId")>
    <DataAnnotations.Required(ErrorMessage:="Trader is required")>
    <UIHint("DDLTraders")>
    <RadListFilterAttribute(True, 0)>
    Public Property TraderId As Integer
        Get
            Return mDataRow("TraderId")
        End Get
        Set(value As Integer)
            mDataRow("TraderId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy, id-matched loading as ContainerType, keyed on TraderId.
    ''' </summary>
    Public ReadOnly Property Trader As Trader
        Get
            If _trader Is Nothing Then
                _trader = New Trader(mSysArgs, mDbTransaction)
                _trader.AddNew()
            End If
            With _trader
                If CInt(.ID) <> TraderId Then
                    If TraderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TraderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _trader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _trader
        End Get
    End Property

    ''' <summary>
    ''' A Boolean flag shown as a checkbox; it pairs with the optional NotificationText below.
    ''' </summary>
    <DisplayName("Notification Enabled")>
    <RadPropertyKey("[dbo].[Order]", "NotificationEnabled")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property NotificationEnabled As Boolean
        Get
            Return mDataRow("NotificationEnabled")
        End Get
        Set(value As Boolean)
            mDataRow("NotificationEnabled") = value
        End Set
    End Property

    ''' <summary>
    ''' Optional text of up to 400 characters, trimmed on set.
    ''' </summary>
    <DisplayName("Notification Text")>
    <RadPropertyKey("[dbo].[Order]", "NotificationText")>
    <StringLength(400)>
    Public Property NotificationText As String
        Get
            Return mDataRow("NotificationText")
        End Get
        Set(value As String)
            mDataRow("NotificationText") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Optional and trimmed on set.
    ''' </summary>
    <DisplayName("Container Depot")>
    <RadPropertyKey("[dbo].[Order]", "ContainerDepot")>
    <StringLength(50)>
    Public Property ContainerDepot As String
        Get
            Return mDataRow("ContainerDepot")
        End Get
        Set(value As String)
            mDataRow("ContainerDepot") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The display name differs from the property name; RadPropertyKey ties the property to the
    ''' OnlyShowOrderProducts column.
    ''' </summary>
    <DisplayName("Only Show Products")>
    <RadPropertyKey("[dbo].[Order]", "OnlyShowOrderProducts")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property OnlyShowOrderProducts As Boolean
        Get
            Return mDataRow("OnlyShowOrderProducts")
        End Get
        Set(value As Boolean)
            mDataRow("OnlyShowOrderProducts") = value
        End Set
    End Property

    ''' <summary>
    ''' A checkbox flag stored directly in the row.
    ''' </summary>
    <DisplayName("Cuts Complete")>
    <RadPropertyKey("[dbo].[Order]", "CutsComplete")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property CutsComplete As Boolean
        Get
            Return mDataRow("CutsComplete")
        End Get
        Set(value As Boolean)
            mDataRow("CutsComplete") = value
        End Set
    End Property


    ''' <summary>
    ''' A checkbox flag stored directly in the row, like CutsComplete.
    ''' </summary>
    <DisplayName("Wholes Complete")>
    <RadPropertyKey("[dbo].[Order]", "WholesComplete")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property WholesComplete As Boolean
        Get
            Return mDataRow("WholesComplete")
        End Get
        Set(value As Boolean)
            mDataRow("WholesComplete") = value
        End Set
    End Property

    ''' <summary>
    ''' A required integer with no range check in this class.
    ''' </summary>
    <DisplayName("Edit Status")>
    <RadPropertyKey("[dbo].[Order]", "EditStatus")>
    <DataAnnotations.Required(ErrorMessage:="Edit Status is required")>
    Public Property EditStatus As Integer
        Get
            Return mDataRow("EditStatus")
        End Get
        Set(value As Integer)
            mDataRow("EditStatus") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key read by the SupplierModule property below.
    ''' </summary>
    <DisplayName("Supplier Module")>
    <RadPropertyKey("[dbo].[Order]", "SupplierModuleId")>
    <DataAnnotations.Required(ErrorMessage:="Supplier Module is required")>
    <UIHint("DDLSupplierModules")>
    <RadListFilterAttribute(True, 0)>
    Public Property SupplierModuleId As Integer
        Get
            Return mDataRow("SupplierModuleId")
        End Get
        Set(value As Integer)
            mDataRow("SupplierModuleId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy, id-matched loading as ContainerType, keyed on SupplierModuleId.
    ''' </summary>
    Public ReadOnly Property SupplierModule As SupplierModule
        Get
            If _supplierModule Is Nothing Then
                _supplierModule = New SupplierModule(mSysArgs, mDbTransaction)
                _supplierModule.AddNew()
            End If
            With _supplierModule
                If CInt(.ID) <> SupplierModuleId Then
                    If SupplierModuleId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SupplierModuleId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _supplierModule = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplierModule
        End Get
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' Each call runs a new query with a CreditNote built from mSysArgs only, filtered by this
    ''' order's ID and the server date. GetNextCreditRef and SaveRecord both use its count.
    ''' </summary>
    Public Function GetCreditNotes() As IEnumerable(Of CreditNote)
        Return New CreditNote(mSysArgs).ListAsCreditNotesByOrderId(CInt(ID), mSysArgs.GetServerDate())
    End Function

    ''' <summary>
    ''' Each call queries again, filtered by this order's ID and the server date, like
    ''' GetCreditNotes.
    ''' </summary>
    Public Function GetDebitNotes() As IEnumerable(Of DebitNote)
        Return New DebitNote(mSysArgs).ListAsDebitNotesByOrderId(CInt(ID), mSysArgs.GetServerDate())
    End Function

    ''' <summary>
    ''' Builds "OrderNumber/Dnn" and keeps raising the number until no debit note already uses that
    ''' reference. The starting base is highestDebitRef when that is above the current note count,
    ''' and the count otherwise. For example, with OrderNumber 1200, three notes and the default -1,
    ''' the first try is "1200/D04"; if that exists, "1200/D05" follows. Passing 7 would start at
    ''' "1200/D08".
    ''' </summary>
    Public Function GetNextDebitRef(Optional highestDebitRef As Integer = -1) As String
        Dim debit As New DebitNote(mSysArgs)
        Dim noteCount As Integer = GetDebitNotes().Count
        Dim nextRef As String
        Dim index As Integer = 1
        Dim args As DebitNote.FilterArguments
        Do
            ' D2 pads to at least two digits, so 4 becomes "04" while 100 stays "100".
            nextRef = String.Format("{0}/D{1}", OrderNumber, If(highestDebitRef > noteCount, (highestDebitRef + index).ToString("D2"), (noteCount + index).ToString("D2")))
            index += 1
            args = New DebitNote.FilterArguments
            ' A new FilterArguments is built on each pass, so the existence query tests only the
            ' current candidate.
            args.DebitRef("=") = nextRef
        Loop While debit.RecordExists(args)
        Return nextRef
    End Function

    ''' <summary>
    ''' Works like GetNextDebitRef but uses credit notes and the "C" prefix. For example, an order
    ''' 1200 with no credit notes first tries "1200/C01".
    ''' </summary>
    Public Function GetNextCreditRef(Optional highestCreditRef As Integer = -1) As String
        Dim credit As New CreditNote(mSysArgs)
        Dim noteCount As Integer = GetCreditNotes().Count
        Dim nextRef As String
        Dim index As Integer = 1
        Dim args As CreditNote.FilterArguments
        Do
            nextRef = String.Format("{0}/C{1}", OrderNumber, If(highestCreditRef > noteCount, (highestCreditRef + index).ToString("D2"), (noteCount + index).ToString("D2")))
            index += 1
            args = New CreditNote.FilterArguments
            args.CreditRef("=") = nextRef
        Loop While credit.RecordExists(args)
        Return nextRef
    End Function

    ''' <summary>
    ''' The count comes from the Despatches collection, and the despatch object shares this order's
    ''' transaction. References carry no letter: two existing despatches give "1200/03" first.
    ''' </summary>
    Public Function GetNextDespatchRef(Optional highestDespRef As Integer = -1) As String
        Dim despatchObject As New Despatch(mSysArgs, mDbTransaction)
        Dim despatchCount As Integer = Despatches.Count
        Dim nextRef As String
        Dim index As Integer = 1
        Do
            nextRef = String.Format("{0}/{1}", OrderNumber, If(highestDespRef > despatchCount, (highestDespRef + index).ToString("D2"), (despatchCount + index).ToString("D2")))
            index += 1
        Loop While despatchObject.RecordExistsForDespatchRef(nextRef)
        Return nextRef
    End Function

    ''' <summary>
    ''' Returns lines whose IsOrderedProduct flag equals the argument, so True gives ordered-product
    ''' lines and False the rest.
    ''' </summary>
    Public Function GetOrderLines(orderProduct As Boolean) As IEnumerable(Of OrderLine)
        Return OrderLines.Where(Function(line) line.IsOrderedProduct = orderProduct)
    End Function

    ''' <summary>
    ''' Returns the produce id of each ordered-product line, duplicates included. Each line's
    ''' Product is read to get it.
    ''' </summary>
    Public Function ValidProduceIds() As IEnumerable(Of Integer)
        Dim lines As IEnumerable(Of OrderLine) = GetOrderLines(True)
        Return lines.Select(Function(line) line.Product.ProduceId)
    End Function

    ''' <summary>
    ''' An empty list means no restriction. For example, ordered lines with produce 4 and 9 accept 4
    ''' but reject 5, while an order with no ordered lines accepts any id.
    ''' </summary>
    Public Function ProduceValid(produceId As Integer) As Boolean
        Dim ids As IEnumerable(Of Integer) = ValidProduceIds()
        Return ids.Count = 0 OrElse ids.Contains(produceId)
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' Starts a new order on a fresh row. It sets the creation time, the EmptyDateValue deleted
    ''' marker, Current status, today's order and required dates, and an exchange rate of 1. The
    ''' order number is not set here; SaveRecord assigns it when it is blank or NEW_ORDER.
    ''' </summary>
    Public Overloads Overrides Sub AddNew()
        mbIsNew = True
        OldId = New Integer
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
        OrderStatusId = OrderStatus.OrderStatusIndex.Current
        OrderDate = Date.Now
        RequiredDate = Now
        ExchangeRate = 1
    End Sub

    ''' <summary>
    ''' Keeps every other row value but zeroes the ids and marks the object as new, so the next
    ''' SaveRecord takes the insert path and gets a new ID. The existing OrderNumber is kept, so no
    ''' new number is drawn unless it is blank or NEW_ORDER.
    ''' </summary>
    Public Overloads Overrides Sub Clone()
        mbIsNew = True
        OldId = New Integer
        mDataRow("OrderID") = New Integer
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False with no query; any other value is converted with CInt and
    ''' matched on ID.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim selArguments As New FilterArguments
        With selArguments
            .ClearFilterParameters()
            .ID("=") = CInt(value)
        End With
        Return RecordExists(selArguments)
    End Function

    ''' <summary>
    ''' Takes a blank row from a fresh Order's table as the template and passes it, with this
    ''' class's field names, to the base overload that fills dataRow.
    ''' </summary>
    Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dr As DataRow = New Order(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Calls the base lookup with an Integer id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens the order whose OrderNumber exactly equals the argument.
    ''' </summary>
    Public Function OpenRecordByOrderNumber(ByVal orderNumber As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OrderNumber("=") = orderNumber
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Matches PO number and customer exactly, and accepts only rows whose DeletedDate is on or
    ''' after the given date.
    ''' </summary>
    Public Function OpenRecordByPurchaseOrderNumber(ByVal purchaseOrderNumber As String, customerId As Integer, deletedDate As Date) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .PoNumber("=") = purchaseOrderNumber
            .CustomerId("=") = customerId
            .DeletedDate(">=") = deletedDate
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' An id of 0 returns a Failed result without querying; any other id is converted with CInt and
    ''' matched on ID. The lazy properties above handle -1 themselves before calling OpenRecord on
    ''' their related objects.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim selArguments As New FilterArguments
        With selArguments
            .ClearFilterParameters()
            .ID("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(selArguments)
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the order whose ImportFileName exactly matches the argument.
    ''' </summary>
    Public Function OpenRecordByImportFileName(ByVal importFileName As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .ImportFileName("=") = importFileName
        End With
        Return OpenRecordByFilterArguments(args)
    End Function
    ''' <summary>
    ''' Checks for an order whose ImportFileName matches, without loading it.
    ''' </summary>
    Public Function RecordExistsForImportFileName(ByVal importFileName As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .ImportFileName("=") = importFileName
        End With
        Return RecordExists(args)
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web and RestServer clients save through DalvaVanProvider, and that branch returns before any
    ''' local validation, order numbering or auditing. Other clients validate, skip unchanged
    ''' records, and block a transfer order that has credit notes. They then number new orders,
    ''' execute the command, store the returned id and timestamp, audit, and optionally broadcast.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim SaveAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared at the end, while the audit
        ' and broadcast still need to know add from update.
        If mbIsNew Then SaveAction = IObjectEvents.zalbeRexAction.ActionAdd Else SaveAction = IObjectEvents.zalbeRexAction.ActionUpdate

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RestServer
                Dim methodResult As New MethodResult
                ' The provider writes any failure text into the result's ErrorMessage; success and
                ' failure set the status below.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(SaveAction, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methodResult
        End Select
        ' Reset here so that only a failed update of this save leaves ReOpenRequired set.
        ReOpenRequired = False

        ' In-memory and database validation add to one list. Any entry stops the save before
        ' anything is written.
        Dim ValidationResults As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(ValidationResults)
        If ValidationResults.Count > 0 Then Return New MethodResult(ValidationResults)

        ' With no changes, the save succeeds without querying credit notes, drawing an order
        ' number or touching the database.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ' Only the count is needed: an order with any credit notes cannot be saved as a transfer.
        Dim creditNotes = GetCreditNotes()

        ' A transfer order may not have credit notes. The check runs only when there are
        ' changes to save.
        If creditNotes.Count > 0 AndAlso OrderTypeId = OrderType.OrderTypeIndex.Transfer Then
            ValidationResults.Add(New ValidateRecordResult("OrderTypeID", "Order has credit notes associated with it, cannot save as a transfer."))
            Return New MethodResult(ValidationResults)
        End If



        'New Order 
        Dim nextOrderNo As Integer = 0
        ' The registry number is read here but advanced only after a successful insert. For
        ' example, if the registry holds 1500, the order becomes "1500" with VersionNo 1 and the
        ' registry moves to 1501. If no row is affected, the registry stays at 1500.
        If OrderNumber = "" Or OrderNumber = Order.NEW_ORDER Then
            nextOrderNo = Registry.AppReg(mSysArgs, mDbTransaction).NextOrderNumber
            OrderNumber = nextOrderNo.ToString
            VersionNo = 1
        End If


        ' A zero GardeLinRequestId is written as -1 before the command is built, so the saved row
        ' does not hold 0 there.
        If GardeLinRequestId = 0 Then
            GardeLinRequestId = -1

        End If

        Try
            ' Builds an insert or an update command depending on mbIsNew.
            Dim cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows returns RecordHasBeenAlteredByAnotherUser and sets
            ' ReOpenRequired. The row's changes are not accepted, so they remain pending.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenAlteredByAnotherUser)
            Else
                If mbIsNew Then
                    If nextOrderNo <> 0 Then Registry.AppReg(mSysArgs, mDbTransaction).NextOrderNumber = nextOrderNo + 1
                    ' The new key is read from the command's ReturnId output parameter.
                    mDataRow("OrderID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                End If
                ' Copies the ConcurTimeStamp returned by the command into the row, so the row
                ' matches the value now stored.
                If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, while the row still holds its pending changes.
            SaveRecordAudit(SaveAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(SaveAction, Me.ID)
            End If
            ' Clearing mbIsNew and setting OldId last makes the next save of this object an
            ' update.
            OldId = Me.ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            result = New MethodResult("Error Saving Order", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Web and RestServer clients pass the lists to the provider. Other clients add a new order for
    ''' each checked id not found, saving without broadcasting, and delete each unchecked id that
    ''' exists. The first failure is returned, and earlier adds and deletes in the loop are not
    ''' undone.
    ''' </summary>
    Public Overloads Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RestServer
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methodResult
        End Select


        Dim intParentId As Integer = parentId

        Dim args As New FilterArguments

        With args
            ' Each checked id is looked up by ID; a missing one leads to AddNew followed by
            ' SaveRecord(False) on this object.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim intChildId As Integer = checkedValues(i)
                .ClearFilterParameters()
                .Id("=") = intChildId
                If Not RecordExists(args) Then
                    'Not found add the record then.
                    AddNew()
                    Dim methodResult As IMethodResult = SaveRecord(False)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                End If
            Next

            ' Each unchecked id that exists is deleted through DeleteRecordsByFilterArguments,
            ' with EnforceDelete set before each call.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim intChildId As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                .Id("=") = intChildId
                If RecordExists(args) Then
                    EnforceDelete = True
                    Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                End If
            Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Returns the base class result unchanged; SaveRecord uses it to skip saves with nothing to
    ''' write.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

End Class
