' Exposes service operations for receipting bins, building truck loads, printing truck load labels
' and pallet cards, and despatching or undespatching pallets against a despatch. Each method
' creates business objects bound to the shared MainSysArgs context, sets up filter arguments or
' opens a record, and hands the work to those objects, so the methods here mostly shape inputs and
' outputs. Registry flags change behaviour at run time: FlexibleTruckLoading switches the company
' and picking-list filters, and UseAllocatedPalletStatus decides whether allocated pallet data is
' filled. Most operations signal failure by returning the string "False" with a message in errMsg,
' while the handheld wrappers return an empty string on success or the error text itself.
Imports System.Data.Common
Imports DorleZa
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class PrintingService
    Implements IPrintingService


#Region " Handheld 2 Methods "

    ''' <summary>
    ''' Handheld entry point that forwards to CreateReceiptedBinUnits. The error message, result
    ''' table and product description come back through the errMsg, returnData and returnString
    ''' members of returnStructure. No temporary table and an empty device name are passed, and the
    ''' string result is returned unchanged.
    ''' </summary>
    Function CreateReceiptedBinUnitsHandHeld(
                ByVal receiptId As Integer, _
                ByVal scannedBinNumber As String, _
                ByVal validateUnitQuantity As Boolean, _
                ByVal pickRateId As Integer, _
                ByVal scannedPacks As DataTable, _
                ByVal palletWeight As Decimal, _
                ByRef requiresUnitQty As Boolean, _
                ByRef unitQuantity As Decimal, _
                ByRef requiresInwardsWeight As Boolean,
                ByRef returnStructure As ReturnStructure) As String Implements IPrintingService.CreateReceiptedBinUnitsHandHeld

        CreateReceiptedBinUnitsHandHeld = CreateReceiptedBinUnits(returnStructure.errMsg, requiresUnitQty, unitQuantity, returnStructure.returnData, requiresInwardsWeight, _
                                                                  receiptId, scannedBinNumber, validateUnitQuantity, pickRateId, _
                                                                  scannedPacks, palletWeight, returnStructure.returnString, Nothing, "")


    End Function

#End Region

#Region " Multi Product Methods "

    ''' <summary>
    ''' Pass-through to PreprintedBinReceiptDataProcessor.CreateReceiptedBinUnits with MainSysArgs
    ''' added as the first argument. Every ByRef output (errMsg, requiresUnitQuantity, unitQuantity,
    ''' returnData, requiresInwardsWeight, productDescription) is filled by that processor and flows
    ''' straight back to the caller.
    ''' </summary>
    Function CreateReceiptedBinUnits(ByRef errMsg As String, ByRef requiresUnitQuantity As Boolean, ByRef unitQuantity As Decimal, _
                                    ByRef returnData As DataTable, ByRef requiresInwardsWeight As Boolean, _
                                    ByVal receiptId As Integer, ByVal scannedBinNumber As String, _
                                ByVal validateUnitQuantity As Boolean, ByVal pickRateId As Integer, _
                                ByVal scannedPacks As DataTable, ByVal palletWeight As Decimal, ByRef productDescription As String, _
                                ByVal tempDt As DataTable, ByVal deviceName As String) As String Implements IPrintingService.CreateReceiptedBinUnits

        Return BusinessObjects.PreprintedBinReceiptDataProcessor.CreateReceiptedBinUnits(
            MainSysArgs, errMsg, requiresUnitQuantity, unitQuantity, returnData, requiresInwardsWeight,
            receiptId, scannedBinNumber, validateUnitQuantity, pickRateId,
            scannedPacks, palletWeight, productDescription, tempDt, deviceName)

    End Function

#End Region

#Region " Truck Loading Methods "

    ''' <summary>
    ''' Returns the transport company grid list; the flexible truck loading flag is the only
    ''' condition this method adds to the filter.
    ''' </summary>
    Public Function GetTransportCompanies() As DataTable Implements IPrintingService.GetTransportCompanies

        Dim transportCompanyBus As New TransportCompany(MainSysArgs)
        Dim filterArgs As New TransportCompany.FilterArguments

        ' Only companies used for truck loads when flexible truck loading is on
        If Registry.AppReg(MainSysArgs).FlexibleTruckLoading Then
            ' The filter property is indexed by its comparison operator, so this sets the
            ' condition UseForTruckloads = True.
            filterArgs.UseForTruckloads("=") = True
        End If

        Return CType(transportCompanyBus.FetchListForGrid(filterArgs), DataTable)

    End Function

    ''' <summary>
    ''' Lists truck loads with their drivers for one transport company. A facilityId of 0 leaves
    ''' facility unfiltered, and todayOnly limits loads to a one-day window.
    ''' </summary>
    Public Function GetTruckLoadsForCompany(ByVal transCompanyId As Integer, _
                                            ByVal todayOnly As Boolean, _
                                            ByVal facilityId As Integer) As DataTable _
                            Implements IPrintingService.GetTruckLoadsForCompany

        Dim truckLoadBus As New vw_TruckLoadDrivers(MainSysArgs, Nothing)
        Dim filterArgs As New vw_TruckLoadDrivers.FilterArguments

        With filterArgs
            .TransportCompanyId("=") = transCompanyId
            If facilityId <> 0 Then .FacilityId("=") = facilityId
            ' Today carries no time part, so the range runs from midnight today to midnight a day
            ' later.
            If todayOnly Then .TruckLoadDateRangeSet(Today, Today.AddDays(1))
        End With

        Return truckLoadBus.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Applies an empty driver filter, so drivers are not limited to any transport company.
    ''' </summary>
    Public Function GetDrivers() As DataTable Implements IPrintingService.GetDrivers

        Dim driverBus As New Driver(MainSysArgs)
        Return CType(driverBus.FetchListForGrid(New Driver.FilterArguments), DataTable)

    End Function

    Public Function GetDriversForTransportCompany(ByVal transCompanyId As Integer) As DataTable _
                            Implements IPrintingService.GetDriversForTransportCompany

        Dim driverBus As New Driver(MainSysArgs)
        Dim filterArgs As New Driver.FilterArguments
        filterArgs.TransportCompanyId("=") = transCompanyId

        Dim dt As DataTable = CType(driverBus.FetchListForGrid(filterArgs), DataTable)
        ' An empty result is raised as an exception, and with no catch block here it reaches the
        ' service caller directly instead of arriving as an empty table.
        If dt.Rows.Count = 0 Then
            Throw New Exception("No drivers set up for this transport company.")
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Fetches the truck load grid data filtered by Id; the second FetchListForGrid argument is
    ''' passed as Nothing.
    ''' </summary>
    Public Function GetTruckLoad(ByVal truckLoadId As Integer) As DataTable Implements IPrintingService.GetTruckLoad

        Dim truckLoadBus As New TruckLoad(MainSysArgs)
        Dim filterArgs As New TruckLoad.FilterArguments
        filterArgs.Id("=") = truckLoadId

        Return CType(truckLoadBus.FetchListForGrid(filterArgs, Nothing), DataTable)

    End Function

    Public Function GetTruckLoadPickingList(ByVal transportCompanyId As Integer) As DataTable _
                            Implements IPrintingService.GetTruckLoadPickingList

        Dim pickingListBus As New vw_TruckLoadPickingList(MainSysArgs, Nothing)
        Dim filterArgs As New vw_TruckLoadPickingList.FilterArguments

        With filterArgs
            If Registry.AppReg(MainSysArgs).FlexibleTruckLoading Then
                ' With flexible truck loading, the incoming transportCompanyId value is compared
                ' as an Int32 against the TruckLoadId column of [dbo].[TruckLoadPallet], using a
                ' raw filter parameter rather than a typed filter property.
                .FilterParameters.Add(New FilterParameter("[dbo].[TruckLoadPallet]", "TruckLoadId", DbType.Int32, transportCompanyId, "="))
            Else
                .LocalTransportCompanyId("=") = transportCompanyId
                ' StartOfDay is applied before a day is subtracted, so a call at 15:30 keeps
                ' despatch dates from midnight at the start of yesterday onwards.
                .DespatchDate(">=") = Now.StartOfDay.AddDays(-1)
            End If
        End With

        Return pickingListBus.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Creates a truck load through TruckLoad.CreateNewTruckLoad and returns its integer result.
    ''' The company's highest-numbered existing load is passed along with the new load's details,
    ''' and errMsg is filled by that call.
    ''' </summary>
    Public Function CreateNewTruckLoad(ByRef errMsg As String, _
                                       ByVal driverId As Integer, _
                                       ByVal transportCompanyId As Integer, _
                                       ByVal transportCompanyCode As String, _
                                       ByVal truckLoadDate As Date, _
                                       ByVal facilityId As Integer) As Integer Implements IPrintingService.CreateNewTruckLoad

        ' Get latest truck load number for transport company
        Dim dt As DataTable = GetTruckLoadsForCompany(transportCompanyId, False, facilityId)
        ' The load list is taken across all dates because todayOnly is False, and a facilityId of
        ' 0 removes the facility filter. Rows are sorted ascending by TruckLoadNumber and the last
        ' one is taken: numbers 3, 7 and 5 give the row with 7. When the company has no loads,
        ' LastOrDefault yields Nothing and that is passed on as lastTruckLoad.
        Dim lastTruckLoad As DataRow = dt.Select.OrderBy(Function(x) x("TruckLoadNumber")).LastOrDefault

        Dim truckLoadBus As New TruckLoad(MainSysArgs)
        CreateNewTruckLoad = truckLoadBus.CreateNewTruckLoad(errMsg, driverId, transportCompanyId, transportCompanyCode, truckLoadDate, facilityId, lastTruckLoad)

    End Function

    ''' <summary>
    ''' The pallets arrive as a byte array and are handed unchanged to
    ''' TruckLoadPallet.AddPalletsToTruckLoad. That method interprets the bytes and sets errMsg, and
    ''' its Boolean result is returned.
    ''' </summary>
    Public Function AddPalletsToTruckLoad(ByRef errMsg As String, _
                                          ByVal truckLoadId As Integer, _
                                          ByVal pallets As Byte()) As Boolean Implements IPrintingService.AddPalletsToTruckLoad

        Dim truckLoadPalletBus As New TruckLoadPallet(MainSysArgs)
        AddPalletsToTruckLoad = truckLoadPalletBus.AddPalletsToTruckLoad(errMsg, truckLoadId, pallets)

    End Function

    ''' <summary>
    ''' Lists the pallets assigned to one truck load, filtered by TruckLoadId.
    ''' </summary>
    Public Function GetTruckLoadPallets(ByVal truckLoadId As Integer) As DataTable Implements IPrintingService.GetTruckLoadPallets

        Dim truckLoadPalletBus As New TruckLoadPallet(MainSysArgs)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.TruckLoadId("=") = truckLoadId

        Return CType(truckLoadPalletBus.FetchListForGrid(filterArgs), DataTable)

    End Function

    ''' <summary>
    ''' Opens the printer record by id, then prints the truck load report to that printer's network
    ''' share. Success returns True; any failure returns False with the message in errMsg.
    ''' </summary>
    Public Function PrintTruckLoad(ByRef errMsg As String, _
                        ByVal truckloadId As Integer, _
                        ByVal printerId As Integer) As Boolean Implements IPrintingService.PrintTruckLoad

        Try

            ' Create printer object
            Dim printerBus As New Printer(MainSysArgs)
            Dim filterArgs As New BusinessObjects.Printer.FilterArguments
            filterArgs.Id("=") = printerId
            Dim result As IMethodResult = printerBus.OpenRecordByFilterArguments(filterArgs)

            ' Print the truck load label
            If result.Result = IMethodResult.MethodResultStatus.Successful Then
                Reporting.TruckLoadPrint.PrintReport(MainSysArgs, truckloadId, printerBus.NetworkShare)
                Return True
            Else
                ' A failed printer lookup is thrown, so it takes the same catch path as a failure
                ' during printing.
                Throw New ApplicationException(result.ErrorMessage)
            End If

        Catch ex As Exception

            errMsg = ex.Message
            ' Unlike the other catch blocks in this class, this one also logs the full exception
            ' through MainSysArgs; errMsg receives only the message text.
            MainSysArgs.LogError(ex)
            Return False

        End Try


    End Function

#End Region

#Region " Pallet Card Methods "

    ''' <summary>
    ''' Prints the card for a single pallet on the printer mapped to both the device user and the
    ''' card format.
    ''' </summary>
    Public Function PrintPalletCard(ByRef errMsg As String, _
                                    ByVal palletId As Integer, _
                                    ByVal palletCardTypeId As Integer, _
                                    ByVal palletCardFormatId As Integer, _
                                    ByVal deviceUserId As Integer) As String _
                            Implements IPrintingService.PrintPalletCard

        Try

            Dim result As IMethodResult
            ' LabelGenerator.PrintPalletCards takes a list of pallet ids, so the single id is
            ' wrapped in a one-item list.
            Dim palletList As New List(Of Integer)
            palletList.Add(palletId)

            ' Get the printer that is defined against the user and pallet card header
            Dim bus As New PrinterPalletCardFormatMap(MainSysArgs)
            Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
            With filterArgs
                .AppUserId("=") = deviceUserId
                .PalletCardFormatId("=") = palletCardFormatId
                ' Only maps whose DeletedDate lies after the current moment match, so a map with a
                ' past deletion date is ignored.
                .DeletedDate(">") = Now
            End With
            result = bus.OpenRecordByFilterArguments(filterArgs)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = String.Format("Error opening printer map for pallet card format and device user: {0}", result.ErrorMessage)
                ' The Boolean False is converted to the string "False", the same value the catch
                ' block returns, so callers see one failure value either way.
                Return False
            End If

            ' Print the pallet cards
            Dim labelGenerator As New Reporting.LabelGenerator(MainSysArgs, Nothing)
            ' The card type and format id come from the caller and the printer from the opened
            ' map. The remaining numeric arguments are passed as zero and the Boolean as False.
            labelGenerator.PrintPalletCards(palletList, palletCardTypeId, False, 0, bus.Printer,
                                                palletCardFormatId, 0, 0, 0, 0, 0, 0D, 0)
            Return "True"

        Catch ex As Exception

            errMsg = ex.Message
            Return "False"

        End Try

    End Function

#End Region

#Region " Despatch Methods "

    ''' <summary>
    ''' Lists despatches for the tablet view over a window that starts now. Each Boolean parameter
    ''' can only narrow the list.
    ''' </summary>
    Public Function GetDespatches(ByVal showLoadingComplete As Boolean, _
                                  ByVal sourceFacilityId As Integer, _
                                  ByVal exported As Boolean) As DataTable _
                            Implements IPrintingService.GetDespatches

        Dim filterArgs As New vw_DespatchList.FilterArguments

        ' Main filters
        With filterArgs
            ' The window runs forward from the current time by the registry's
            ' DaysAheadToShowOnTablet; for example, a value of 3 at 09:00 reaches 09:00 three days
            ' later.
            .DespatchDateRangeSet(Now, Now.AddDays(Registry.AppReg(MainSysArgs).DaysAheadToShowOnTablet))
            ' Passing True adds no exported condition, so exported and unexported despatches both
            ' appear; False restricts the list to unexported ones.
            If Not exported Then .Exported("=") = False
            ' A zero or negative facility id leaves the source facility unfiltered.
            If sourceFacilityId > 0 Then .SourceFacilityId("=") = sourceFacilityId
            ' Passing True shows despatches whatever their loading state; False hides those
            ' already marked loading complete.
            If Not showLoadingComplete Then .LoadingComplete("=") = False
        End With

        Return New BusinessObjects.vw_DespatchList(MainSysArgs, Nothing).ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Opens a despatch and fills the caller's order line and pallet tables. Allocated pallets are
    ''' filled only when UseAllocatedPalletStatus is on; otherwise the allocatedPallets argument
    ''' keeps whatever was passed in.
    ''' </summary>
    Public Function GetDespatchDetails(ByVal despatchId As Integer,
                                       ByRef orderLines As DataTable,
                                       ByRef pallets As DataTable,
                                       ByRef allocatedPallets As DataTable,
                                       ByRef errMsg As String) As String _
                Implements IPrintingService.GetDespatchDetails

        Try

            ' Open despatch record
            Dim despBus As New Despatch(MainSysArgs)
            Dim result As IMethodResult = despBus.OpenRecord(despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' A failed open is thrown, so it is reported through errMsg with a "False" result.
                Throw New Exception(result.ErrorMessage)
            End If

            ' Pass in a blank datatable then fill it with the entirety of the
            ' orderlines for the order
            despBus.GetDespatchDetails(orderLines, pallets)
            If Registry.AppReg(MainSysArgs).UseAllocatedPalletStatus Then despBus.GetAllocatedPalletsData(allocatedPallets, Nothing)

            Return "True"

        Catch ex As Exception

            errMsg = ex.Message
            Return "False"

        End Try

    End Function

    ''' <summary>
    ''' Follows the same flow as GetDespatchDetails but uses the loose detail query, which also
    ''' fills allocatedLines.
    ''' </summary>
    Public Function GetDespatchDetailsLoose(ByVal despatchId As Integer, _
                                            ByRef orderLines As DataTable, _
                                            ByRef allocatedLines As DataTable, _
                                            ByRef pallets As DataTable, _
                                            ByRef allocatedPallets As DataTable, _
                                            ByRef errMsg As String) As String _
                    Implements IPrintingService.GetDespatchDetailsLoose

        Try

            ' Open despatch record
            Dim despBus As New Despatch(MainSysArgs)
            Dim result As IMethodResult = despBus.OpenRecord(despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Pass in a blank datatable then fill it with the entirety of the
            ' orderlines for the order
            despBus.GetDespatchDetailsLoose(orderLines, allocatedLines, pallets)
            If Registry.AppReg(MainSysArgs).UseAllocatedPalletStatus Then despBus.GetAllocatedPalletsData(allocatedPallets, Nothing)

            Return "True"

        Catch ex As Exception

            errMsg = ex.Message
            Return "False"

        End Try

    End Function

    ''' <summary>
    ''' Handheld wrapper that takes the OrderLines, Pallets and AllocatedPallets tables out of the
    ''' DataSet by name. It runs DespatchPallet in strict mode with no allocated-lines table and an
    ''' empty device name.
    ''' </summary>
    Function DespatchHandHeldPallet(ByRef despatchData As DataSet, _
                                    ByVal despatchId As Integer, _
                                    ByVal palletNumber As String) As String Implements IPrintingService.DespatchHandHeldPallet

        Try

            Dim errMsg As String = ""
            Dim orderLines As DataTable = despatchData.Tables("OrderLines")
            Dim pallets As DataTable = despatchData.Tables("Pallets")
            Dim allocatedPallets As DataTable = despatchData.Tables("AllocatedPallets")

            ' DespatchPallet returns "True" or "False", which CBool turns into a Boolean. The
            ' tables are passed as local variables, so refreshed data reaches the DataSet only
            ' when the callee fills those table objects in place.
            If Not CBool(DespatchPallet(despatchId, palletNumber, orderLines, Nothing, pallets, allocatedPallets, errMsg, True, "")) Then
                Throw New Exception(errMsg)
            End If

            ' An empty string signals success. Error text is returned instead of thrown, so the
            ' handheld reads the outcome from the return value.
            Return String.Empty

        Catch ex As Exception

            Return ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Validates, allocates and despatches a scanned pallet, then refreshes the caller's tables.
    ''' The order matters. The despatch and pallet must be open before their status and facilities
    ''' are compared. The allocation object must be initialised for the despatch's order before any
    ''' pallet check. The pallet is allocated before allocation errors and the despatch allocation
    ''' are validated, so those checks see the new allocation.
    ''' </summary>
    Public Function DespatchPallet(ByVal despatchId As Integer, _
                                   ByVal palletNumber As String, _
                                   ByRef orderLines As DataTable, _
                                   ByRef allocatedLines As DataTable, _
                                   ByRef pallets As DataTable, _
                                   ByRef allocatedPallets As DataTable, _
                                   ByRef errMsg As String, _
                                   ByVal strictMode As Boolean, _
                                   ByVal deviceName As String) As String _
            Implements IPrintingService.DespatchPallet

        Try

            ' Create new despatch
            Dim despBus As New Despatch(MainSysArgs)

            ' Create allocation object
            Dim allocationObj As IOrderPalletValidator = OrderPalletValidatorFactory.GetOrderPalletValidatorInstance(MainSysArgs)

            ' Open pallet
            Dim palletBus As New Pallet(MainSysArgs)

            ' Open despatch record
            Dim result As IMethodResult = despBus.OpenRecord(despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Unable to open despatch record: {0}", result.ErrorMessage))
            End If

            ' Open pallet for despatch
            result = palletBus.OpenRecordByPalletNumber(palletNumber)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Unable to open pallet record: {0}", result.ErrorMessage))
            End If

            ' Check pallet validity for the despatch
            If palletBus.PalletStatusId = PalletStatus.PalletStatusIndex.Despatched Then
                Throw New Exception(String.Format("Unable to despatch pallet {0}: pallet is already despatched.", palletBus.LookupField))
            End If
            ' The pallet must be at the despatch's source facility; for example, a pallet at
            ' facility 2 cannot go on a despatch sourced from facility 5.
            If palletBus.FacilityId <> despBus.SourceFacilityId Then
                Throw New Exception(String.Format("Unable to despatch pallet {0}: pallet is not at the source facility of the despatch.", palletBus.LookupField))
            End If

            ' Initialise for the Order
            allocationObj.Init(New OrderAllocationOptions(MainSysArgs, Nothing, despBus.OrderId, despatchId, OrderAllocationMode.CreateNewDespatch))

            ' Pallet validity checks
            If Not allocationObj.IsPalletValidForDespatch(palletBus.Id, errMsg, False) Then
                ' IsPalletValidForDespatch fills errMsg when it returns False, and that text
                ' becomes the failure message.
                Throw New Exception(errMsg)
            End If

            ' Allocate pallet to despatch
            allocationObj.AllocatePallet(palletBus.Id)

            ' Check if we we are in strict validation mode
            If (despBus.Order.Customer.StrictDespatchValidation AndAlso despBus.Order.Customer.SpecifyDespatchValidation) OrElse _
                    (despBus.SourceFacility.StrictTransferValidation AndAlso despBus.SourceFacility.SpecifyTransferValidation) Then

                ' Check if there are live alerts on the allocation
                errMsg = allocationObj.GetAllocationErrors
                ' This allocation-error check runs only when the customer has both strict and
                ' specify despatch validation set, or the source facility has both strict and
                ' specify transfer validation set. For example, a customer with strict on but
                ' specify off still triggers it if the facility has both flags on.
                If errMsg.Length > 0 Then
                    Throw New Exception(String.Format("Unable to allocated pallet. {0}", errMsg))
                End If

            End If

            ' Check pallet for despatch - note for barcodes we don't need to set the pallet data because despatch
            ' reads this in when it reads the pallet
            Dim palletIdList As New List(Of Integer)
            palletIdList.Add(palletBus.Id)
            ' The despatch allocation is validated for a list that holds just this pallet.
            result = allocationObj.ValidatePalletDespatchAllocation(palletIdList)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Do the despatch
            result = palletBus.DespatchScannedPallet(despatchId, allocationObj, False, deviceName)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Get updated datatables
            If strictMode Then
                ' strictMode selects the full detail query, which refreshes order lines and
                ' pallets, or the loose one, which also refreshes allocatedLines.
                despBus.GetDespatchDetails(orderLines, pallets)
            Else
                despBus.GetDespatchDetailsLoose(orderLines, allocatedLines, pallets)
            End If
            If Registry.AppReg(MainSysArgs).UseAllocatedPalletStatus Then despBus.GetAllocatedPalletsData(allocatedPallets, Nothing)

            Return "True"

        Catch ex As Exception

            errMsg = ex.Message
            Return "False"

        End Try

    End Function

    ''' <summary>
    ''' Handheld counterpart of UndespatchPallet. It takes the pallet by id and returns an empty
    ''' string on success or the error text on failure.
    ''' </summary>
    Function UndespatchHandHeldPallet(ByRef despatchData As DataSet, _
                                      ByVal despatchId As Integer, _
                                      ByVal palletId As Integer) As String Implements IPrintingService.UndespatchHandHeldPallet

        Try

            Dim errMsg As String = ""
            Dim orderLines As DataTable = despatchData.Tables("OrderLines")
            Dim pallets As DataTable = despatchData.Tables("Pallets")
            Dim allocatedPallets As DataTable = despatchData.Tables("AllocatedPallets")

            ' UndespatchPallet takes the pallet id before the despatch id, the reverse of
            ' DespatchPallet's argument order.
            If Not CBool(UndespatchPallet(palletId, despatchId, orderLines, Nothing, pallets, allocatedPallets, errMsg, True, "")) Then
                Throw New Exception(errMsg)
            End If

            Return String.Empty

        Catch ex As Exception

            Return ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Reverses a pallet's despatch. Unlike DespatchPallet, it opens the pallet by id and runs no
    ''' status, facility or allocation checks. DespatchScannedPallet does the work with its third
    ''' argument True, then the same tables are refreshed.
    ''' </summary>
    Public Function UndespatchPallet(ByVal palletId As Integer, _
                            ByVal despatchId As Integer, _
                            ByRef orderLines As DataTable, _
                            ByRef allocatedLines As DataTable, _
                            ByRef pallets As DataTable, _
                            ByRef allocatedPallets As DataTable, _
                            ByRef errMsg As String, _
                            ByVal strictMode As Boolean, _
                            ByVal deviceName As String) As String _
            Implements IPrintingService.UndespatchPallet

        Try

            ' Create new despatch
            Dim despBus As New Despatch(MainSysArgs)

            ' Create allocation object
            Dim allocationObj As IOrderPalletValidator = OrderPalletValidatorFactory.GetOrderPalletValidatorInstance(MainSysArgs)

            ' Open pallet
            Dim palletBus As New Pallet(MainSysArgs)

            ' Open despatch record
            Dim result As IMethodResult = despBus.OpenRecord(despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' String.Format with no placeholders yields just the fixed text, so the result's
                ' ErrorMessage is not part of this message.
                Throw New Exception(String.Format("Unable to open despatch record."))
            End If

            ' Open pallet for despatch
            result = palletBus.OpenRecord(palletId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Unable to open pallet record: {0}", result.ErrorMessage))
            End If

            ' Initialise for the Order
            allocationObj.Init(New OrderAllocationOptions(MainSysArgs, Nothing, despBus.OrderId, despatchId, OrderAllocationMode.CreateNewDespatch))

            ' Undespatch pallet
            result = palletBus.DespatchScannedPallet(despatchId, allocationObj, True, deviceName)
            ' Any failure reported by DespatchScannedPallet is passed to the caller through
            ' errMsg.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Get updated datatables
            If strictMode Then
                despBus.GetDespatchDetails(orderLines, pallets)
            Else
                despBus.GetDespatchDetailsLoose(orderLines, allocatedLines, pallets)
            End If
            If Registry.AppReg(MainSysArgs).UseAllocatedPalletStatus Then despBus.GetAllocatedPalletsData(allocatedPallets, Nothing)

            Return "True"

        Catch ex As Exception

            errMsg = ex.Message
            Return "False"

        End Try

    End Function

    ''' <summary>
    ''' Prints the primary card format for every pallet in palletIds, then optionally a secondary
    ''' format. Each format prints on the printer mapped to the device user and that format.
    ''' </summary>
    Public Function PrintPalletCards(ByRef errMsg As String, _
                                     ByVal primaryCardType As Integer, _
                                     ByVal secondaryCardType As Integer, _
                                     ByVal primaryCardId As Integer, _
                                     ByVal secondaryCardId As Integer, _
                                     ByVal palletIds As Integer(), _
                                     ByVal deviceUserId As Integer) As String _
                    Implements IPrintingService.PrintPalletCards

        Try

            ' Print the primary card
            Dim result As IMethodResult
            Dim bus As New PrinterPalletCardFormatMap(MainSysArgs)
            Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
            With filterArgs
                .AppUserId("=") = deviceUserId
                .PalletCardFormatId("=") = primaryCardId
                .DeletedDate(">") = Now
            End With
            result = bus.OpenRecordByFilterArguments(filterArgs)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = String.Format("Error opening printer map for pallet card format and device user: {0}", result.ErrorMessage)
                ' Returns before anything is printed when no printer map exists for the primary
                ' format.
                Return False
            End If
            Dim labelGenerator As New Reporting.LabelGenerator(MainSysArgs, Nothing)
            labelGenerator.PrintPalletCards(palletIds, primaryCardType, False, 0, bus.Printer, _
                                            primaryCardId, 0, 0, 0, 0, 0, 0D, 0)

            ' Print secondary card
            If secondaryCardId > 0 Then
                ' Clearing resets the shared filter so nothing from the primary lookup carries
                ' into the secondary one. A secondaryCardId of 0 or less skips this block, leaving
                ' a primary-only print.
                filterArgs.Clear()
                With filterArgs
                    .AppUserId("=") = deviceUserId
                    .PalletCardFormatId("=") = secondaryCardId
                    .DeletedDate(">") = Now
                End With
                result = bus.OpenRecordByFilterArguments(filterArgs)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errMsg = String.Format("Error opening printer map for pallet card format and device user: {0}", result.ErrorMessage)
                    ' If the secondary map cannot be opened, the primary cards have already
                    ' printed, yet the call still returns "False" with the map error.
                    Return False
                End If
                ' bus now holds the secondary map, so bus.Printer may differ from the printer used
                ' for the primary cards; a fresh LabelGenerator is used for this run.
                labelGenerator = New Reporting.LabelGenerator(MainSysArgs, Nothing)
                labelGenerator.PrintPalletCards(palletIds, secondaryCardType, False, 0, bus.Printer, _
                                                secondaryCardId, 0, 0, 0, 0, 0, 0D, 0)
            End If

            Return "True"

        Catch ex As Exception

            errMsg = ex.Message
            Return "False"

        End Try

    End Function

#End Region


End Class
