' Serves printing stations and despatch tablets over WCF. Its operations print truck-load reports,
' untip packs, set order payment, comments and prices, and despatch or undespatch stock. They also
' part-allocate pallets and packs, read printing-station configuration, work out bin filling
' weights and load pallets onto trucks. Every operation reaches the business objects through
' MainSysArgs, which runs RadAppInit the first time it is read. That first read sets up the core
' application, data provider, module registration, notification handlers, bulk-operation license
' and disabled session cache before any record is opened. The shared state is _seltaRenApp and
' _sysArgs, both acting as application user 1.
Imports System.Data.Common
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.Web.Hosting
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.DispatchPartPalletAllocationHelper
Imports DorleZa.DataExport
Imports DorleZa.Interfaces
Imports DorleZa.Reporting
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Z.BulkOperations

<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Allowed)>
Partial Public Class PrintingService
    Implements IPrintingService, ServiceContracts.IFreshMobileContract

    ''' <summary>
    ''' Core application built once by RadAppInit; while it is set, RadAppInit skips all of its
    ''' setup.
    ''' </summary>
    Private _seltaRenApp As Torvovia.Core.CoreApplication

#Region "Common Methods"

    ''' <summary>
    ''' Every service method reads the system arguments through here, so the first call of any
    ''' operation triggers RadAppInit; afterwards the cached _sysArgs is returned directly.
    ''' </summary>
    Private ReadOnly Property MainSysArgs() As Torvovia.Core.SystemArguments Implements DorleZaDataService.IPrintingService.MainSysArgs
        Get
            If (_sysArgs Is Nothing) Then
                RadAppInit()
            End If
            Return _sysArgs
        End Get
    End Property
    ' Add ZBulk License
    Private Sub AddZBulkLicense()
        ' The license is added before it is validated; validation is against the SQL Server
        ' provider, and msg receives the reason when it fails.
        Z.BulkOperations.LicenseManager.AddLicense("[LICENSE_NAME]", "[LICENSE_KEY]")
        Dim msg = String.Empty
        If Not Z.BulkOperations.LicenseManager.ValidateLicense(msg, ProviderType.SqlServer) Then
            ' Log validation error
            Dim licenseLog As New AppLog(_sysArgs)
            ' A failed validation is only written to an AppLog record under _sysArgs.AppUserId;
            ' initialisation carries on either way.
            licenseLog.AppLogKey = "ZBulk License Issue"
            licenseLog.AppLogMessage = msg
            licenseLog.AppUserID = CInt(_sysArgs.AppUserId)
            licenseLog.AppLogType = "License validation"
            licenseLog.SaveRecord()
        End If
    End Sub
    ''' <summary>
    ''' Builds the core application from the Web.config in the site's physical root with the
    ''' "Primary" configuration, then gives it a RadDbDataProvider over its own system arguments.
    ''' _sysArgs must be assigned before the install, the license logging and the cache call,
    ''' because each of them uses it.
    ''' </summary>
    Private Sub RadAppInit()
        If _seltaRenApp Is Nothing Then
            Dim direPath = HostingEnvironment.ApplicationPhysicalPath
            _seltaRenApp = New Torvovia.Core.CoreApplication(direPath + "/Web.config", "Primary", False)
            _seltaRenApp.SysArgs.DalvaVanProvider = New Torvovia.Core.RadDbDataProvider(CType(_seltaRenApp.SysArgs, Torvovia.Core.SystemArguments))
            ' The application and the system arguments both run as user 1, so records opened and
            ' saved through this service act as that user.
            _seltaRenApp.AppUserId = 1 'use admin
            _sysArgs = _seltaRenApp.SysArgs
            _seltaRenApp.AutoLogExceptions = True
            _sysArgs.AppUserId = 1 ' Use admin user
            _sysArgs.ErrorLoggingIsEnabled = True
            ' The DorleZa business tables go in after Core's, and the module is registered for GetDataObject.
            Dim installResult As IMethodResult = DorleZaApplication.InstallAndRegister(_sysArgs)
            ' A failed install stops initialisation with an ApplicationException carrying the
            ' install's error message.
            If installResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installResult.ErrorMessage)

            ' Notification handlers are registered against the core application after the business
            ' module is installed.
            NotificationRegistry.Register(_seltaRenApp)

            'Set-up ZBulk License
            AddZBulkLicense()

            'Disable caching
            Application.SessionCache.DisableCache(_sysArgs)
        End If
    End Sub
    ''' <summary>
    ''' Opens the AppUser record for the id and logs the core application in with that user's stored
    ''' name and password. A failed open is returned as it came, a rejected login becomes an
    ''' ApplicationException result, and otherwise a plain Success result is returned.
    ''' </summary>
    Private Function LoginUserByAppId(ByVal appUserId As Integer) As Torvovia.Interfaces.IMethodResult
        Dim appUser = New Torvovia.Core.AppUser(MainSysArgs)
        Dim methodResult As Torvovia.Interfaces.IMethodResult = appUser.OpenRecord(appUserId)
        If (methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success) Then
            Return methodResult
        End If

        Dim loginSuccess As Boolean = MainSysArgs.CoreApp.Login(appUser.AppUserName, appUser.Password, False)
        If (Not loginSuccess) Then
            Return New MethodResult(New ApplicationException("Failed to log in with App User Id"))
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

    Public Function PrintTruckLoadDispatchReport(ByVal truckLoadId As Integer, ByVal printerId As Integer, ByRef errMsg As String) As Boolean Implements IPrintingService.PrintTruckLoadDispatchReport
        ' ReportHelper fills errMsg and supplies the Boolean result.
        Return ReportHelper.PrintTruckLoadDispatchReport(MainSysArgs, truckLoadId, printerId, errMsg)
    End Function

    Public Function UnTipPack(ByVal packId As Integer) As String Implements IPrintingService.UnTipPack
        ' A failed untip is raised as an exception only so the catch can return its message; an
        ' empty string means the pack was untipped.
        Try
            Dim untipResult As IMethodResult = BinTippingHelper.UntipPack(packId, MainSysArgs)
            If untipResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(untipResult.ErrorMessage)
            End If
            untipResult = Nothing
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function GetTaxInvoiceFormats() As DataTable Implements IPrintingService.GetTaxInvoiceFormats
        Return New MarketStoreTaxInvoiceFormat(MainSysArgs).ListAsDataTable()
    End Function

    ''' <summary>
    ''' Finds the despatch by order id, saves the order's comment, then saves the despatch's paid
    ''' flag. Each step has its own result check, and the errMsg prefix shows which step failed.
    ''' </summary>
    Public Function SetOrderDetails(ByRef errMsg As String, ByVal orderId As Integer, ByVal paid As Boolean, ByVal comment As String) As Boolean Implements IPrintingService.SetOrderDetails
        Dim orderDespatch As New Despatch(MainSysArgs)
        Dim despatchFilter As New Despatch.FilterArguments()
        ' Filters on OrderId equal to orderId, so the despatch opened is the one matching that
        ' order.
        despatchFilter.OrderId("=") = orderId
        Dim openResult As IMethodResult = orderDespatch.OpenRecordByFilterArguments(despatchFilter)
        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = "Unable to set despatch paid:" & openResult.ErrorMessage
            Return False
        End If
        openResult = Nothing

        orderDespatch.AccountPaid = paid
        orderDespatch.Order.Comment = comment
        Dim orderSaveResult As IMethodResult = orderDespatch.Order.SaveRecord()
        If orderSaveResult.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = "Unable to set order comments:" & orderSaveResult.ErrorMessage
            Return False
        End If
        orderSaveResult = Nothing

        Dim despatchSaveResult As IMethodResult = orderDespatch.SaveRecord()
        If despatchSaveResult.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = "Unable to set despatch paid:" & despatchSaveResult.ErrorMessage
            Return False
        End If
        despatchSaveResult = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Reuses one OrderLine object, opening each line id in turn and overwriting PricePerUnit. A
    ''' line that cannot be opened or saved does not stop the loop; it only makes the result False,
    ''' so the remaining lines are still updated. An empty dictionary returns True.
    ''' </summary>
    Public Function UpdateOrderLinePrices(ByVal orderLinePrices As Dictionary(Of Integer, Decimal)) As Boolean Implements IPrintingService.UpdateOrderLinePrices
        Dim line As New OrderLine(MainSysArgs)
        Dim allUpdated As Boolean = True
        For Each linePrice As KeyValuePair(Of Integer, Decimal) In orderLinePrices
            If line.OpenRecord(linePrice.Key).Result = IMethodResult.MethodResultStatus.Success Then
                line.PricePerUnit = linePrice.Value
                If line.SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then
                    allUpdated = False
                End If
            Else
                allUpdated = False
            End If
        Next
        Return allUpdated
    End Function

    ''' <summary>
    ''' The product table arrives compressed. Rows with UnitQuantity above zero are despatched from
    ''' inventory and rows at zero or below are undespatched. Order line prices are then updated
    ''' from the full table, and that table goes back compressed. Any failing step sets errMsg and
    ''' returns Nothing; steps already done before it are not reversed by this method.
    ''' </summary>
    Public Function DespatchProducts(ByVal orderId As Integer, ByVal productData As Byte(), Optional ByRef errMsg As String = "", Optional ByRef unavailableStock As String() = Nothing) As Byte() Implements IPrintingService.DespatchProducts
        Dim newPalletId As Integer
        Dim result As IMethodResult
        Dim products As DataTable = DorleZa.BusinessObjects.Util.GetDataTableFromCompressedBytes(productData)
        Dim despatchOrder As New Order(MainSysArgs)
        Dim orderOpenResult As IMethodResult = despatchOrder.OpenRecord(orderId)
        If orderOpenResult.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = orderOpenResult.ErrorMessage
            Return Nothing
        End If
        ' Only the order's first despatch is used for both despatching and undespatching.
        If Not despatchOrder.Despatches.Any() Then
            errMsg = "No despatch found for order"
            Return Nothing
        End If
        Dim despatchId As Integer = CInt(despatchOrder.Despatches.First().ID)

        ' Quantities 5, 0 and -2 give one despatch row and two undespatch rows. CopyToDataTable is
        ' called only when rows exist, since it throws on an empty sequence, so each table stays
        ' Nothing when it has none.
        Dim despatchRows = products.AsEnumerable().Where(Function(dr) dr("UnitQuantity") > 0)
        Dim despatchTable As DataTable = Nothing
        If despatchRows IsNot Nothing AndAlso despatchRows.Count() > 0 Then
            despatchTable = despatchRows.CopyToDataTable()
        End If

        Dim undespatchRows = products.AsEnumerable().Where(Function(dr) dr("UnitQuantity") <= 0)
        Dim undespatchTable As DataTable = Nothing
        If undespatchRows IsNot Nothing AndAlso undespatchRows.Count() > 0 Then
            undespatchTable = undespatchRows.CopyToDataTable()
        End If

        Dim rollUpTable As DataTable = Nothing
        Dim unavailable As New List(Of String)
        Dim palletHelper As New Pallet(MainSysArgs)
        Dim inventory As DataTable = Nothing
        If despatchTable IsNot Nothing Then
            ' Stock is taken from the first despatch's source facility; products that cannot be
            ' supplied come back in unavailable, and roll-up stock is returned in rollUpTable for
            ' the step below.
            inventory = palletHelper.GetInventoryForDespatch(despatchTable, despatchOrder.Despatches.First().SourceFacilityId, rollUpTable, unavailable)
            unavailableStock = unavailable.ToArray()
            Dim validator As New OrderPalletValidator(MainSysArgs)
            ' The validator is initialised in Despatch mode for this order and despatch so the
            ' part pallet below is created under its checks.
            validator.Init(New OrderAllocationOptions(MainSysArgs, Nothing, orderId, despatchId, OrderAllocationMode.Despatch))
            If inventory.Rows.Count > 0 Then
                Dim palletIdColumn As Integer = inventory.Columns.IndexOf("PalletId")
                Dim productIdColumn As Integer = inventory.Columns.IndexOf("ProductId")
                Dim quantityColumn As Integer = inventory.Columns.IndexOf("SelectedQuantity")
                Dim weightColumn As Integer = inventory.Columns.IndexOf("SelectedWeight")
                ' Pallet type and facility come from the first inventory row and apply to the
                ' whole new part pallet; column positions are looked up by name for the helper.
                Dim palletTypeId As Integer = CInt(inventory.Rows(0)("PalletTypeId"))
                Dim facilityId As Integer = CInt(inventory.Rows(0)("FacilityId"))
                result = palletHelper.CreateAndDespatchPartPallet(inventory, newPalletId, palletTypeId, facilityId, palletIdColumn, productIdColumn, quantityColumn, weightColumn, validator, Nothing, True, True, "")
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = result.ErrorMessage
                    Return Nothing
                End If
            End If
            If rollUpTable.Rows.Count > 0 Then
                ' Roll-up stock is despatched on its own roll-up pallet under the despatch
                ' transaction type.
                result = palletHelper.CreateAndDespatchRollUpPallet(rollUpTable, despatchId, DorleZaConstants.TransTypeIndex.DespatchRollUpPallet)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = result.ErrorMessage
                    Return Nothing
                End If
            End If
        End If

        If undespatchTable IsNot Nothing Then
            ' errMsg is cleared first because GetInventoryForUndespatch reports problems by
            ' writing into it; any non-empty value afterwards stops the method.
            errMsg = String.Empty
            Dim undespatchInventory As DataTable = palletHelper.GetInventoryForUndespatch(undespatchTable, despatchId, rollUpTable, errMsg)
            If errMsg <> String.Empty Then
                Return Nothing
            End If
            If undespatchInventory.Rows.Count > 0 Then
                ' Packs found for undespatch are taken off the despatch; roll-up stock is then
                ' handled with the undespatch transaction type, using rollUpTable as refilled by
                ' the undespatch inventory call.
                result = palletHelper.UndespatchPartPalletPacks(undespatchInventory, despatchId)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = result.ErrorMessage
                    Return Nothing
                End If
            End If
            If rollUpTable.Rows.Count > 0 Then
                result = palletHelper.CreateAndDespatchRollUpPallet(rollUpTable, despatchId, DorleZaConstants.TransTypeIndex.UndespatchRollUpPallet)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = result.ErrorMessage
                    Return Nothing
                End If
            End If
        End If

        palletHelper = Nothing
        ' Prices are updated from the whole incoming table, undespatched rows included, and that
        ' same table is what the caller receives.
        result = despatchOrder.UpdateOrderlinePrices(products)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return Nothing
        End If
        Return DorleZa.BusinessObjects.Util.GetCompressedDataTableBytes(products)
    End Function

    Public Function PartAllocatePallet(ByVal despatchId As Integer, ByVal palletNumber As String) As String Implements IPrintingService.PartAllocatePallet
        ' These part-allocation calls return only the ErrorMessage of the Despatcher result, not
        ' its status.
        Return New Despatcher(MainSysArgs).DespatchPallet(despatchId, palletNumber).ErrorMessage
    End Function

    Public Function PartAllocatePack(ByVal despatchId As Integer, ByVal packNumber As String, ByVal destinationPalletNumber As String) As String Implements IPrintingService.PartAllocatePack
        Return New Despatcher(MainSysArgs).DespatchPack(despatchId, packNumber, destinationPalletNumber).ErrorMessage
    End Function

    Public Function RemovePartAllocatePack(ByVal despatchId As Integer, ByVal packNumber As String, ByVal allocateMode As Boolean) As String Implements IPrintingService.RemovePartAllocatePack
        Return New Despatcher(MainSysArgs).UndespatchPack(despatchId, packNumber, allocateMode).ErrorMessage
    End Function

    ''' <summary>
    ''' The despatch's part-allocated pallets and its despatched packs, as the tables
    ''' PartAllocatedPallets and DespatchedPacks.
    ''' </summary>
    Public Function GetDispatchPartAllocationData(ByVal despatchId As Integer) As DataSet Implements IPrintingService.GetDispatchPartAllocationData
        Dim ds As New DataSet
        Dim partPalletsDt As DataTable = New DespatchAllocatePartPallet(MainSysArgs).ListAsDataTableByDespatchId(despatchId, Now)
        ' Callers find the two tables by these names.
        partPalletsDt.TableName = "PartAllocatedPallets"
        Dim packsDt As DataTable = New Despatch(MainSysArgs).FetchListofDespatchedPacks(despatchId)
        packsDt.TableName = "DespatchedPacks"
        ds.Tables.Add(partPalletsDt)
        ds.Tables.Add(packsDt)
        Return ds
    End Function

    Public Function GetPrintingStationInfo(ByVal printingStationId As Integer, ByVal stream As Byte()) As Byte() Implements IPrintingService.GetPrintingStationInfo
        Try
            ' A station with any area using a custom print format is configured from the custom
            ' view; other stations use the standard view. Both receive the caller's stream bytes.
            If New PrintingStationArea(MainSysArgs, Nothing).CountPrintingStationAreaUsingCustomPrintFormat(printingStationId) > 0 Then
                Return New vw_PrintingStationConfigurationCustom(MainSysArgs, Nothing).GetConfigurationForCurrentlyActivatedPackrun(printingStationId, stream)
            End If
            Return New vw_PrintingStationConfiguration(MainSysArgs, Nothing).GetConfigurationForCurrentlyActivatedPackrun(printingStationId, stream)
        Catch ex As CommunicationException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(ex.Message)
        End Try
    End Function

    Public Function GetPrintingStationName(ByVal printingStationId As Integer) As String Implements IPrintingService.GetPrintingStationName
        Dim station As New PrintingStation(MainSysArgs, Nothing)
        Dim stationFilter As New PrintingStation.FilterArguments()
        stationFilter.Id("=") = printingStationId
        ' Only PrintingStationName is loaded; a station that cannot be opened yields an empty name
        ' rather than an error.
        If Not station.OpenRecordWithProperties(stationFilter, New String() {"PrintingStationName"}).IsSuccessful Then
            Return String.Empty
        End If
        Return station.PrintingStationName
    End Function

    ''' <summary>
    ''' Returns the multiple-quantities flag and the mapping table. A failed open, a display mode id
    ''' of -1 or an empty mapping table each give False with Nothing.
    ''' </summary>
    Public Function GetPrintingAreaCustomDisplayMode(ByVal printingStationAreaId As Integer) As Tuple(Of Boolean, DataTable) Implements IPrintingService.GetPrintingAreaCustomDisplayMode
        Dim area As New PrintingStationArea(MainSysArgs, Nothing)
        If Not area.OpenRecord(printingStationAreaId).IsSuccessful Then
            Return New Tuple(Of Boolean, DataTable)(False, Nothing)
        End If

        Dim displayModeId As Integer = area.PrintingAreaCustomDisplayModeId
        If displayModeId <> -1 Then
            Dim mappings As DataTable = New PrintingAreaCustomDisplayModeMapping(MainSysArgs, Nothing).CreateMappingDataTable(MainSysArgs, displayModeId)
            If mappings.Rows.Count > 0 Then
                ' The flag is read from the first mapping row only and its column is then removed,
                ' so the returned table holds just the mappings and the flag travels as the
                ' tuple's first item.
                Dim allowMultipleQuantities As Boolean = mappings.Rows(0).NzInt("AllowMultipleQuantities") <> 0
                mappings.Columns.Remove("AllowMultipleQuantities")
                Return New Tuple(Of Boolean, DataTable)(allowMultipleQuantities, mappings)
            End If
            Return New Tuple(Of Boolean, DataTable)(False, Nothing)
        End If
        Return New Tuple(Of Boolean, DataTable)(False, Nothing)
    End Function

    ''' <summary>
    ''' Weight is value divided by the product's TCE, times NettWeight from the product's link to
    ''' the pallet type. Value 12, TCE 4 and NettWeight 18.5 give 3 × 18.5 = 55.5. A missing
    ''' product, a missing link or a zero TCE returns 0 instead of failing.
    ''' </summary>
    Public Function CalculateBinFillingWeightByProduct(ByVal productId As Integer, ByVal palletTypeId As Integer, ByVal value As Decimal) As Decimal Implements IPrintingService.CalculateBinFillingWeightByProduct
        Dim binProduct As New Product(MainSysArgs, Nothing)
        Dim productFilter As New Product.FilterArguments()
        productFilter.Id("=") = productId
        If Not binProduct.OpenRecordWithProperties(productFilter, New String() {"TCE"}).IsSuccessful Then
            Return 0D
        End If

        Dim palletTypeLink As New ProductToPalletType(MainSysArgs, Nothing)
        Dim linkFilter As New ProductToPalletType.FilterArguments()
        linkFilter.ProductId("=") = productId
        linkFilter.PalletTypeId("=") = palletTypeId
        If Not palletTypeLink.OpenRecordWithProperties(linkFilter, New String() {"NettWeight"}).IsSuccessful Then
            Return 0D
        End If
        ' Checked before dividing, since Decimal division by zero throws.
        If binProduct.Tce = 0D Then
            Return 0D
        End If
        Return (value / binProduct.Tce) * palletTypeLink.NettWeight
    End Function

    Public Function CalculateBinFillingWeightByPrintingStation(ByVal printingStationId As Integer, ByVal productId As Integer, ByVal palletTypeId As Integer, ByVal value As Decimal) As Decimal Implements IPrintingService.CalculateBinFillingWeightByPrintingStation
        Return 0D
    End Function

    ''' <summary>
    ''' A non-zero pack job uses the job's DistancePerBin in place of TCE: value 30, DistancePerBin
    ''' 10 and NettWeight 20 give 60. A pack job id of 0 falls back to the product-based
    ''' calculation.
    ''' </summary>
    Public Function CalculateBinFillingWeightByPackJob(ByVal packJobId As Integer, ByVal productId As Integer, ByVal palletTypeId As Integer, ByVal value As Decimal) As Decimal Implements IPrintingService.CalculateBinFillingWeightByPackJob
        If packJobId <> 0 Then
            Dim job As New PackJob(MainSysArgs, Nothing)
            Dim jobFilter As New PackJob.FilterArguments()
            jobFilter.Id("=") = packJobId
            If Not job.OpenRecordWithProperties(jobFilter, New String() {"DistancePerBin"}).IsSuccessful Then
                Return 0D
            End If

            Dim palletTypeLink As New ProductToPalletType(MainSysArgs, Nothing)
            Dim linkFilter As New ProductToPalletType.FilterArguments()
            linkFilter.ProductId("=") = productId
            linkFilter.PalletTypeId("=") = palletTypeId
            If Not palletTypeLink.OpenRecordWithProperties(linkFilter, New String() {"NettWeight"}).IsSuccessful Then
                Return 0D
            End If
            ' Checked before dividing, since Decimal division by zero throws.
            If job.DistancePerBin = 0D Then
                Return 0D
            End If
            Return (value / job.DistancePerBin) * palletTypeLink.NettWeight
        End If
        Return CalculateBinFillingWeightByProduct(productId, palletTypeId, value)
    End Function

    ''' <summary>
    ''' Groups view rows by truck load, despatch and despatch pallet and keeps one row per group:
    ''' the row with the largest Quantity, with Quantity replaced by the group's total. Quantities
    ''' 3, 7 and 2 keep the 7 row, now carrying 12; on a tie the earliest row wins.
    ''' </summary>
    Public Function GetTruckLoadDespatchingList(ByVal facilityId As Integer, ByRef validateTruckSpaces As Boolean, Optional ByVal loadDate As Date? = Nothing) As DataTable Implements IPrintingService.GetTruckLoadDespatchingList
        Dim loadFilter As New vw_TabletTruckLoadDespatchingData.FilterArguments()
        Dim loads, despatchingList As DataTable
        With loadFilter
            If loadDate.HasValue Then
                ' With a date, loads are limited to that whole day; without one, every date for
                ' the facility is listed.
                .TruckLoadDateRangeSet(loadDate.Value.StartOfDay(), loadDate.Value.EndOfDay())
            End If
            .FacilityId("=") = facilityId
        End With
        loads = New vw_TabletTruckLoadDespatchingData(MainSysArgs, Nothing).ListAsDataTable(loadFilter)
        ' Clone copies only the schema, so ImportRow can add the chosen rows to an empty table of
        ' the same shape.
        despatchingList = loads.Clone()

        For Each palletGroup In loads.AsEnumerable().GroupBy(Function(dr) New With {Key .TruckLoadId = dr.NzInt("TruckLoadId"), Key .DespatchId = dr.NzInt("DespatchID"), Key .DespatchPalletId = dr.NzInt("DespatchPalletId")})
            Dim largestRow As DataRow = palletGroup.First()
            For Each row As DataRow In palletGroup
                If row.NzInt("Quantity") > largestRow.NzInt("Quantity") Then
                    largestRow = row
                End If
            Next
            largestRow("Quantity") = palletGroup.AsEnumerable().Sum(Function(dr) dr.NzInt("Quantity"))
            despatchingList.ImportRow(largestRow)
        Next

        ' validateTruckSpaces is an output parameter, set from the registry setting for whether
        ' the number of spaces on a truck is validated.
        validateTruckSpaces = Registry.AppReg(MainSysArgs).ValidateNumberOfSpacesOnTruck
        Return despatchingList
    End Function

    <System.Web.Services.WebMethod(Description:="Updates an existing truck load")>
    Public Function UpdateTruckLoad(ByVal truckLoadModel As TruckLoadModel) As WebServiceResult Implements IPrintingService.UpdateTruckLoad
        ' Only ActualDepartureDate is copied from the model. ThrowIfError turns a failed open or
        ' save into a MethodResultException, whose message is returned with the error flag set;
        ' success returns a fixed message with the flag False.
        Try
            Dim existingLoad As New TruckLoad(MainSysArgs)
            existingLoad.OpenRecord(truckLoadModel.TruckLoadId).ThrowIfError()
            existingLoad.ActualDepartureDate = truckLoadModel.ActualDepartureDate
            existingLoad.SaveRecord().ThrowIfError()
        Catch ex As MethodResultException
            Return New WebServiceResult(ex.MethodResult.ErrorMessage, True)
        Catch ex As Exception
            Return New WebServiceResult(ex.Message, True)
        End Try
        Return New WebServiceResult("Truck Load updated successfully", False)
    End Function

    Public Function SetTruckLoadActualDepartureDate(ByVal departureDate As Date) As Boolean Implements IPrintingService.SetTruckLoadActualDepartureDate
        Return False
    End Function

    Public Function LoadPalletOntoTruck(ByVal facilityId As Integer, ByVal truckLoadId As Integer, ByVal palletNumber As String) As String Implements IPrintingService.LoadPalletOntoTruck
        ' Returns only the ErrorMessage of the TruckLoadPallet result; unloading below works the
        ' same way.
        Return New TruckLoadPallet(MainSysArgs, Nothing).LoadPalletOnTruck(facilityId, truckLoadId, palletNumber).ErrorMessage
    End Function

    Public Function UnloadPalletFromTruck(ByVal facilityId As Integer, ByVal truckLoadId As Integer, ByVal palletNumber As String) As String Implements IPrintingService.UnloadPalletFromTruck
        Return New TruckLoadPallet(MainSysArgs, Nothing).RemovePalletFromTruck(facilityId, truckLoadId, palletNumber).ErrorMessage
    End Function

End Class
