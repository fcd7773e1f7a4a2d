' Holds the list of order field names and two enums whose members carry explicit integer values.
' FieldNames.ToArray returns the names as a string array in a fixed order, and each enum gives
' every choice a fixed number.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports DorleZa.RegistryWrappers
Imports Z.BulkOperations
Imports Torvovia.Interfaces
Imports DorleZa.FreshPlatformApiCommunication


Partial Public Class Order
    Inherits BaseBusinessClass


    Public Partial Class FieldNames


        ''' <summary>
        ''' Builds a new array on every call, so a caller can change the returned array without
        ''' affecting later calls, and the names always come out in the order written here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The first entry is a literal string, while the rest are names resolved in scope, so
            ' their text comes from wherever those names are declared.
            Return {
                "OrderID",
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
                PortId,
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
                EditStatus,
                SupplierModuleId
            }
        End Function
    End Class

    ''' <summary>
    ''' None is 0, so a variable of this type that is never assigned reads as None.
    ''' </summary>
    Public Enum RequiredByDateFilter
        None = 0
        LastWeek = 1
        LastMonth = 2
        ThisMonth = 3
        NextMonth = 4
        ThisYear = 5
    End Enum

    ''' <summary>
    ''' All is 0, so an unassigned value of this type means All.
    ''' </summary>
    Public Enum OrderSummaryReportShowPriced
        All = 0
        Priced = 1
        NotPriced = 2
    End Enum

End Class
