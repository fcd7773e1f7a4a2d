' Declares the WCF service contract that client applications call for pallet despatch and
' location, truck loading, tipping bins into packruns, rework runs, receipts, and label and card
' printing. Every function carries OperationContract, so each one becomes a remote operation whose
' parameter and return types must serialize over the wire. Results come back as DataTable or
' DataSet values, as model objects, or as byte arrays. Outcome text travels back through ByRef
' String parameters such as errMsg, through a returned String, or alongside a Boolean. The
' contract itself fixes no call order; any sequencing lives in the implementing class.
Option Explicit On
Option Strict On

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports DorleZa.BusinessObjects
Imports System.ServiceModel
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Utilities
Imports DorleZaDataService.ServiceContracts
Imports Torvovia.Core
Imports System.Data

''' <summary>
''' ServiceContract sets no Name here, so WCF uses the interface name as the contract name, and
''' renaming the interface changes the contract that clients bind to. Operation names must also be
''' unique within a contract, so an overload of an existing function would need its own Name in its
''' OperationContract. Members of the inherited interface are also members of this one.
''' </summary>
<ServiceContract()> _
Public Interface IPrintingService
    Inherits DorleZaDataService.ServiceContracts.IFreshMobileContract
    ''' <summary>
    ''' This property has no OperationContract, so it is not part of the service description. Only
    ''' code holding a direct reference to the implementing object can reach it; a remote client
    ''' cannot.
    ''' </summary>
    ReadOnly Property MainSysArgs() As SystemArguments
    ''' <summary>
    ''' The ByRef errMsg travels in both the request and the reply, so text the service writes into
    ''' it reaches the caller together with the Boolean result. Pallets are identified by number in
    ''' a List(Of String), along with the location they are leaving: room area id, row, column and
    ''' whether that location is racking.
    ''' </summary>
    <OperationContract()> _
    Function DespatchLocatedPallets(ByVal despatchId As Integer, ByVal oldroomAreaid As Integer,
                                    ByVal oldrow As String, ByVal oldcolumn As String, ByVal isRacking As Boolean,
                                    ByVal palletNumbers As List(Of String), ByRef errMsg As String,
                                    ByVal strictMode As Boolean, ByVal deviceName As String) As Boolean

    ''' <summary>
    ''' Three ByRef values come back in the same reply as the returned table: the two enable flags
    ''' and allocatedPalletsDt. Any DataTable sent over this contract needs a TableName, because
    ''' serializing an unnamed DataTable fails.
    ''' </summary>
    <OperationContract()> _
    Function FetchDespatchOrderlineAndAllocatedData(ByVal despatchid As Integer, ByRef enableAllocation As Boolean,
                                                    ByRef enableExternalProductMatching As Boolean,
                                                    ByRef allocatedPalletsDt As DataTable,
                                                    ByVal facilityId As Integer) As DataTable

    <OperationContract()> _
    Function FetchDespatchesForFacility(ByVal facilityId As Integer) As DataTable

    ''' <summary>
    ''' The new location comes first (room area id, row, column, height), and the old location comes
    ''' after errmsg. Both racking flags come last, old before new. The old and new fields share
    ''' types, so passing them in swapped order still compiles. Row and column are Strings here,
    ''' whereas LocateScannedPallet takes them as Integers.
    ''' </summary>
    <OperationContract()> _
    Function MovePalletsToNewLocation(ByVal roomAreaid As Integer, ByVal row As String, ByVal column As String,
                                      ByVal height As Integer, ByVal palletsToMove As List(Of String),
                                      ByRef errmsg As String, ByVal oldroomAreaid As Integer,
                                      ByVal oldrow As String, ByVal oldcolumn As String,
                                      ByVal oldLocationIsRacking As Boolean, ByVal newLocationIsRacking As Boolean) As Boolean

    ''' <summary>
    ''' startingHeight is ByRef. The value the caller passes is sent to the service, and whatever
    ''' value it holds afterwards returns in the reply along with errMsg.
    ''' </summary>
    <OperationContract()> _
    Function ValidatePalletLocationHeights(ByVal RoomAreaCode As Integer, ByVal Row As String,
                                           ByVal column As String, ByRef startingHeight As Integer,
                                           ByVal palletCount As Integer, ByRef errMsg As String) As Boolean

    <OperationContract()> _
    Function FetchScannedPalletForLocationRoom(ByVal palletnumber As String) As DataTable

    <OperationContract()> _
    Function FetchPalletDataForLocationRoom(ByVal roomCode As String, ByVal facilityid As Integer) As DataTable

    <OperationContract()> _
    Function GetLocationMapRooms(ByVal facilityId As Integer) As DataTable

    <OperationContract()> _
    Function FetchLocationRoomMapsForFacility(ByVal facilityId As Integer) As DataTable

    <OperationContract()> _
    Function PrintTruckLoadDispatchReport(ByVal truckLoadId As Integer, ByVal printerId As Integer, ByRef errMsg As String) As Boolean

    <OperationContract()> _
    Function LoadInwardsReceiptOriginalData(ByVal receiptId As Integer) As DataTable

    ''' <summary>
    ''' The outcome comes back only as the returned String; there is no separate error parameter to
    ''' read.
    ''' </summary>
    <OperationContract()> _
    Function UnTipPack(ByVal packId As Integer) As String

    <OperationContract()> _
    Function GetTaxInvoiceFormats() As DataTable

    <OperationContract()> _
    Function SetOrderDetails(ByRef errMsg As String, ByVal orderId As Integer, ByVal paid As Boolean,
                             ByVal comment As String) As Boolean

    ''' <summary>
    ''' Product data travels as byte arrays in both directions. The Optional defaults on the two
    ''' ByRef parameters apply only at a Visual Basic call site and are not part of the service
    ''' metadata. Clients generated from that metadata therefore see them as ordinary parameters.
    ''' unavailablestock is a String array that the reply carries back.
    ''' </summary>
    <OperationContract()> _
    Function DespatchProducts(ByVal orderId As Integer, ByVal productData As Byte(), Optional ByRef errMsg As String = "", Optional ByRef unavailablestock As String() = Nothing) As Byte()

    ''' <summary>
    ''' errMsg is ByVal here, unlike most errMsg parameters in this contract, so nothing the
    ''' implementation assigns to it is sent back. The caller receives the outcome only from the
    ''' returned String.
    ''' </summary>
    <OperationContract()> _
    Function CreateReocurringPackrun(ByVal errMsg As String, ByVal facilityId As Integer) As String

    <OperationContract()> _
    Function PartAllocatePallet(ByVal despatchId As Integer, ByVal palletNumber As String) As String

    ''' <summary>
    ''' PartAllocatePack also takes a destination pallet number, while PartAllocatePallet takes only
    ''' the pallet number; both are scoped by despatchId.
    ''' </summary>
    <OperationContract()> _
    Function PartAllocatePack(ByVal despatchId As Integer, ByVal packNumber As String,
                              ByVal destinationPalletNumber As String) As String

    <OperationContract()> _
    Function RemovePartAllocatePack(ByVal despatchId As Integer, ByVal packNumber As String, ByVal allocateMode As Boolean) As String

    ''' <summary>
    ''' Returns a DataSet, so several related tables arrive in one reply rather than one table per
    ''' call.
    ''' </summary>
    <OperationContract()> _
    Function GetDispatchPartAllocationData(ByVal despatchId As Integer) As DataSet

    <OperationContract()> _
    Function PrintInnerLabels(ByVal printingStationAreaId As Integer, ByVal packJobId As Integer, ByVal deviceUserId As Integer, ByVal printSingle As Boolean, ByRef errmsg As String) As Boolean

    ''' <summary>
    ''' These Enable queries take no input, so their answer depends only on server-side state.
    ''' Clients read them separately from the BulkWasteProduct and BulkDowngradeProduct calls.
    ''' </summary>
    <OperationContract()> _
    Function EnableBulkWasteProduct() As Boolean

    <OperationContract()> _
    Function EnableBulkDowngradeProduct() As Boolean

    ''' <summary>
    ''' The bulk operations take only a pallet number and return a String as their sole result.
    ''' </summary>
    <OperationContract()> _
    Function BulkWasteProduct(ByVal palletNumber As String) As String

    <OperationContract()> _
    Function BulkDowngradeProduct(ByVal palletNumber As String) As String

    <OperationContract()> _
    Function LoadTransportCompanies() As DataTable

    ''' <summary>
    ''' This attribute has no trailing " _" and relies on Visual Basic's implicit line continuation
    ''' after an attribute. It applies to the next function exactly as the continued form above
    ''' does.
    ''' </summary>
    <OperationContract()>
    Function LoadIntendedRunTypes() As DataTable

    <OperationContract()>
    Function GetPalletTemperatureDtNoTempValidation(ByVal palletNumber As String) As DataTable

    ''' <summary>
    ''' [Boolean] is the bracketed form of the type name and means the same as Boolean.
    ''' </summary>
    <OperationContract()>
    Function UpdatePalletType(ByVal PalletNumber As String, ByVal PalletTypeCode As String, ByRef errMsg As String) As [Boolean]

    <OperationContract()>
    Function GetProductToPalletTypeByPalletNumber(ByVal palletNumber As String) As DataTable

    <OperationContract()> _
    Function GetPalletTypesDatatable() As DataTable

    ''' <summary>
    ''' Only this variant takes includeNa; GetPalletTypesDatatable has no parameter for that choice.
    ''' </summary>
    <OperationContract()>
    Function GetPalletTypesDatatableIncludingNa(includeNa As Boolean) As DataTable

    <OperationContract()> _
    Function EnablePalletTypeChange() As Boolean

    ''' <summary>
    ''' The Byte() parameter named stream is a buffered array, not a streamed body. The whole
    ''' payload sits in the request and in the reply, so large arrays are bound by the binding's
    ''' message size limits.
    ''' </summary>
    <OperationContract()>
    Function GetPrintingStationInfo(printingStationId As Integer, stream As Byte()) As Byte()

    <OperationContract()>
    Function GetPrintingStationName(printingStationId As Integer) As String

    ''' <summary>
    ''' TruckLoadModel and WebServiceResult cross the service boundary, so changing their serialized
    ''' members changes the message shape that every client depends on.
    ''' </summary>
    <OperationContract()>
    Function UpdateTruckLoad(ByVal truckLoadModel As TruckLoadModel) As WebServiceResult

    <OperationContract()> _
    Function SetTruckLoadActualDepartureDate(ByVal departureDate As Date) As Boolean

    ''' <summary>
    ''' loadDate is a nullable Date whose default of Nothing means the caller supplied no date
    ''' value. validateTruckSpaces is ByRef and comes back in the reply next to the table.
    ''' </summary>
    <OperationContract()>
    Function GetTruckLoadDespatchingList(ByVal facilityId As Integer, ByRef validateTruckSpaces As Boolean, Optional loadDate As Date? = Nothing) As DataTable

    <OperationContract()>
    Function LoadPalletOntoTruck(ByVal facilityId As Integer, ByVal truckLoadId As Integer, ByVal palletNumber As String) As String

    <OperationContract()>
    Function UnloadPalletFromTruck(ByVal facilityId As Integer, ByVal truckLoadId As Integer, ByVal palletNumber As String) As String

    ''' <summary>
    ''' RequestPrintJob, RequestPrintJobWithPalletType and RequestBinPrintJob share the station
    ''' area, pack job, device user and errmsg parameters. The second adds palletTypeId, and the bin
    ''' variant has no quantityToPrint.
    ''' </summary>
    <OperationContract()>
    Function RequestPrintJob(ByVal printingStationAreaId As Integer, ByVal packJobId As Integer, ByVal deviceUserId As Integer, ByRef errmsg As String, ByVal quantityToPrint As Integer, ByVal packWeight As Decimal) As Boolean

    <OperationContract()>
    Function RequestPrintJobWithPalletType(ByVal printingStationAreaId As Integer, ByVal packJobId As Integer, ByVal deviceUserId As Integer, ByRef errmsg As String, ByVal quantityToPrint As Integer, ByVal packWeight As Decimal, ByVal palletTypeId As Integer) As Boolean

    <OperationContract()>
    Function RequestBinPrintJob(ByVal printingStationAreaId As Integer, ByVal packJobId As Integer, ByVal deviceUserId As Integer, ByRef errmsg As String, ByVal packWeight As Decimal) As Boolean

    <OperationContract()>
    Function GetGraders() As DataTable

    <OperationContract()>
    Function GetGradersIncludingNa() As DataTable

    <OperationContract()>
    Function GetFacilities(includeSystemDefault As Boolean) As DataTable

    ''' <summary>
    ''' The kind of business object is chosen by the className string, so an unmatched name surfaces
    ''' only when the implementation runs, not when the client compiles.
    ''' </summary>
    <OperationContract()>
    Function GetGenericBusinessObjectForComboControl(className As String) As DataTable

    ''' <summary>
    ''' The PIN travels as ordinary String content in the request, so any protection for it comes
    ''' from the binding's transport or message security.
    ''' </summary>
    <OperationContract()>
    Function ValidateSettingsPin(pin As String) As Boolean

    <OperationContract()>
    Function SettingsRequirePin() As Boolean

    <OperationContract()>
    Function GetPrintingStations(graderId As Integer) As DataTable

    <OperationContract()>
    Function GetPrintingStationsIncludingNa(graderId As Integer) As DataTable

    ''' <summary>
    ''' Both packrun bin lookups exchange byte arrays instead of DataTables, sending a Byte() in and
    ''' getting a Byte() back. Their signatures are identical; only the operation name tells them
    ''' apart.
    ''' </summary>
    <OperationContract()>
    Function GetTippedBinsForPackrun(packrunId As Integer, bytes As Byte()) As Byte()

    <OperationContract()>
    Function GetTippedBinsForPackrunWithPackNumbers(packrunId As Integer, bytes As Byte()) As Byte()

    ''' <summary>
    ''' isPrepackRetip is ByRef, so the reply carries it back beside the returned bins table.
    ''' </summary>
    <OperationContract()>
    Function GetBinsForTipping(batchId As Integer, facilityId As Integer, inwards As Boolean, packrunId As Integer, ByRef isPrepackRetip As Boolean) As DataTable

    <OperationContract()>
    Function GetPackRunsForGrader(facilityId As Integer, graderId As Integer) As DataTable

    <OperationContract()>
    Function GetPackRuns(facilityId As Integer) As DataTable

    <OperationContract()>
    Function GetCustomerGroups() As DataTable

    ''' <summary>
    ''' TipPacks takes an array of pack numbers and passes preValidatedForBinWeight ByVal. TipBin
    ''' and TipBinByExternalPalletNumber take that flag ByRef, so its value returns to their
    ''' callers.
    ''' </summary>
    <OperationContract()>
    Function TipPacks(packNumbers As String(), packrunId As Integer, binWeight As Decimal,
                                preValidatedForBinWeight As Boolean, deviceName As String, facilityId As Integer, ByVal allowsMixedMaterial As Boolean) As String

    ''' <summary>
    ''' TipBin and TipBinByExternalPalletNumber have the same parameter list and differ only in
    ''' which pallet number the first String holds.
    ''' </summary>
    <OperationContract()>
    Function TipBin(palletNumber As String, packrunId As Integer, binWeight As Decimal, ByRef preValidatedForBinWeight As Boolean, deviceName As String) As String

    <OperationContract()>
    Function TipBinByExternalPalletNumber(externalPalletNumber As String, packrunId As Integer, binWeight As Decimal, ByRef preValidatedForBinWeight As Boolean, deviceName As String) As String

    ''' <summary>
    ''' TipBins handles several pallet numbers in one call and takes neither a bin weight nor the
    ''' pre-validation flag.
    ''' </summary>
    <OperationContract()>
    Function TipBins(palletNumbers As String(), packrunId As Integer, deviceName As String) As String

    ''' <summary>
    ''' Pallet ids and pallet numbers arrive as two separate arrays in one request.
    ''' </summary>
    <OperationContract()>
    Function UntipBins(palletIds As Integer(), palletNumbers As String(), packrunId As Integer, deviceName As String) As String

    <OperationContract()>
    Function GetReworkRuns(includeCompleted As Boolean) As DataTable

    <OperationContract()>
    Function GetDowngradeProductsForReworkRun(reworkRunId As Integer) As DataTable

    <OperationContract()>
    Function GetPalletPacks(palletNumber As String, reworkRunId As Integer) As DataTable

    <OperationContract()>
    Function CreatePallet(palletCardFormatId As Integer, deviceUserId As Integer) As String

    <OperationContract()>
    Function CreateReworkRun() As Integer

    <OperationContract()>
    Function SetReworkRunCustomerGroup(reworkRunId As Integer, customerGroupId As Integer) As Boolean

    <OperationContract()>
    Function SetCompleted(reworkRunId As Integer) As Boolean

    ''' <summary>
    ''' A DbTransaction belongs to an open ADO.NET connection inside one process. Only a caller
    ''' running in the same process as the implementation can hand it a live transaction.
    ''' </summary>
    <OperationContract()>
    Function AddPackToReworkRun(packNumber As String, reworkRunId As Integer, Optional trans As Common.DbTransaction = Nothing) As Boolean

    <OperationContract()>
    Function AddPalletToReworkRun(palletNumber As String, reworkRunId As Integer) As Boolean

    <OperationContract()>
    Function GetReworkRunInfo(reworkRunId As Integer, bytes As Byte()) As Byte()

    <OperationContract()>
    Function WastePack(reworkRunId As Integer, packNumber As String) As Boolean

    <OperationContract()>
    Function DowngradePack(reworkRunId As Integer, downgradeProductId As Integer, printerId As Integer, ByRef errMsg As String, Optional palletNumber As String = "") As Boolean

    <OperationContract()>
    Function CreateUnchangedPack(reworkRunId As Integer, packNumber As String, palletNumber As String) As Boolean

    <OperationContract()>
    Function UnprocessReworkPack(reworkPackId As Integer) As Boolean

    <OperationContract()>
    Function UnprocessDowngradePack(packId As Integer) As Boolean

    <OperationContract()>
    Function GetPrinters() As DataTable

    ''' <summary>
    ''' Any reply to this parameterless call shows the endpoint accepted and answered a request,
    ''' whatever String comes back.
    ''' </summary>
    <OperationContract()>
    Function IsServiceAvaliable() As String

    <OperationContract()>
    Function GetLocationRooms() As DataTable

    <OperationContract()>
    Function GetLocationRows() As DataTable

    ''' <summary>
    ''' Unlike MovePalletsToNewLocation, the row and column arrive here as Integers and the room as
    ''' an id. errMsg comes back by reference beside the returned String.
    ''' </summary>
    <OperationContract()>
    Function LocateScannedPallet(palletNumber As String, roomId As Integer, rowId As Integer, column As Integer, ByRef errMsg As String) As String

    ''' <summary>
    ''' Four values return to the caller in one reply: the String result, allowMixedMaterials,
    ''' palletId and additionalPalletData. Each ByRef argument is both sent and received.
    ''' </summary>
    <OperationContract()>
    Function CreateNewPallet(ByRef allowMixedMaterials As Boolean, ByRef palletId As Integer, deviceName As String, palletTypeId As Integer, facilityId As Integer, Optional ByRef additionalPalletData As DataTable = Nothing) As String

    <OperationContract()>
    Function GetScannedPallet(palletNumber As String, ByRef allowMixedMaterial As Boolean, ByRef errMsg As String, ByRef palletPacks As DataTable, ByRef palletId As Integer, Optional ByRef additionalPalletData As DataTable = Nothing) As String

    ''' <summary>
    ''' ScanPacksToPallet and ScanPackToPallet take the same parameters except for an array versus a
    ''' single pack number. The array form returns a Boolean, while the single form returns a
    ''' String. failedRepalletisationValidation is ByRef, so its result reaches the caller alongside
    ''' errMsg and palletPacks.
    ''' </summary>
    <OperationContract()>
    Function ScanPacksToPallet(palletNumber As String, packNumbers As String(), ByRef allowMixedMaterial As Boolean, ByRef errMsg As String, ByRef palletPacks As DataTable, addingPack As Boolean, deviceName As String, suppressRepalletisationWarning As Boolean, ByRef failedRepalletisationValidation As Boolean) As Boolean

    <OperationContract()>
    Function ScanPackToPallet(palletNumber As String, packNumber As String, ByRef allowMixedMaterial As Boolean, ByRef errMsg As String, ByRef palletPacks As DataTable, addingPack As Boolean, deviceName As String, suppressRepalletisationWarning As Boolean, ByRef failedRepalletisationValidation As Boolean) As String

    ''' <summary>
    ''' Instead of separate errMsg, palletPacks and failedRepalletisationValidation arguments, this
    ''' variant returns its extra results inside PrintingService.ReturnStructure. That type is
    ''' therefore part of the wire contract.
    ''' </summary>
    <OperationContract()>
    Function ScanPackToPalletHandHeld(palletNumber As String, packNumber As String, addingPack As Boolean, deviceName As String,
                                      suppressRepalletisationWarning As Boolean, ByRef allowMixedMaterial As Boolean,
                                      ByRef returnStructure As PrintingService.ReturnStructure) _
                                      As String

    <OperationContract()>
    Function LoadLastProcessedPallets(ByRef errMsg As String, ByRef palletDt As DataTable, deviceName As String) As String

    <OperationContract()>
    Function LoadSuppliers() As DataTable

    <OperationContract()>
    Function LoadCustomers() As DataTable

    <OperationContract()>
    Function LoadCustomerPaymentMethods() As DataTable

    <OperationContract()>
    Function LoadInwardsReceipts() As DataTable

    <OperationContract()>
    Function DeletePackagingMaterial(receiptId As Integer, packagingMaterialId As Integer) As String

    ''' <summary>
    ''' receiptId and receiptData are ByRef, so the reply sends back the receipt id and the receipt
    ''' table as the service leaves them after saving.
    ''' </summary>
    <OperationContract()>
    Function SavePackagingMaterialReceipt(ByRef receiptId As Integer, facilityId As Integer, supplierId As Integer, receiptedDate As Date, poNumber As String, comment As String, ByRef receiptData As DataTable) As String

    <OperationContract()>
    Function LoadPackagingMaterialSuppliers() As DataTable

    <OperationContract()>
    Function LoadPackagingMaterials() As DataTable

    <OperationContract()>
    Function LoadPackagingMaterialReceiptData(receiptId As Integer) As DataTable

    <OperationContract()>
    Function FetchPackagingMaterialReceiptList(ByVal sourceFacilityId As Integer) As DataTable

    ''' <summary>
    ''' Callers that omit receiptTypeId get 2 from Visual Basic's default. That default exists only
    ''' at the call site, so clients built from service metadata do not inherit it.
    ''' </summary>
    <OperationContract()>
    Function FetchInwardsReceiptList(ByVal sourceFacilityId As Integer, Optional ByVal receiptTypeId As Integer = 2) As DataTable

    ''' <summary>
    ''' receiptId and receiptNumber are ByRef, so the values the service leaves in them come back in
    ''' the reply with the returned String.
    ''' </summary>
    <OperationContract()>
    Function CreateNewReceipt(ByRef receiptId As Integer, supplierId As Integer, harvestDate As Date, ByRef receiptNumber As String, facilityId As Integer, truck As String, driver As String, externalLoadNumber As String, transportCompanyId As Integer, pickGangId As Integer, intendedRunTypeId As Integer, receiptDate As Date, populateLoadRefWithNum As Boolean) As String
    'REVIEW - the orderId could be an optional parameter
    <OperationContract()>
    Function CreateNewOrder(ByRef orderId As Integer, customerId As Integer, despatchDate As Date, ByRef orderNumber As String, facilityId As Integer) As String

    <OperationContract()>
    Function LoadInwardsReceiptData(receiptId As Integer, ByRef errMsg As String) As DataTable

    <OperationContract()>
    Function LoadOrderData(orderId As Integer) As DataTable

    ''' <summary>
    ''' The handheld form returns its extra output in PrintingService.ReturnStructure.
    ''' CreateReceiptedBinUnits instead returns errMsg, returnData and productDescription as
    ''' separate ByRef parameters, and also takes tempDt and deviceName.
    ''' </summary>
    <OperationContract()>
    Function CreateReceiptedBinUnitsHandHeld(receiptId As Integer, scannedBinNumber As String, validateUnitQuantity As Boolean, pickRateId As Integer, scannedPacks As DataTable, palletWeight As Decimal, ByRef requiresUnitQty As Boolean, ByRef unitQuantity As Decimal, ByRef requiresInwardsWeight As Boolean, ByRef returnStructure As PrintingService.ReturnStructure) As String

    <OperationContract()>
    Function CreateReceiptedBinUnits(ByRef errMsg As String, ByRef requiresUnitQuantity As Boolean, ByRef unitQuantity As Decimal, ByRef returnData As DataTable, ByRef requiresInwardsWeight As Boolean, receiptId As Integer, scannedBinNumber As String, validateUnitQuantity As Boolean, pickRateId As Integer, scannedPacks As DataTable, palletWeight As Decimal, ByRef productDescription As String, tempDt As DataTable, deviceName As String) As String

    <OperationContract()>
    Function GetTransportCompanies() As DataTable

    <OperationContract()>
    Function GetTruckLoad(truckLoadId As Integer) As DataTable

    <OperationContract()>
    Function GetTruckLoadsForCompany(transCompanyId As Integer, todayOnly As Boolean, facilityId As Integer) As DataTable

    <OperationContract()>
    Function GetDrivers() As DataTable

    <OperationContract()>
    Function GetDriversForTransportCompany(transCompanyId As Integer) As DataTable

    <OperationContract()>
    Function GetTruckLoadPickingList(transportCompanyId As Integer) As DataTable

    <OperationContract()>
    Function CreateNewTruckLoad(ByRef errMsg As String, driverId As Integer, transportCompanyId As Integer, transportCompanyCode As String, truckLoadDate As Date, facilityId As Integer) As Integer

    ''' <summary>
    ''' The pallets are sent as a Byte() rather than a list, so their encoding is agreed between the
    ''' client and the implementation, not described by the contract.
    ''' </summary>
    <OperationContract()>
    Function AddPalletsToTruckLoad(ByRef errMsg As String, truckLoadId As Integer, pallets As Byte()) As Boolean

    <OperationContract()>
    Function GetTruckLoadPallets(truckLoadId As Integer) As DataTable

    <OperationContract()>
    Function PrintTruckLoad(ByRef errMsg As String, truckloadId As Integer, printerId As Integer) As Boolean

    ''' <summary>
    ''' PrintPalletCard prints for a single palletId and returns a String. PrintPalletCards takes an
    ''' Integer array of ids together with primary and secondary card type and id values.
    ''' </summary>
    <OperationContract()>
    Function PrintPalletCard(ByRef errMsg As String, palletId As Integer, palletCardTypeId As Integer, palletCardFormatId As Integer, deviceUserId As Integer) As String

    <OperationContract()>
    Function IsPalletCardReprint(palletIds As List(Of Integer), palletCardTypeId As Integer, palletCardFormatId As Integer) As Boolean

    <OperationContract()>
    Function GetDespatches(showLoadingComplete As Boolean, sourceFacilityId As Integer, exporter As Boolean) As DataTable

    <OperationContract()>
    Function GetDespatchDetails(despatchId As Integer, ByRef orderLines As DataTable, ByRef pallets As DataTable, ByRef allocatedPallets As DataTable, ByRef errMsg As String) As String

    ''' <summary>
    ''' DespatchPallet identifies the pallet by number, while UndespatchPallet identifies it by
    ''' palletId. Both pass orderLines, allocatedLines, pallets and allocatedPallets ByRef, so the
    ''' refreshed tables return in the same reply.
    ''' </summary>
    <OperationContract()>
    Function DespatchPallet(despatchId As Integer, palletNumber As String, ByRef orderLines As DataTable, ByRef allocatedLines As DataTable, ByRef pallets As DataTable, ByRef allocatedPallets As DataTable, ByRef errMsg As String, strictMode As Boolean, deviceName As String) As String

    ''' <summary>
    ''' The handheld forms pass one DataSet ByRef in place of the separate tables and take neither
    ''' errMsg nor strictMode.
    ''' </summary>
    <OperationContract()>
    Function DespatchHandHeldPallet(ByRef despatchData As DataSet, despatchId As Integer, palletNumber As String) As String

    ''' <summary>
    ''' GetDespatchDetailsLoose has the ByRef allocatedLines table that GetDespatchDetails lacks.
    ''' </summary>
    <OperationContract()>
    Function GetDespatchDetailsLoose(despatchId As Integer, ByRef orderLines As DataTable, ByRef allocatedLines As DataTable, ByRef pallets As DataTable, ByRef allocatedPallets As DataTable, ByRef errMsg As String) As String

    <OperationContract()>
    Function PrintPalletCards(ByRef errMsg As String, primaryCardType As Integer, secondaryCardType As Integer, primaryCardId As Integer, secondaryCardId As Integer, palletIds As Integer(), deviceUserId As Integer) As String

    <OperationContract()>
    Function UndespatchPallet(palletId As Integer, despatchId As Integer, ByRef orderLines As DataTable, ByRef allocatedLines As DataTable, ByRef pallets As DataTable, ByRef allocatedPallets As DataTable, ByRef errMsg As String, strictMode As Boolean, deviceName As String) As String

    <OperationContract()>
    Function UndespatchHandHeldPallet(ByRef despatchData As DataSet, despatchId As Integer, palletId As Integer) As String
    'REVIEW - if we have what pallet type we need in orderLine, this would not
    ' be needed. This would also mean we would not need some of the code in
    ' the orderline form
    <OperationContract()>
    Function LoadPalletTypes(ByRef defaultTypeId As Integer, fromBinFilling As Boolean, productId As Integer, supplierId As Integer) As DataTable

    ''' <summary>
    ''' Returns a Dictionary(Of Integer, Integer), which the data contract serializer sends as a
    ''' list of key and value entries.
    ''' </summary>
    <OperationContract()>
    Function LoadProductPalletTypeQuantities(productId As Integer) As Dictionary(Of Integer, Integer)

    <OperationContract()>
    Function GetAppUsers() As DataTable

    'example of passing in ByRef, which may subsequently be used at the redesign
    <OperationContract()>
    Function GetPalletCardFormats(palletCardTypeId() As Integer, ByRef defaultPalletCardFormatIds As DataTable) As DataTable

    ''' <summary>
    ''' The three GetProductForPackrun operations differ in station input: one station id, several
    ''' stations given in a single String, or no station at all.
    ''' </summary>
    <OperationContract()>
    Function GetProductForPackrunByPrintingStationId(packrunId As Integer, palletTypeId As Integer, printingStationId As Integer) As DataTable

    <OperationContract()>
    Function GetAutoPopulateReferenceForGrader(graderId As Integer) As Boolean

    <OperationContract()>
    Function GetProductForPackrunByPrintingStationIds(packrunId As Integer, palletTypeId As Integer, printingStationIds As String) As DataTable

    <OperationContract()>
    Function GetProductForPackrun(packrunId As Integer, palletTypeId As Integer) As DataTable

    <OperationContract()>
    Function AddPackToPallet(palletNumber As String, packJobId As Integer, packWeight As Decimal, ByRef errorMessage As String, reference As String, enableMixedMaterials As Boolean) As Boolean

    <OperationContract()>
    Function DeletePack(packNumber As String, ByRef errorMessage As String) As Boolean

    ''' <summary>
    ''' appSettingsDt is ByRef, so one call returns both the DataSet and a settings table.
    ''' </summary>
    <OperationContract()>
    Function FetchMasterData(ByRef appSettingsDt As DataTable) As DataSet

    'Mobile/LiveDocuments - 2021
    <OperationContract()>
    Function FM_GetPalletForEnquiry(palletNumber As String) As MobilePalletEnquiryModel

    <OperationContract()>
    Function FM_GetPackForEnquiry(palletNumber As String) As MobilePackEnquiryModel

    ''' <summary>
    ''' List results are serialized as plain collections, so clients built from metadata may receive
    ''' them as arrays, depending on how their proxies were generated.
    ''' </summary>
    <OperationContract()> _
    Function FM_GetTransactionDetailsForEnquiry(ByVal palletId As Integer, ByVal transHeaderId As Integer) As List(Of MobileTransactionDetails)

    <OperationContract()> _
    Function FM_GetTransactionDetailsForPackEnquiry(ByVal packId As Integer, ByVal transHeaderId As Integer) As List(Of MobileTransactionDetails)

    ''' <summary>
    ''' palletData and the Integer array newReceiptIds are ByRef, so both come back in the reply
    ''' with the String result.
    ''' </summary>
    <OperationContract()>
    Function ResyncNewReceipt(ByRef palletData As DataTable, receiptedDate As Date, facilityId As Integer, intendedRunTypeId As Integer, packDt As DataTable, pickRateId As Integer, ByRef newReceiptIds As Integer()) As String

    <OperationContract()>
    Function LoadSupplierHarvestEventData(supplierId As Integer) As DataTable

    <OperationContract()>
    Function LoadProductBySupplier(supplierId As Integer, bytes As Byte()) As Byte()

    <OperationContract()>
    Function LoadProductDataTableBySupplier(supplierId As Integer) As DataTable

    <OperationContract()>
    Function ReprocessReceiptedBins(ByRef binsDt As DataTable, receiptNumber As String, palletTypeId As Integer, plantingId As Integer, productId As Integer, packDt As DataTable, pickRateId As Integer) As String

    <OperationContract()>
    Function DeleteReceiptedBin(receiptId As Integer, palletNumber As String, ByRef returnData As DataTable, ByRef errMsg As String) As String

    <OperationContract()>
    Function GetSupplierModules(Optional supplierId As Integer = 0) As DataTable

    <OperationContract()>
    Function GetPlantings(Optional supplierModuleId As Integer = 0) As DataTable

    <OperationContract()>
    Function GetProducts(inwardsProduct As Boolean, Optional plantingId As Integer = 0) As DataTable

    <OperationContract()>
    Function GetPalletCards() As DataTable

    <OperationContract()>
    Function GetPackLabels() As DataTable

    <OperationContract()>
    Function GetPalletDetail(palletNumber As String) As DataSet

    <OperationContract()>
    Function GetPackDetail(packNumber As String, ByRef allowFieldQualityUpdate As Boolean) As DataTable

    <OperationContract()>
    Function GetPalletTemperatureDtForHarvestEvent(binNumber As String) As DataTable

    <OperationContract()>
    Function GetPalletTypeIdByPackNumber(ByVal packNumber As String) As Integer

    ''' <summary>
    ''' Three ByRef flags come back with the returned table.
    ''' </summary>
    <OperationContract()>
    Function GetPackDetailReasons(ByVal packNumber As String, ByRef inwardsProduct As Boolean, ByRef supplierEnabled As Boolean, ByRef instore As Boolean) As DataTable

    <OperationContract()>
    Function GetProductToPalletType(productId As Integer, palletTypeId As Integer) As DataTable

    ''' <summary>
    ''' This operation has more than twenty positional parameters, including runs of adjacent
    ''' Integers and Booleans, so arguments placed in the wrong order can still compile. Parameter
    ''' names also become element names in the message, so renaming one changes the wire contract.
    ''' </summary>
    <OperationContract()>
    Function CreateProduct(palletTypeId As Integer, palletQuantity As Integer, receiptId As Integer, plantingId As Integer, productId As Integer, packDate As Date, facilityId As Integer, packQuantity As Integer, palletWeight As Decimal, unitQuantity As Integer, printPalletCard As Boolean, rintPackLabel As Boolean, palletCardTypeId As Integer, labelTypeId As Integer, customerGroupId As Integer, deviceUserId As Integer, ByRef errMsg As String, pickRateId As Integer, ByRef palletId As Integer, skipQuantityValidation As Boolean, ByRef receiptedPallets As DataTable, deviceName As String) As Boolean

    <OperationContract()>
    Function GetDefaultInwardsGoodsSetting() As Boolean

    ''' <summary>
    ''' Truck, Driver and LoadNumber are optional only at a Visual Basic call site. errMsg,
    ''' receiptId and receiptNumber return to the caller by reference.
    ''' </summary>
    <OperationContract()>
    Function CreateNewTransferReceipt(ByRef errMsg As String, ByRef receiptId As Integer, sourceFacilityId As Integer, harvestDate As Date, ByRef receiptNumber As String, destinationFacilityId As Integer, transportCompanyId As Integer, intendedRunTypeId As Integer, Optional ByVal Truck As String = "", Optional ByVal Driver As String = "", Optional ByVal LoadNumber As String = "") As String

    ''' <summary>
    ''' validateRequiresInwardsWeight and palletWeight go in. requiresInwardsWeight, unitQuantity
    ''' and errMsg come back by reference with the returned String.
    ''' </summary>
    <OperationContract()> _
    Function ReceiptTransferPallet(inwardsReceiptId As Integer, palletNumber As String, validateRequiresInwardsWeight As Boolean, palletWeight As Decimal, ByRef requiresInwardsWeight As Boolean, ByRef unitQuantity As Integer, ByRef errMsg As String, deviceName As String) As String

    <OperationContract()>
    Function UpdatePackWeight(packId As String, packNumber As String, weight As Decimal, ByRef errMsg As String) As Boolean

    <OperationContract()>
    Function PrintPackLabels(packIds As Integer(), printerId As Integer, reworkRunId As Integer, ByRef errMsg As String, customerGroupId As Integer, labelTypeId As Integer, icaNumber As String) As Boolean

    <OperationContract()>
    Function GetPrinter(ByRef errMsg As String, labelTypeId As Integer, appUserId As Integer) As Integer

    <OperationContract()>
    Function GetDefaultLabelTypeFromPalletId(palletId As Integer) As Integer

    <OperationContract()>
    Function GetDefaultLabelTypeFromPackNumber(packNumber As String) As Integer

    <OperationContract()>
    Function GetPackIdFromPackNumber(packNumber As String) As Integer

    <OperationContract()>
    Function IsFromCompletedPackrunByPackId(packId As String) As Boolean

    <OperationContract()>
    Function GetUseAllocatedPalletStatusSetting() As String

    <OperationContract()>
    Function SetDespatchLoadingComplete(despatchId As Integer, complete As Boolean) As String

    <OperationContract()>
    Function CreatePalletTemperatures(palletNumber As String, palletData As DataTable) As String

    ''' <summary>
    ''' The value is read on the server, so it reflects the service host's clock, not the calling
    ''' device's.
    ''' </summary>
    <OperationContract()>
    Function GetServerDateTime() As DateTime

    <OperationContract()>
    Function EnableTemperatures() As Boolean

    <OperationContract()>
    Function GetPalletTemperatureDt(palletNumber As String) As DataTable

    ''' <summary>
    ''' defaultPackQualityId is ByRef and returns with the table of qualities.
    ''' </summary>
    <OperationContract()>
    Function GetFieldPackQuality(ByRef defaultPackQualityId As Integer) As DataTable

    <OperationContract()>
    Function UpdateFieldPackQuality(packNumber As String, fieldPackQualityId As Integer) As String

    <OperationContract()>
    Function EnableFieldPackQuality() As String

    <OperationContract()>
    Function UsePickRate(receiptId As Integer) As String

    <OperationContract()>
    Function GetSupplierIdByReceiptId(receiptId As Integer) As Integer

    <OperationContract()>
    Function GetPickRateDatatable() As DataTable

    <OperationContract()>
    Function GetDefaultPickRate() As Integer

    <OperationContract()>
    Function GetPickers() As DataTable

    ''' <summary>
    ''' receiptDt and palletDt are ByRef, so the tables sent in come back as the implementation
    ''' leaves them. packDt and tempDt go in only.
    ''' </summary>
    <OperationContract()>
    Function SyncPickerBins(ByRef receiptDt As DataTable, packDt As DataTable, harvestDate As Date, ByRef palletDt As DataTable, tempDt As DataTable) As String

    <OperationContract()>
    Function PalletRecordExists(palletNumber As String) As String

    <OperationContract()>
    Function SyncReceiptsToDevice(receiptIds As Integer()) As DataTable

    <OperationContract()>
    Function HasPurchaseOrder(receiptId As Integer) As Boolean

    <OperationContract()>
    Function WarnWhenRepalletisingOnTablet() As String

    <OperationContract()>
    Function GetLiveAppSettings(settingNames As String()) As DataTable

    <OperationContract()>
    Function ValidatePalletWeightScan(palletNumber As String) As String

    ''' <summary>
    ''' byRef and as are written in lower case here but are the same keywords, since Visual Basic
    ''' keywords are not case sensitive. palletData returns to the caller.
    ''' </summary>
    <OperationContract()>
    Function UpdatePalletWeight(palletNumber As String, palletWeight As Decimal, byRef palletData as DataTable) As String

    <OperationContract()>
    Function FlexibleTruckLoading() As Boolean

    <OperationContract()>
    Function GetNewTruckLoadPalletTable(barCode As String) As DataTable

    <OperationContract()>
    Function UsePickGangs() As String

    <OperationContract()>
    Function LoadPickGangs() As DataTable

    ''' <summary>
    ''' supplierId and facilityId are ByRef and return with the String result.
    ''' </summary>
    <OperationContract()>
    Function GetReceiptDetailForPreprintedBinScan(binNumber As String, ByRef supplierId As Integer, ByRef facilityId As Integer) As String

    ''' <summary>
    ''' The receipt arrives as a single String whose format is agreed between the client and the
    ''' implementation.
    ''' </summary>
    <OperationContract()>
    Function UploadReceiptData(serializedData As String, receiptNumber As String) As String

    <OperationContract()>
    Function FetchPickerStats(groupIds As String) As DataTable

    <OperationContract()>
    Function FetchMarketStoreData(ByVal facilityId As Integer) As DataSet

    <OperationContract()>
    Function ReceiptProducts(ByVal receiptId As Integer, ByVal productData As Byte()) As Byte()

    <OperationContract()>
    Function UpdateExisitingReceipt(ByVal receiptId As Integer, ByVal externalReference As String) As Boolean

    ''' <summary>
    ''' labelPrinterNotFound comes back by reference alongside the String result, while
    ''' overridePrinterValidation is a plain input flag.
    ''' </summary>
    <OperationContract()>
    Function CreateOrderlineDespatchProduct(productId As Integer, graderId As Integer, unitQty As Integer, palletNumber As String, subProductQuantities As DataTable, userId As Integer,
                                            overridePrinterValidation As Boolean, ByRef labelPrinterNotFound As Boolean) As String

    <OperationContract()>
    Function LoadSubProductParents(productId As Integer) As DataTable

    <OperationContract()>
    Function LoadParentSubProducts(productId As Integer, orderId As Integer) As DataTable

    <OperationContract()>
    Function FinaliseOrder(orderId As Integer, productToInvoice As DataTable) As Boolean
    <OperationContract()>
    Function PrintOrderTaxInvoice(orderId As Integer, invoicePrinterId As Integer, pickListPrinterId As Integer, taxInvoiceId As Integer, ByRef errMsg As String) As Boolean

    <OperationContract()>
    Function TipBinFromScale(binWeight As Decimal, packrunId As Integer) As String

    ''' <summary>
    ''' byNFC defaults to False only at a Visual Basic call site. handlingUnitsFillByWeight returns
    ''' to the caller by reference.
    ''' </summary>
    <OperationContract()>
    Function LoadBinToPartTip(palletNumber As String, ByRef handlingUnitsFillByWeight As Boolean, Optional byNFC As Boolean = False) As DataTable

    ''' <summary>
    ''' TipPartBin describes the partial tip by total and tipped weight. TipPartPallet describes it
    ''' by a pack count and a table of packs to tip.
    ''' </summary>
    <OperationContract()>
    Function TipPartBin(binNumber As String, totalWeight As Decimal, weightToTip As Decimal, packrunId As Integer, mixedBatchBin As Boolean, deviceName As String) As String

    <OperationContract()>
    Function TipPartPallet(palletNumber As String, totalPacks As Integer, packsToTip As DataTable, packrunId As Integer, mixedBatchPallet As Boolean, deviceName As String) As String

    <OperationContract()>
    Function LoadPackjobPackCount(packjobId As Integer) As Integer

    <OperationContract()>
    Function GetSubPackDetails(packNumber As String) As DataTable

    <OperationContract()>
    Function UpdateOrderLinePrices(orderLinePrices As Dictionary(Of Integer, Decimal)) As Boolean

    ''' <summary>
    ''' The three bin-filling weight calculations all take productId, palletTypeId and a Decimal
    ''' value. They differ only in the leading key: none, a printing station id, or a pack job id.
    ''' </summary>
    <OperationContract()>
    Function CalculateBinFillingWeightByProduct(productId As Integer, palletTypeId As Integer, value As Decimal) As Decimal

    <OperationContract()>
    Function CalculateBinFillingWeightByPrintingStation(printingStationId As Integer, productId As Integer, palletTypeId As Integer, value As Decimal) As Decimal

    <OperationContract()>
    Function CalculateBinFillingWeightByPackJob(packJobId As Integer, productId As Integer, palletTypeId As Integer, value As Decimal) As Decimal

    ''' <summary>
    ''' szErrorMessage, nAppuserId and szFullUserName are ByVal, so nothing assigned to them reaches
    ''' the caller. The login's results come back only inside the returned MobileLoginModel.
    ''' </summary>
    <OperationContract()>
    Function LoginToFreshPackRequest _
              (szUser As String, szPassword As String, szErrorMessage As String,
               nAppuserId As Integer, szFullUserName As String) As MobileLoginModel


    'Tablet Add weight to pack
    <OperationContract>
    Function GetSupplierIdByPackrunId(packrunId As Integer) As Integer

    'Prepacking v1.0
    <OperationContract()>
    Function UsePackagingTagsForPalletisation() As Boolean

    ''' <summary>
    ''' The whole table to filter goes out in the request and the filtered table returns in the
    ''' reply, so its size counts against message limits in both directions.
    ''' </summary>
    <OperationContract()>
    Function FilterDataTableByIdentifyingTagIds(dtToFilter As DataTable, identifyingTagIds As List(Of Integer)) As DataTable

    <OperationContract()>
    Function GetIdentifyingTagObjectForComboControl() As DataTable

    <OperationContract()>
    Function GetPrintingAreaCustomDisplayMode(printingStationAreaId As Integer) As Tuple(Of Boolean, DataTable)

    <OperationContract()>
    Function GetReworkPallet(palletId as Integer, palletTypeId as integer, ByRef errMsg As String) As String

End Interface
