' Maps a row of the [dbo].[Despatch] table onto a business object whose typed properties read and
' write columns of the base class's mDataRow. Related records such as the order and the despatch
' status load lazily into cached objects. These share the despatch's mSysArgs and mDbTransaction
' and are reopened whenever the stored foreign key no longer matches the cached record's ID.
' GetPropertysFieldName turns property names used in filter expressions into column names, so
' filters written against this class resolve to database fields. Key, display and table names
' reach generic list and lookup code through overrides of BaseBusinessClass members.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.SqlClient
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract>
Partial Public Class Despatch
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements IOperationalCostClass

#Region "Components"

    Public Const ClassNameToText As String = "Despatch"
    ''' <summary>
    ''' TableName returns this constant, so base-class code that builds queries from TableName
    ''' targets this schema-qualified, bracketed name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Despatch]" ' default [dbo].[{ClassName}]

    ''' <summary>Despatch status ids (DespatchStatusId).</summary>
    Public Enum DespatchStatusList
        ''' <summary>
        ''' The numbers must equal the DespatchStatusID keys stored in the database, because
        ''' DespatchStatusId exposes the raw integer column and is compared as a plain Integer.
        ''' </summary>
        Closed = 4 ' value not given by any caller
        Collected = 5 ' value not given by any caller
    End Enum

    ''' <summary>
    ''' _order and _despatchStatus are filled by the Order and DespatchStatus properties. Each is
    ''' created on first access and reused while its ID equals the stored foreign key.
    ''' </summary>
    Private _order As Order
    Private _despatchStatus As DespatchStatus
    Private _entityAddress As EntityAddress
    Private _supplier As Supplier
    Private _localTransportCompany As TransportCompany
    Private _outofTownTransportCompany As TransportCompany
    Private _sourceFacility As Facility
    Private _containerType As ContainerType
    Private _freightForwarder As FreightForwarder
    Private _truckLoad As TruckLoad
    Private _freightCharge As FreightCharge
    Private _destinationPort As Port
    Private _destinationPlanting As Planting

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' DespatchRef is aliased to [Despatch Ref] so a list shows a readable header while DespatchID
    ''' stays the key column. LIST_SQL_ORDER_BY starts with a space so it can be appended straight
    ''' after the SELECT text or a WHERE clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchID, DespatchRef As [Despatch Ref] FROM [dbo].[Despatch]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchRef"

#End Region

    ''' <summary>
    ''' A new FilterArguments is created on every call, so two callers never share one filter
    ''' instance.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Resolves a member to its column with a Select Case on m.Name. Most names map to themselves,
    ''' but some differ in letter case: OrderId gives OrderID, GstApplicable gives GSTApplicable and
    ''' AsnSent gives ASNSent. ID maps to the DespatchID key column. Any name not listed, including
    ''' object properties such as Order or DespatchStatus, throws NotSupportedException. A new
    ''' column property therefore needs its own Case here before filters can use it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = "DespatchID"
            ' Matches when the member name equals the display column name, which DespatchRef also
            ' uses as the column it reads and writes.
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "DespatchDate"
                fieldName = "DespatchDate"
            Case "OrderId"
                fieldName = "OrderID"
            Case "DespatchStatusId"
                fieldName = "DespatchStatusID"
            Case "ConsignmentId"
                fieldName = "ConsignmentID"
            Case "ConsignmentNo"
                fieldName = "ConsignmentNo"
            Case "ConsignmentRequiresUpdate"
                fieldName = "ConsignmentRequiresUpdate"
            Case "Truck"
                fieldName = "Truck"
            Case "Driver"
                fieldName = "Driver"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case "EntityAddressId"
                fieldName = "EntityAddressID"
            Case "DeliveryNote"
                fieldName = "DeliveryNote"
            Case "SupplierId"
                fieldName = "SupplierID"
            Case "Exported"
                fieldName = "Exported"
            Case "LocalTransportCompanyId"
                fieldName = "LocalTransportCompanyID"
            Case "OutofTownTransportCompanyId"
                fieldName = "OutofTownTransportCompanyID"
            Case "ChargeableFreight"
                fieldName = "ChargeableFreight"
            Case "InvoiceEmailed"
                fieldName = "InvoiceEmailed"
            Case "PalletSpaces"
                fieldName = "PalletSpaces"
            Case "EstimatedArrivalDate"
                fieldName = "EstimatedArrivalDate"
            Case "ChepDocketNumber"
                fieldName = "ChepDocketNumber"
            Case "TransportCost"
                fieldName = "TransportCost"
            Case "SourceFacilityId"
                fieldName = "SourceFacilityId"
            Case "SentToAccounts"
                fieldName = "SentToAccounts"
            Case "LoadingComplete"
                fieldName = "LoadingComplete"
            Case "AccountPaid"
                fieldName = "AccountPaid"
            Case "GstApplicable"
                fieldName = "GSTApplicable"
            Case "CustomerPackingNumber"
                fieldName = "CustomerPackingNumber"
            Case "InProgress"
                fieldName = "InProgress"
            Case "PrimaryDespatch"
                fieldName = "PrimaryDespatch"
            Case "LoadInspectionDate"
                fieldName = "LoadInspectionDate"
            Case "ContainerTypeId"
                fieldName = "ContainerTypeId"
            Case "ContainerNumber"
                fieldName = "ContainerNumber"
            Case "SealNumber"
                fieldName = "SealNumber"
            Case "TempRecorder1"
                fieldName = "TempRecorder1"
            Case "TempRecorder2"
                fieldName = "TempRecorder2"
            Case "EstDepartureDate"
                fieldName = "EstDepartureDate"
            Case "GrossWeight"
                fieldName = "GrossWeight"
            Case "ContainerTareWeight"
                fieldName = "ContainerTareWeight"
            Case "VentSetting"
                fieldName = "VentSetting"
            Case "HumiditySetting"
                fieldName = "HumiditySetting"
            Case "TemperatureSetting"
                fieldName = "TemperatureSetting"
            Case "FreightForwarderId"
                fieldName = "FreightForwarderId"
            Case "MarketStoreExported"
                fieldName = "MarketStoreExported"
            Case "EdiVersionNumber"
                fieldName = "EdiVersionNumber"
            Case "TruckLoadId"
                fieldName = "TruckLoadId"
            Case "Docket2"
                fieldName = "Docket2"
            Case "Docket3"
                fieldName = "Docket3"
            Case "EdiSent"
                fieldName = "EdiSent"
            Case "BillofLadingComments"
                fieldName = "BillofLadingComments"
            Case "CarrierConfirmationComments"
                fieldName = "CarrierConfirmationComments"
            Case "PickTicketComments"
                fieldName = "PickTicketComments"
            Case "TransportTemp"
                fieldName = "TransportTemp"
            Case "Revised"
                fieldName = "Revised"
            Case "UsdaSealNumber"
                fieldName = "USDASealNumber"
            Case "UsdaCertNumber"
                fieldName = "USDACertNumber"
            Case "SolicitationItem"
                fieldName = "SolicitationItem"
            Case "SolicitationNumber"
                fieldName = "SolicitationNumber"
            Case "SolicitationDescription"
                fieldName = "SolicitationDescription"
            Case "MinTemp"
                fieldName = "MinTemp"
            Case "MaxTemp"
                fieldName = "MaxTemp"
            Case "LoadingTime"
                fieldName = "LoadingTime"
            Case "FreightChargeId"
                fieldName = "FreightChargeId"
            Case "AccountPartPaid"
                fieldName = "AccountPartPaid"
            Case "AmountPaid"
                fieldName = "AmountPaid"
            Case "FreightCustomerNumber"
                fieldName = "FreightCustomerNumber"
            Case "AsnSent"
                fieldName = "ASNSent"
            Case "PackagingExported"
                fieldName = "PackagingExported"
            Case "DestinationPortId"
                fieldName = "DestinationPortId"
            Case "BookingRefNo"
                fieldName = "BookingRefNo"
            Case "DestinationPlantingId"
                fieldName = "DestinationPlantingId"
            Case Else
                ' The message names the property, so a failing filter shows which member to add a
                ' Case for.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            'disable generic UI
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returning UniqueDescription makes bound controls and debugger views show the despatch
    ''' reference instead of the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The text comes from DespatchRef alone. The separator check adds ", " only once the
            ' builder already holds text, so the result never starts with a comma.
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(DespatchRef)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember return the display column, while PrimaryKeyFieldName and
    ''' ValueMember return DespatchID. Lookups therefore show the reference but bind to the integer
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DespatchID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DespatchID"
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

    <DisplayName("Ref")>
    <RadPropertyKey("[dbo].[Despatch]", "DespatchRef")>
    <StringLength(50)>
    <Required(ErrorMessage:="Ref is required")>
    Public Property DespatchRef() As String
        Get
            ' CStr throws InvalidCastException when the column holds DBNull, so reading this
            ' property assumes the row already has a value, which the Required attribute also
            ' demands.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            ' Leading and trailing spaces are removed before the value is stored. The
            ' StringLength(50) limit therefore applies to the trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Date")>
    <RadPropertyKey("[dbo].[Despatch]", "DespatchDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Date is required")>
    Public Property DespatchDate() As DateTime
        Get
            ' CDate throws on DBNull, so the column must be filled before this property is read.
            Return CDate(mDataRow("DespatchDate"))
        End Get
        Set(value As DateTime)
            mDataRow("DespatchDate") = value
        End Set
    End Property

    <DisplayName("Order")>
    <RadPropertyKey("[dbo].[Despatch]", "OrderID")>
    <Required(ErrorMessage:="Order is required")>
    <UIHint("DDLOrders")>
    <RadListFilter(True, 0)>
    Public Property OrderId() As Integer
        Get
            ' -1 is the value the Order property treats as "no order yet" and answers with a blank
            ' new record.
            Return CInt(mDataRow("OrderID"))
        End Get
        Set(value As Integer)
            mDataRow("OrderID") = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the order behind OrderId. The first access creates an Order on the same mSysArgs and
    ''' mDbTransaction, so reads take place inside the despatch's transaction, and calls AddNew.
    ''' Later accesses compare the cached ID with OrderId. When they differ, -1 resets the cache to
    ''' a blank record and any other value reopens it through OpenRecord. Example: OrderId changes
    ''' from 12 to 15, the next read sees 12 &lt;&gt; 15 and opens record 15, and further reads
    ''' reuse it without touching the database.
    ''' </summary>
    Public ReadOnly Property Order() As Order
        Get
            If _order Is Nothing Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If
            With _order
                If CInt(.ID) <> OrderId Then
                    If OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(OrderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The field is cleared before the throw so the next access starts from
                            ' a fresh object. The With block still holds the old reference, so
                            ' .ClassNameAsWords in the message works.
                            _order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property

    <DisplayName("Status")>
    <RadPropertyKey("[dbo].[Despatch]", "DespatchStatusID")>
    <Required(ErrorMessage:="Status is required")>
    <UIHint("DDLDespatchStatuss")>
    <RadListFilter(True, 0)>
    Public Property DespatchStatusId() As Integer
        Get
            ' Holds the raw status key. DespatchStatusList names two of these values for
            ' comparisons in code.
            Return CInt(mDataRow("DespatchStatusID"))
        End Get
        Set(value As Integer)
            mDataRow("DespatchStatusID") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same steps as Order, keyed by DespatchStatusId. A mismatch reopens the record,
    ''' -1 gives a blank record, and a failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property DespatchStatus() As DespatchStatus
        Get
            If _despatchStatus Is Nothing Then
                _despatchStatus = New DespatchStatus(mSysArgs, mDbTransaction)
                _despatchStatus.AddNew()
            End If
            With _despatchStatus
                If CInt(.ID) <> DespatchStatusId Then
                    If DespatchStatusId = -1 Then
                        .AddNew()
                    Else
                        ' OpenRecord reports failure through its IMethodResult rather than
                        ' throwing, so the Result status must be checked here.
                        Dim result As IMethodResult = .OpenRecord(DespatchStatusId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatchStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatchStatus
        End Get
    End Property

    <DisplayName("Consignment")>
    <RadPropertyKey("[dbo].[Despatch]", "ConsignmentID")>
    <Required(ErrorMessage:="Consignment is required")>
    Public Property ConsignmentId() As Integer
        Get
            ' No related object is cached for the consignment, so callers must load it themselves
            ' from this key.
            Return CInt(mDataRow("ConsignmentID"))
        End Get
        Set(value As Integer)
            mDataRow("ConsignmentID") = value
        End Set
    End Property

    <DisplayName("Consignment No")>
    <RadPropertyKey("[dbo].[Despatch]", "ConsignmentNo")>
    <StringLength(50)>
    <Required(ErrorMessage:="Consignment No is required")>
    Public Property ConsignmentNo() As String
        Get
            Return CStr(mDataRow("ConsignmentNo"))
        End Get
        Set(value As String)
            ' Trimmed like DespatchRef, so stored consignment numbers carry no surrounding spaces.
            mDataRow("ConsignmentNo") = Trim(value)
        End Set
    End Property
End Class
