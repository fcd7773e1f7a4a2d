' Lists the field names of an order version and holds the state of a paged, filterable list of
' order versions. FieldNames.ToArray returns the names as strings in one fixed order.
' OrderVersionIndexData takes a query through SetData and keeps it with page, page-size and filter
' values. Its PaginatedList property joins the stored query with Page and PageSize each time it is
' read. The filter properties carry display-name attributes that supply labels for a user
' interface.
Imports Torvovia.Core
Imports Torvovia.Core.Helpers

Partial Public Class OrderVersion
    Inherits BaseBusinessClass
    Partial Public Class FieldNames
        ''' <summary>
        ''' Shadows hides any same-named member inherited from a base type, so
        ''' OrderVersion.FieldNames.PaymentTerms always resolves to this constant.
        ''' </summary>
        Public Shadows Const PaymentTerms As String = "PaymentTerms"

        ''' <summary>
        ''' Shadows hides any inherited ToArray, so a call through FieldNames uses this list.
        ''' </summary>
        Public Shadows Shared Function ToArray() As String()
            ' The array literal builds a new array on each call, so a caller may change its copy
            ' without affecting others. The first entry is a literal string, while every other
            ' entry is an identifier resolved in scope.
            Return {
                "OrderVersionID",
                OrderId,
                CustomerId,
                OrderTypeId,
                    OrderNumber,
                PoNumber,
                VersionNo,
                OrderStatusId,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp,
                OrderDate,
                RequiredDate,
                Comment,
                Amount,
                Priced,
                DespatchDocComment,
                FacilityId,
                PromotionId,
                GardeLinRequestId,
                MarketId,
                MarketerId,
                PaymentTerms,
                DeliveryDocketNumber,
                Trade,
                AutoTransfer,
                ExportPermitNumber,
                CustomOrderNumber,
                CurrencyId,
                ExchangeRate,
                WebPortalUserId,
                DestinationPortId,
                ShipmentTypeId,
                ImportedFromFile,
                ImportFileName,
                LoadPortId,
                ShippingCompanyId,
                VesselId,
                Voyage,
                GardeLinConnectionId,
                BookingRefNo,
                InspectionDate,
                OrderInspected,
                ContainerTypeId,
                ContainerReleaseNo,
                CutOff,
                DocumentCutOff,
                TemperatureSetting,
                VentSetting,
                HumiditySetting,
                WaybillNumber,
                PaymentMethodId,
                FeederShipmentBookingRefNo,
                FeederShipmentShippingCompany,
                FeederShipmentVesselName,
                FeederShipmentVoyage,
                TraderId,
                NotificationEnabled,
                NotificationText,
                ContainerDepot,
                OnlyShowOrderProducts,
                CutsComplete,
                WholesComplete,
                AppUserId,
                OrderVersionDate,
                OrderVersionReason
                }
        End Function
    End Class
End Class

Public Class OrderVersionIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs.
    ''' </summary>
    Private _queryableItems As IQueryable(Of OrderVersion)
    ''' <summary>
    ''' Must be called before PaginatedList is read, because that property passes the stored query
    ''' straight to the PaginatedList constructor.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of OrderVersion))
        _queryableItems = queryableItems
    End Sub
    ''' <summary>
    ''' A new PaginatedList is built on every read, not cached, so it always reflects the current
    ''' Page, PageSize and stored query.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderVersion)
        Get
            ' GetValueOrDefault turns an unset Page into 0. For example, Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of OrderVersion)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so an unset page can be told apart from page 0. PaginatedList still receives 0 in
    ''' that case.
    ''' </summary>
    Public Property Page As Integer?
    ''' <summary>
    ''' Not nullable, so it is 0 until something assigns it.
    ''' </summary>
    Public Property PageSize As Integer
    ''' <summary>
    ''' UIHint("CheckBox") asks the UI for a template named CheckBox, and DisplayName supplies the
    ''' label text. HideDeleted is False unless set.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    ''' <summary>
    ''' This and the filter IDs below are non-nullable integers, so an unset filter reads as 0. Each
    ''' DisplayName gives the label shown for that field.
    ''' </summary>
    <System.ComponentModel.DisplayName("Order")>
    Public Property OrderId As Integer
    <System.ComponentModel.DisplayName("Customer")>
    Public Property CustomerId As Integer
    <System.ComponentModel.DisplayName("Order Type")>
    Public Property OrderTypeId As Integer
    <System.ComponentModel.DisplayName("Order Status")>
    Public Property OrderStatusId As Integer
    <System.ComponentModel.DisplayName("Facility")>
    Public Property FacilityId As Integer
    <System.ComponentModel.DisplayName("Promotion")>
    Public Property PromotionId As Integer
    <System.ComponentModel.DisplayName("Market")>
    Public Property MarketId As Integer
    <System.ComponentModel.DisplayName("Marketer")>
    Public Property MarketerId As Integer
    <System.ComponentModel.DisplayName("Currency")>
    Public Property CurrencyId As Integer
    <System.ComponentModel.DisplayName("Web Portal User")>
    Public Property WebPortalUserId As Integer
    <System.ComponentModel.DisplayName("Destination Port")>
    Public Property DestinationPortId As Integer
    <System.ComponentModel.DisplayName("Shipment Type")>
    Public Property ShipmentTypeId As Integer
    <System.ComponentModel.DisplayName("Load Port")>
    Public Property LoadPortId As Integer
    <System.ComponentModel.DisplayName("Shipping Company")>
    Public Property ShippingCompanyId As Integer
    <System.ComponentModel.DisplayName("Vessel")>
    Public Property VesselId As Integer
    <System.ComponentModel.DisplayName("Container Type")>
    Public Property ContainerTypeId As Integer
    <System.ComponentModel.DisplayName("Payment Method")>
    Public Property PaymentMethodId As Integer
    <System.ComponentModel.DisplayName("Trader")>
    Public Property TraderId As Integer
    <System.ComponentModel.DisplayName("App User")>
    Public Property AppUserId As Integer
End Class
