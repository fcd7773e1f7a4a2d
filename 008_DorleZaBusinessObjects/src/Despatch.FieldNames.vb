' Part of the Despatch business class that names the columns of the dbo Despatch table in one
' place. The nested FieldNames class holds each column name as a string constant, a SELECT text
' that reads those columns, and a ToArray method that returns the same names as an array. The
' constants, the SELECT column list and the array are written in the same order, so the nth column
' a query returns lines up with the nth array entry. Adding, removing or moving a column therefore
' means changing all three places together, or the positions stop matching.
Imports Torvovia.Core
Imports DorleZa.Interfaces

Partial Public Class Despatch
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements IOperationalCostClass

    ''' <summary>
    ''' The constant values are the exact database column spellings, which do not always match the
    ''' member name's casing: GstApplicable holds "GSTApplicable", AsnSent holds "ASNSent" and
    ''' DespatchId holds "DespatchID", so any text built from these names must use the constant's
    ''' value, not the member name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias for the key column and so evaluates to "DespatchID"; VB allows a constant
        ''' to refer to another constant that is declared later in the same class.
        ''' </summary>
        Public Const Id As String = FieldNames.DespatchId
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const OrderId As String = "OrderID"
        Public Const DespatchStatusId As String = "DespatchStatusID"
        Public Const ConsignmentId As String = "ConsignmentID"
        Public Const ConsignmentNo As String = "ConsignmentNo"
        Public Const ConsignmentRequiresUpdate As String = "ConsignmentRequiresUpdate"
        Public Const Truck As String = "Truck"
        Public Const Driver As String = "Driver"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const EntityAddressId As String = "EntityAddressID"
        Public Const DeliveryNote As String = "DeliveryNote"
        Public Const SupplierId As String = "SupplierID"
        Public Const Exported As String = "Exported"
        Public Const LocalTransportCompanyId As String = "LocalTransportCompanyID"
        Public Const OutofTownTransportCompanyId As String = "OutofTownTransportCompanyID"
        Public Const ChargeableFreight As String = "ChargeableFreight"
        Public Const InvoiceEmailed As String = "InvoiceEmailed"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        Public Const TransportCost As String = "TransportCost"
        ''' <summary>
        ''' Id suffixes are mixed in the table, with "SourceFacilityId" here but "SupplierID" and
        ''' "EntityAddressID" above, so a new constant has to copy the column's casing exactly
        ''' rather than follow a pattern.
        ''' </summary>
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const SentToAccounts As String = "SentToAccounts"
        Public Const LoadingComplete As String = "LoadingComplete"
        Public Const AccountPaid As String = "AccountPaid"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const CustomerPackingNumber As String = "CustomerPackingNumber"
        Public Const InProgress As String = "InProgress"
        Public Const PrimaryDespatch As String = "PrimaryDespatch"
        Public Const LoadInspectionDate As String = "LoadInspectionDate"
        Public Const ContainerTypeId As String = "ContainerTypeId"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const SealNumber As String = "SealNumber"
        Public Const TempRecorder1 As String = "TempRecorder1"
        Public Const TempRecorder2 As String = "TempRecorder2"
        Public Const EstDepartureDate As String = "EstDepartureDate"
        Public Const GrossWeight As String = "GrossWeight"
        Public Const ContainerTareWeight As String = "ContainerTareWeight"
        Public Const VentSetting As String = "VentSetting"
        Public Const HumiditySetting As String = "HumiditySetting"
        Public Const TemperatureSetting As String = "TemperatureSetting"
        Public Const FreightForwarderId As String = "FreightForwarderId"
        Public Const MarketStoreExported As String = "MarketStoreExported"
        Public Const EdiVersionNumber As String = "EdiVersionNumber"
        Public Const TruckLoadId As String = "TruckLoadId"
        Public Const Docket2 As String = "Docket2"
        Public Const Docket3 As String = "Docket3"
        Public Const EdiSent As String = "EdiSent"
        Public Const BillofLadingComments As String = "BillofLadingComments"
        Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
        Public Const PickTicketComments As String = "PickTicketComments"
        Public Const TransportTemp As String = "TransportTemp"
        Public Const Revised As String = "Revised"
        ''' <summary>
        ''' These map to upper-case USDA columns; where names are compared case-sensitively, only
        ''' the constant value matches the column.
        ''' </summary>
        Public Const UsdaSealNumber As String = "USDASealNumber"
        Public Const UsdaCertNumber As String = "USDACertNumber"
        Public Const SolicitationItem As String = "SolicitationItem"
        Public Const SolicitationNumber As String = "SolicitationNumber"
        Public Const SolicitationDescription As String = "SolicitationDescription"
        Public Const MinTemp As String = "MinTemp"
        Public Const MaxTemp As String = "MaxTemp"
        Public Const LoadingTime As String = "LoadingTime"
        Public Const FreightChargeId As String = "FreightChargeId"
        Public Const AccountPartPaid As String = "AccountPartPaid"
        Public Const AmountPaid As String = "AmountPaid"
        Public Const FreightCustomerNumber As String = "FreightCustomerNumber"
        Public Const AsnSent As String = "ASNSent"
        Public Const PackagingExported As String = "PackagingExported"
        Public Const DestinationPortId As String = "DestinationPortId"
        Public Const BookingRefNo As String = "BookingRefNo"
        ''' <summary>
        ''' DestinationPlantingId is the last column in all three lists; a column added after it
        ''' must also go at the end of OpenRecordSelect and ToArray to keep the positions aligned.
        ''' </summary>
        Public Const DestinationPlantingId As String = "DestinationPlantingId"
        ''' <summary>
        ''' Every piece is a literal, so the whole concatenation is itself a compile-time constant.
        ''' Each fragment except the last ends in a comma and a space, so the pieces join into one
        ''' valid column list, and the space before FROM keeps the last column name apart from the
        ''' keyword. DespatchID is column 0 and DestinationPlantingId is the final column, matching
        ''' ToArray. There is no WHERE clause, so the text on its own reads every row, including
        ''' rows with a DeletedDate set.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT" & _
            "  DespatchID, DespatchRef, DespatchDate, OrderID, DespatchStatusID, ConsignmentID, ConsignmentNo, ConsignmentRequiresUpdate, Truck, Driver, DeletedDate, CreatedDateTime, ConcurTimeStamp, " & _
            "EntityAddressID, DeliveryNote, SupplierID, Exported, LocalTransportCompanyID, OutofTownTransportCompanyID, ChargeableFreight, InvoiceEmailed, PalletSpaces, EstimatedArrivalDate, ChepDocketNumber, " & _
            "TransportCost, SourceFacilityId, SentToAccounts, LoadingComplete, AccountPaid, GSTApplicable, CustomerPackingNumber, InProgress, PrimaryDespatch, LoadInspectionDate, ContainerTypeId, ContainerNumber, SealNumber, " & _
            "TempRecorder1, TempRecorder2, EstDepartureDate, GrossWeight, ContainerTareWeight, VentSetting, HumiditySetting, TemperatureSetting, FreightForwarderId, MarketStoreExported, EdiVersionNumber, TruckLoadId, Docket2, Docket3, " & _
            "EdiSent, BillofLadingComments, CarrierConfirmationComments, PickTicketComments, TransportTemp, Revised, USDASealNumber, USDACertNumber, SolicitationItem, SolicitationNumber, SolicitationDescription, " & _
            "MinTemp, MaxTemp, LoadingTime, FreightChargeId, AccountPartPaid, AmountPaid, FreightCustomerNumber, ASNSent, PackagingExported, DestinationPortId, BookingRefNo, DestinationPlantingId" & _
            " FROM [dbo].[Despatch]"

        ''' <summary>
        ''' A new array is built on each call, so a caller can sort or change it without affecting
        ''' later calls. The entries follow the declaration order and the SELECT order. Id and
        ''' OpenRecordSelect are left out because Id repeats DespatchID and OpenRecordSelect is
        ''' query text, not a column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.DespatchId, FieldNames.DespatchRef, FieldNames.DespatchDate, FieldNames.OrderId, FieldNames.DespatchStatusId, FieldNames.ConsignmentId, FieldNames.ConsignmentNo,
                                 FieldNames.ConsignmentRequiresUpdate, FieldNames.Truck, FieldNames.Driver, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.EntityAddressId,
                                 FieldNames.DeliveryNote, FieldNames.SupplierId, FieldNames.Exported, FieldNames.LocalTransportCompanyId, FieldNames.OutofTownTransportCompanyId, FieldNames.ChargeableFreight,
                                 FieldNames.InvoiceEmailed, FieldNames.PalletSpaces, FieldNames.EstimatedArrivalDate, FieldNames.ChepDocketNumber, FieldNames.TransportCost, FieldNames.SourceFacilityId,
                                 FieldNames.SentToAccounts, FieldNames.LoadingComplete, FieldNames.AccountPaid, FieldNames.GstApplicable, FieldNames.CustomerPackingNumber, FieldNames.InProgress, FieldNames.PrimaryDespatch,
                                 FieldNames.LoadInspectionDate, FieldNames.ContainerTypeId, FieldNames.ContainerNumber, FieldNames.SealNumber, FieldNames.TempRecorder1, FieldNames.TempRecorder2, FieldNames.EstDepartureDate,
                                 FieldNames.GrossWeight, FieldNames.ContainerTareWeight, FieldNames.VentSetting, FieldNames.HumiditySetting, FieldNames.TemperatureSetting, FieldNames.FreightForwarderId, FieldNames.MarketStoreExported,
                                 FieldNames.EdiVersionNumber, FieldNames.TruckLoadId, FieldNames.Docket2, FieldNames.Docket3, FieldNames.EdiSent, FieldNames.BillofLadingComments, FieldNames.CarrierConfirmationComments,
                                 FieldNames.PickTicketComments, FieldNames.TransportTemp, FieldNames.Revised, FieldNames.UsdaSealNumber, FieldNames.UsdaCertNumber, FieldNames.SolicitationItem, FieldNames.SolicitationNumber,
                                 FieldNames.SolicitationDescription, FieldNames.MinTemp, FieldNames.MaxTemp, FieldNames.LoadingTime, FieldNames.FreightChargeId, FieldNames.AccountPartPaid, FieldNames.AmountPaid,
                                 FieldNames.FreightCustomerNumber, FieldNames.AsnSent, FieldNames.PackagingExported, FieldNames.DestinationPortId, FieldNames.BookingRefNo, FieldNames.DestinationPlantingId
                                 }
        End Function

    End Class


End Class
