' Exposes service operations for the mobile and tablet clients. Each operation builds business
' objects from the MainSysArgs member, reads feature switches through Registry.AppReg, and shapes
' the outcome for the wire. Failures are reported in three ways: a message string that is empty on
' success, an ApplicationException, or a Nothing table when a feature is switched off. Callers
' therefore need to know which convention each operation uses. FinaliseOrder is the only
' multi-step write kept in one transaction: GetProductOrderLineData first tags each invoice row
' with its order line and batch, and invoicing of the order's despatch follows.
Imports System.Data.Common
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class PrintingService
    Implements IPrintingService, ServiceContracts.IFreshMobileContract

#Region "Printers and Label Types"

    ''' <summary>
    ''' Looks up the pallet and returns the label type set on the pallet's product.
    ''' </summary>
    Private Function IPrintingService_GetDefaultLabelTypeFromPalletId(ByVal palletId As Integer) As Integer Implements IPrintingService.GetDefaultLabelTypeFromPalletId
        Dim pl As New DorleZa.BusinessObjects.Pallet
        pl.OpenRecord(palletId)
        Return pl.Product.LabelTypeId
    End Function

    ''' <summary>
    ''' Looks up the pack by its pack number and returns the label type of the pack's product.
    ''' </summary>
    Private Function IPrintingService_GetDefaultLabelTypeFromPackNumber(ByVal packNumber As String) As Integer Implements IPrintingService.GetDefaultLabelTypeFromPackNumber
        Dim pk As New DorleZa.BusinessObjects.Pack
        pk.OpenRecordByPackNumber(packNumber)
        Return pk.Product.LabelTypeId
    End Function

    ''' <summary>
    ''' Turns a scanned pack number into the pack's internal record id.
    ''' </summary>
    Private Function IPrintingService_GetPackIdFromPackNumber(ByVal packNumber As String) As Integer Implements IPrintingService.GetPackIdFromPackNumber
        Dim pk As New DorleZa.BusinessObjects.Pack
        pk.OpenRecordByPackNumber(packNumber)
        Return pk.ID
    End Function

#End Region

    ''' <summary>
    ''' Returns the printer id from the label printer default that matches the user, and also the
    ''' label type when that switch is on. Returns -1 when no default record opens.
    ''' </summary>
    Private Function IPrintingService_GetPrinter(ByRef errMsg As String, labelTypeId As Integer, appUserId As Integer) As Integer Implements IPrintingService.GetPrinter
        Dim lpd As New LabelPrinterDefaults
        Dim mr As IMethodResult
        Dim fa As New LabelPrinterDefaults.FilterArguments
        ' A user id of zero or less falls back to the session user. For example, appUserId 0
        ' filters on MainSysArgs.AppUserId.
        fa.AppUserId("=") = If(appUserId <= 0, MainSysArgs.AppUserId, appUserId)

        If Registry.AppReg(MainSysArgs).SelectPrinterByLabelType Then
            fa.LabelTypeId("=") = labelTypeId
            ' A label type of 0, or any value below -1, records a message in errMsg, but the
            ' lookup below still runs with that filter. A value of -1 raises no message.
            If fa.LabelTypeId("=") < -1 Or fa.LabelTypeId("=") = 0 Then
                errMsg = "Failed to open default printer for user and label type"
            End If
        End If

        mr = lpd.OpenRecordByFilterArguments(fa)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = "Failed to open printer record: " & mr.ErrorMessage
            Return -1
        End If

        Return lpd.PrinterId
    End Function

    ''' <summary>
    ''' True only when the pack's pack job belongs to a packrun whose status is Completed.
    ''' </summary>
    Private Function IPrintingService_IsFromCompletedPackrunByPackId(ByVal packId As String) As Boolean Implements IPrintingService.IsFromCompletedPackrunByPackId
        Dim p As New Pack
        p.OpenRecord(packId)

        If p.PackJob.Packrun.PackrunStatusId = PackrunStatus.PackrunStatusIndex.Completed Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "EnableAllocatedPalletStatus"
    ''' <summary>
    ''' Returns the registry flag as "True" or "False" text, not as a Boolean.
    ''' </summary>
    Public Function GetUseAllocatedPalletStatusSetting() As String Implements IPrintingService.GetUseAllocatedPalletStatusSetting
        Return Registry.AppReg(MainSysArgs).UseAllocatedPalletStatus.ToString
    End Function
#End Region

#Region "Despatch Loading Complete"
    ''' <summary>
    ''' Sets or clears the despatch's loading-complete flag and saves it. Returns an empty string on
    ''' success or the first error message.
    ''' </summary>
    Public Function SetDespatchLoadingComplete(despatchId As Integer, complete As Boolean) As String Implements IPrintingService.SetDespatchLoadingComplete
        Try
            Dim d As New Despatch(Me.MainSysArgs)

            Dim mr As IMethodResult
            mr = d.OpenRecord(despatchId)
            Select Case mr.Result
                Case IMethodResult.MethodResultStatus.Successful
                    'ok do nothing

                Case Else
                    ' Throwing here jumps to the Catch, so a despatch that fails to open is never
                    ' modified or saved.
                    Throw New Exception(mr.ErrorMessage)

            End Select

            mr = Nothing

            d.LoadingComplete = complete
            mr = d.SaveRecord
            Select Case mr.Result
                Case IMethodResult.MethodResultStatus.Successful
                    'ok do nothing

                Case Else
                    Throw New Exception(mr.ErrorMessage)

            End Select
            mr = Nothing

            Return String.Empty

        Catch ex As Exception
            Return ex.Message

        End Try
    End Function
#End Region


#Region "Temperatures"
    ''' <summary>
    ''' Passes the client's temperature rows to the pallet logic under the pallet number. Returns an
    ''' empty string on success or the error message.
    ''' </summary>
    Public Function CreatePalletTemperatures(palletNumber As String, palletData As DataTable) As String Implements IPrintingService.CreatePalletTemperatures
        Try
            Dim p As New Pallet(Me.MainSysArgs)

            Dim mr As IMethodResult
            mr = p.CreatePalletTemperatures(palletNumber, palletData)
            Select Case mr.Result
                Case IMethodResult.MethodResultStatus.Successful
                    'ok do nothing

                Case Else
                    Throw New Exception(mr.ErrorMessage)

            End Select

            Return String.Empty

        Catch ex As Exception
            Return ex.Message

        End Try
    End Function


    Public Function EnableTemperatures() As Boolean Implements IPrintingService.EnableTemperatures
        Return Registry.AppReg(Me.MainSysArgs, Nothing).EnableTemperatures

    End Function


    ''' <summary>
    ''' Gives clients the server's local clock, so that times recorded on devices can be compared
    ''' with server time.
    ''' </summary>
    Public Function GetServerDateTime() As DateTime Implements IPrintingService.GetServerDateTime
        Return Now
    End Function

    ''' <summary>
    ''' Returns the pallet's temperature rows. Returns Nothing when temperatures are switched off,
    ''' and throws when the pallet cannot be opened or its pallet type has no temperature set.
    ''' </summary>
    Public Function GetPalletTemperatureDt(palletNumber As String) As DataTable Implements IPrintingService.GetPalletTemperatureDt
        If Not Registry.AppReg(Me.MainSysArgs).EnableTemperatures Then
            Return Nothing
        End If

        Dim palletRecord As New Pallet(Me.MainSysArgs)
        Dim mr As IMethodResult
        mr = palletRecord.OpenRecordByPalletNumber(palletNumber)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(String.Format("Error opening pallet record {0}: {1}", palletNumber, mr.ErrorMessage))
        End If

        ' A TemperatureSetId of zero or less means the pallet type has no readings to enter, so
        ' editing is refused.
        If palletRecord.PalletType.TemperatureSetId <= 0 Then
            'there are no temperatures to enter
            Throw New ApplicationException(String.Format("Pallet type {0} has no pallet temperature set assigned, cannot edit pallet temperatures.", palletRecord.PalletType.PalletTypeDescription))
        End If
        mr = Nothing

        Dim pt As New PalletTemperature(Me.MainSysArgs)
        Return pt.FetchPalletTemperatureData(palletNumber)
    End Function

    ''' <summary>
    ''' Works like GetPalletTemperatureDt but skips the temperature-set check, so pallet types
    ''' without a set still return their data.
    ''' </summary>
    Public Function GetPalletTemperatureDtNoTempValidation(palletNumber As String) As DataTable Implements IPrintingService.GetPalletTemperatureDtNoTempValidation
        If Not Registry.AppReg(Me.MainSysArgs).EnableTemperatures Then
            Return Nothing
        End If

        Dim palletRecord As New Pallet(Me.MainSysArgs)
        Dim mr As IMethodResult
        mr = palletRecord.OpenRecordByPalletNumber(palletNumber)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(String.Format("Error opening pallet record {0}: {1}", palletNumber, mr.ErrorMessage))
        End If

        mr = Nothing

        Dim pt As New PalletTemperature(Me.MainSysArgs)
        Return pt.FetchPalletTemperatureData(palletNumber)
    End Function

    ''' <summary>
    ''' Temperature rows keyed by bin number for a harvest event. Like the other fetches, returns
    ''' Nothing when temperatures are switched off.
    ''' </summary>
    Public Function GetPalletTemperatureDtForHarvestEvent(binNumber As String) As DataTable Implements IPrintingService.GetPalletTemperatureDtForHarvestEvent
        If Not Registry.AppReg(Me.MainSysArgs).EnableTemperatures Then
            Return Nothing
        End If

        Dim pt As New PalletTemperature(Me.MainSysArgs)
        Return pt.FetchPalletTemperatureDataForHarvestEvent(binNumber)

    End Function

#End Region

#Region "Field Pack Quality"

    ''' <summary>
    ''' Returns the registry flag as "True" or "False" text.
    ''' </summary>
    Public Function EnableFieldPackQuality() As String Implements IPrintingService.EnableFieldPackQuality
        Return Registry.AppReg(Me.MainSysArgs, Nothing).EnableFieldPackQuality.ToString
    End Function

    ''' <summary>
    ''' Returns the selectable field pack qualities, and passes the registry default id back through
    ''' the ByRef argument.
    ''' </summary>
    Public Function GetFieldPackQuality(ByRef defaultFieldPackQualityId As Integer) As DataTable Implements IPrintingService.GetFieldPackQuality
        Dim r = Registry.AppReg(Me.MainSysArgs)
        defaultFieldPackQualityId = r.DefaultFieldPackQualityId
        Dim fa As New FieldPackQuality.FilterArguments
        ' DeletedDate >= Now keeps only records not yet deleted. Id > 0 drops rows whose id is
        ' zero or negative.
        fa.DeletedDate(">=") = Now
        fa.Id(">") = 0
        Dim fpq As New FieldPackQuality(Me.MainSysArgs)

        Return fpq.FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' Sets the field pack quality of one pack identified by its pack number. Returns an empty
    ''' string on success or a prefixed error message.
    ''' </summary>
    Public Function UpdateFieldPackQuality(packNumber As String, fieldPackQualityId As Integer) As String Implements IPrintingService.UpdateFieldPackQuality

        Try
            Dim p As New Pack(Me.MainSysArgs)

            Dim mr As IMethodResult
            mr = p.OpenRecordByPackNumber(packNumber)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Error opening pack record - {0}", _
                                mr.ErrorMessage))
            End If
            mr = Nothing


            ' SetFieldPackQuality works on a list of pack ids, so the single opened pack id is
            ' wrapped in a one-item list.
            Dim packsToUpdate As New List(Of Integer)({p.ID})
            mr = p.SetFieldPackQuality(packsToUpdate, fieldPackQualityId)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Error updating field quality - {0}", mr.ErrorMessage))
            End If
            mr = Nothing

            Return String.Empty

        Catch ex As Exception
            Return ex.Message

        End Try
    End Function

#End Region

#Region "Pick Rates"
    ''' <summary>
    ''' True only when both the registry switch and the receipt's supplier require a pick rate. The
    ''' Boolean result is converted to "True" or "False" text for the String return.
    ''' </summary>
    Public Function UsePickRate(receiptId As Integer) As String Implements IPrintingService.UsePickRate

        Dim s As New Supplier
        Dim supplierId As Integer = GetSupplierIdByReceiptId(receiptId)
        s.OpenRecord(supplierId)

        Return Registry.AppReg(MainSysArgs).UsePickRate AndAlso s.RequiresPickRate
    End Function

    Public Function UsePackagingTagsForPalletisation() As Boolean Implements IPrintingService.UsePackagingTagsForPalletisation
        Return Registry.AppReg(MainSysArgs).UsePackagingTagsForPalletisation
    End Function


    ''' <summary>
    ''' Opens the inwards receipt and returns its supplier id. UsePickRate uses this to find which
    ''' supplier to check.
    ''' </summary>
    Public Function GetSupplierIdByReceiptId(receiptId As Integer) As Integer Implements IPrintingService.GetSupplierIdByReceiptId
        Dim li As New InwardsReceipt
        li.OpenRecord(receiptId)
        Return li.SupplierId
    End Function

    ''' <summary>
    ''' Returns active pick rates, excluding rows with ids of zero or below. Naming the table
    ''' "PickRate" lets the client pick it out after serialisation.
    ''' </summary>
    Public Function GetPickRateDatatable() As DataTable Implements IPrintingService.GetPickRateDatatable
        Dim fa As New PickRate.FilterArguments
        ' A strict ">" on DeletedDate excludes a record whose deleted date equals the current
        ' moment. The >= used for field pack qualities would keep such a record.
        fa.DeletedDate(">") = Now
        fa.Id(">") = 0

        Dim pr As New PickRate(Me.MainSysArgs)
        Dim dt As DataTable = pr.FetchListForComboControl(fa)
        dt.TableName = "PickRate"
        Return dt
    End Function

    Public Function GetDefaultPickRate() As Integer Implements IPrintingService.GetDefaultPickRate
        Return Registry.AppReg(MainSysArgs).DefaultPickRateId
    End Function

#End Region

#Region "Pickers"

    ''' <summary>
    ''' Returns pickers that are not deleted, have a positive id and belong to the current payroll
    ''' season, named "Picker" for the client.
    ''' </summary>
    Public Function GetPickers() As DataTable Implements IPrintingService.GetPickers
        Dim fa As New Picker.FilterArguments
        fa.DeletedDate(">") = Now
        fa.Id(">") = 0
        fa.PayrollSeasonId("=") = PayrollSeason.GetCurrentPayrollSeasonId(Me.MainSysArgs, Nothing)

        Dim p As New Picker(MainSysArgs)
        Dim dt As DataTable = p.FetchListForMobile(fa)
        dt.TableName = "Picker"
        Return dt
    End Function

#End Region

#Region "Pallet Types"

    ''' <summary>
    ''' Same list as the overload below, but without the rows whose id is zero or below.
    ''' </summary>
    Public Function GetPalletTypesDatatable() As DataTable Implements IPrintingService.GetPalletTypesDatatable
        Return GetPalletTypesDatatableIncludingNa(False)
    End Function

    ''' <summary>
    ''' With includeNa True the Id &gt; 0 filter is left off, so rows with ids of zero or below are
    ''' returned along with the rest. Deleted pallet types are always excluded.
    ''' </summary>
    Public Function GetPalletTypesDatatableIncludingNa(includeNa As Boolean) As DataTable Implements IPrintingService.GetPalletTypesDatatableIncludingNa

        Dim fa As New PalletType.FilterArguments
        fa.DeletedDate(">") = Now

        If includeNa = False Then
            fa.Id(">") = 0
        End If

        Dim pt As New PalletType(Me.MainSysArgs)

        Return pt.FetchListForTabletComboControl(fa)
    End Function

    Public Function EnablePalletTypeChange() As Boolean Implements IPrintingService.EnablePalletTypeChange
        Return Registry.AppReg(Me.MainSysArgs).EnablePalletTypeChange
    End Function

#End Region


#Region "Syncing"


    ''' <summary>
    ''' Hands the device's bin, pack, pallet and temperature tables to
    ''' PreprintedBinReceiptDataProcessor. The ByRef receipt and pallet tables carry back whatever
    ''' the processor assigns. Only the result's error message is returned.
    ''' </summary>
    Public Function SyncPickerBins(ByRef receiptDt As DataTable, _
                        packDt As DataTable, _
                        harvestDate As Date, _
                        ByRef palletDt As DataTable, _
                        tempDt As DataTable) As String Implements IPrintingService.SyncPickerBins

        Return PreprintedBinReceiptDataProcessor.SyncPickerBins(MainSysArgs, receiptDt, packDt, harvestDate, palletDt, tempDt).ErrorMessage

    End Function

    ''' <summary>
    ''' Returns "True" when the pallet number opens a record. Any other outcome, whether not found
    ''' or an error, gives "False".
    ''' </summary>
    Private Function IPrintingService_PalletRecordExists(palletNumber As String) As String Implements IPrintingService.PalletRecordExists
        Dim p As New Pallet(MainSysArgs)
        Dim mr As IMethodResult = p.OpenRecordByPalletNumber(palletNumber)
        If mr.Result = IMethodResult.MethodResultStatus.Successful Then
            Return True.ToString
        Else
            Return False.ToString
        End If

    End Function

    ''' <summary>
    ''' Converts the id array to a list and returns the synced bin rows for those receipts.
    ''' </summary>
    Public Function SyncReceiptsToDevice(receiptIds() As Integer) As DataTable Implements IPrintingService.SyncReceiptsToDevice

        Dim r As New InwardsReceipt(Me.MainSysArgs)
        Return r.FetchReceiptSynedBins(receiptIds.ToList)
    End Function


    ''' <summary>
    ''' Delegates to InwardsReceipt to report whether the receipt is linked to a purchase order.
    ''' </summary>
    Public Function HasPurchaseOrder(receiptId As Integer) As Boolean Implements IPrintingService.HasPurchaseOrder
        Dim ir As New InwardsReceipt(MainSysArgs)
        Return ir.HasPurchaseOrder(receiptId)
    End Function

    Public Function WarnWhenRepalletisingOnTablet() As String Implements IPrintingService.WarnWhenRepalletisingOnTablet
        Return Registry.AppReg(MainSysArgs).WarnWhenRepalletisingOnTablet.ToString
    End Function

#End Region

#Region "Load Config"

    ''' <summary>
    ''' Builds an empty table with one column per requested setting name, then lets LoadAppSettings
    ''' fill it. An empty array yields a table with no columns.
    ''' </summary>
    Public Function GetLiveAppSettings(settingNames() As String) As System.Data.DataTable Implements IPrintingService.GetLiveAppSettings

        Dim settingDt As New DataTable

        For Each settingName As String In settingNames
            Dim col As New DataColumn
            col.ColumnName = settingName
            ' Columns.Add throws DuplicateNameException when the same setting name appears twice,
            ' so each name must be unique.
            settingDt.Columns.Add(col)
        Next

        LoadAppSettings(settingDt)

        ' A DataTable needs a name before it can be XML-serialised for the reply.
        settingDt.TableName = "SettingDt"

        Return settingDt

    End Function

#End Region

#Region "Pallet Weights"

    ''' <summary>
    ''' Checks in order that the pallet exists, is instore and holds inwards product. Returns the
    ''' first failing message, or an empty string when the scan may be weighed.
    ''' </summary>
    Public Function ValidatePalletWeightScan(palletNumber As String) As String Implements IPrintingService.ValidatePalletWeightScan
        Try
            Dim p As New Pallet(MainSysArgs)
            Dim mr As IMethodResult
            mr = p.OpenRecordByPalletNumber(palletNumber)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(mr.ErrorMessage)

            End If

            If p.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                Throw New Exception("Only instore pallets can be weighed.")
            End If

            If Not p.Product.InwardsProduct Then
                Throw New Exception("Only inwards product can be weighed.")
            End If

            Return String.Empty

        Catch ex As Exception
            Return ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Records the pallet's weight through Pallet.UpdateWeight. The ByRef palletData carries back
    ''' whatever that call assigns. Returns an empty string on success or the error message.
    ''' </summary>
    Public Function UpdatePalletWeight(palletNumber As String, palletWeight As Decimal, ByRef palletData As DataTable) As String Implements IPrintingService.UpdatePalletWeight

        Try
            Dim p As New Pallet(MainSysArgs)
            Dim mr As IMethodResult
            mr = p.UpdateWeight(palletNumber, palletWeight, palletData, False)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(mr.ErrorMessage)

            End If
            mr = Nothing

            Return String.Empty

        Catch ex As Exception
            Return ex.Message

        End Try

    End Function

#End Region

#Region "Load Pallets"

    ''' <summary>
    ''' Returns the registry switch that enables flexible truck loading.
    ''' </summary>
    Public Function FlexibleTruckLoading() As Boolean Implements IPrintingService.FlexibleTruckLoading
        Return Registry.AppReg(MainSysArgs).FlexibleTruckLoading
    End Function

    ''' <summary>
    ''' Looks up the scanned pallet in the truck-load picking list view. Returns Nothing rather than
    ''' an empty table when no row matches, so callers test for Nothing.
    ''' </summary>
    Public Function GetNewTruckLoadPalletTable(barCode As String) As DataTable Implements IPrintingService.GetNewTruckLoadPalletTable
        Dim vts As New vw_TruckLoadPickingList(Me.MainSysArgs, Nothing)

        Dim dt As DataTable

        Dim fa As New vw_TruckLoadPickingList.FilterArguments
        fa.PalletNumber("=") = barCode

        dt = vts.ListAsDataTable(fa)

        If dt.Rows.Count = 0 Then
            Return Nothing
        Else
            Return dt
        End If

    End Function

#End Region

#Region "Pick Gangs"
    ''' <summary>
    ''' Returns the registry flag as "True" or "False" text.
    ''' </summary>
    Public Function UsePickGangs() As String Implements IPrintingService.UsePickGangs
        Return Registry.AppReg(MainSysArgs).UsePickGangs.ToString
    End Function
    ''' <summary>
    ''' Returns pick gangs not yet deleted, with no id filter applied.
    ''' </summary>
    Public Function LoadPickGangs() As DataTable Implements IPrintingService.LoadPickGangs
        Dim dt As New DataTable
        Dim fa As New PickGang.FilterArguments
        fa.DeletedDate(">=") = Now
        Dim pg As New PickGang(MainSysArgs)
        Return pg.ListAsDataTable(fa)
    End Function
#End Region

#Region "Receipt from Bin Scan"

    ''' <summary>
    ''' Resolves a newly scanned preprinted bin to its supplier and facility through the bin card
    ''' print job's harvest event. Returns an empty string on success or an error message.
    ''' </summary>
    Public Function GetReceiptDetailForPreprintedBinScan(binNumber As String _
                , ByRef supplierId As Integer _
                , ByRef facilityId As Integer _
                ) As String Implements IPrintingService.GetReceiptDetailForPreprintedBinScan

        Dim balanceHarvestEvent As New DorleZa.BusinessObjects.HarvestEvent(Me.MainSysArgs)

        Dim mr As IMethodResult

        Dim balanceHarvestEventId As Integer
        Try
            ' A bin whose number already opens a pallet has been received before, so the scan is
            ' rejected.
            mr = New Pallet(MainSysArgs).OpenRecordByPalletNumber(binNumber)
            If mr.Result = IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Error scanning bin card: record already exists.")
            End If

            ' ValidatePrintJob fills balanceHarvestEventId through its ByRef argument. The harvest
            ' event opened below depends on that value.
            mr = BinCardPrintJob.ValidatePrintJob(MainSysArgs, binNumber, balanceHarvestEventId)

            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(mr.ErrorMessage)
            End If

            With New HarvestEvent(MainSysArgs)
                mr = .OpenRecord(balanceHarvestEventId)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error opening harvest event for scanned bin - {0}", _
                                    mr.ErrorMessage))
                End If
                mr = Nothing

                ' The supplier comes from the harvest event's planting, through its supplier
                ' module.
                supplierId = .Planting.SupplierModule.SupplierId
                facilityId = .FacilityId
            End With


            Return String.Empty

        Catch ex As Exception
            ' On any failure supplierId is reset to 0. facilityId keeps whatever it held at that
            ' point.
            supplierId = 0
            Return ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Fetches the harvest event rows prepared for tablets and names the table "HarvestEvent".
    ''' </summary>
    Private Function LoadHarvestEventData() As DataTable
        Dim dt As DataTable = New DorleZa.BusinessObjects.HarvestEvent(MainSysArgs).FetchEventDataForTablet
        dt.TableName = "HarvestEvent"
        Return dt
    End Function

#End Region

    ''' <summary>
    ''' Returns picker statistics for receipts dated today, optionally limited to the picker groups
    ''' in a comma-separated id list.
    ''' </summary>
    Public Function FetchPickerStats(groupIds As String) As DataTable Implements IPrintingService.FetchPickerStats
        Dim fa As New vw_PickerStats.FilterArguments
        ' Passing Now as both ends limits the range to the current moment's date.
        fa.ReceiptedDateRangeSet(Now, Now)

        If Not String.IsNullOrEmpty(groupIds) Then
            ' For example, "3,7" becomes the list {3, 7}. An empty segment such as "3,,7" or a
            ' non-numeric id makes Integer.Parse throw. A null or empty string applies no group
            ' filter.
            fa.PickerGroupIds("=") = groupIds.Split(","c).ToList.ConvertAll(Of Integer)(Function(x) Integer.Parse(x))
        End If


        Return New vw_PickerStats(MainSysArgs, Nothing).ListAsDataTable(fa)

    End Function

#Region "Market Store"
    ''' <summary>
    ''' Returns a DataSet of four named tables: suppliers, products and sale products for the
    ''' facility, and customer pricing.
    ''' </summary>
    Public Function FetchMarketStoreData(facilityid As Integer) As DataSet Implements IPrintingService.FetchMarketStoreData
        Dim ds As DataSet
        ds = New DataSet()
        ds.Tables.Add("MarketStoreSupplierData")
        ds.Tables.Add("MarketStoreProductData")
        ds.Tables.Add("MarketStoreSaleProductData")
        ds.Tables.Add("MarketStoreCustomerProductPricing")

        ' Tables are merged by index, so the index order must match the order of the Tables.Add
        ' calls above.
        ds.Tables(0).Merge(New Supplier(Me.MainSysArgs).FetchMarketStoreSupplierData)
        ds.Tables(1).Merge(New Product(Me.MainSysArgs).FetchMarketStoreProductData(facilityid))
        ds.Tables(2).Merge(New Product(Me.MainSysArgs).FetchMarketStoreSaleProductData(facilityid))
        ds.Tables(3).Merge(New CustomerProductPricing(Me.MainSysArgs).FetchMarketStoreCustomerProductPricingData)

        Return ds
    End Function
    ''' <summary>
    ''' When recurring packruns are switched on, asks the grader logic to create one for the
    ''' facility. Returns an empty string when the switch is off or creation succeeds, otherwise the
    ''' error message.
    ''' </summary>
    Public Function CreateReocurringPackrun(errMsg As String, facilityid As Integer) As String Implements IPrintingService.CreateReocurringPackrun
        Dim mr As IMethodResult
        If Registry.AppReg(Me.MainSysArgs).EnableReoccuringPackruns Then
            mr = New Grader(Me.MainSysArgs).CreateReoccuringPackrunByGrader(Me.MainSysArgs, facilityid)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr.ErrorMessage
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function

#End Region

#Region "Print order tax invoice"
    ''' <summary>
    ''' Adds OrderLineId and BatchId columns to productToInvoice and fills them from the order.
    ''' Returns False only when the order cannot be opened.
    ''' </summary>
    Private Function GetProductOrderLineData(ByVal trans As DbTransaction, ByRef productToInvoice As DataTable, orderid As Integer) As Boolean
        Dim orderLineFa As New OrderLine.FilterArguments
        With New Order(Me.MainSysArgs)

            If .OpenRecord(orderid).Result <> IMethodResult.MethodResultStatus.Successful Then
                Return False
            End If

            'If it's dispatched Orderline - update productToInvoice table with orderline id (allows pallet trigger to identify PaymentStatusId)
            If Not productToInvoice.Columns.Contains("OrderLineId") Then
                Dim ColOrderLine As New DataColumn("OrderLineId", GetType(System.Int32))
                ColOrderLine.DefaultValue = -1
                productToInvoice.Columns.Add(ColOrderLine)
            End If

            ' BatchId is added without a check, so a table that already has that column makes
            ' Columns.Add throw.
            Dim ColBatchId As New DataColumn("BatchId", GetType(System.Int32))
            ColBatchId.DefaultValue = -1
            productToInvoice.Columns.Add(ColBatchId)

            Dim orderBatchData As DataTable = .GetOrderBatchData(orderid)

            'Update Orderline Id
            For Each drProduct As DataRow In productToInvoice.Rows
                ' Rows that already hold a positive order line id keep it. The others, including
                ' the -1 default of a newly added column, are matched on product, supplier and
                ' pack date. When several order lines match, the last one wins.
                If drProduct.NzInt("OrderlineId") <= 0 Then
                    For Each ol As OrderLine In .OrderLines
                        If ol.ProductId = drProduct.NzInt("ProductId") AndAlso ol.SupplierId = drProduct.NzInt("SupplierId") _
                        AndAlso ol.PackDate = CDate(drProduct("PackDate")) Then
                            drProduct("OrderlineId") = ol.ID
                        End If
                    Next
                End If
            Next
            'Update BatchId
            For Each drProduct In productToInvoice.Rows
                For Each drBatch In orderBatchData.Rows
                    If drBatch("ProductId") = drProduct("ProductId") AndAlso drBatch("DispatchedOrderlineId") = drProduct("OrderlineId") Then
                        drProduct("BatchId") = drBatch("BatchId")
                    End If
                Next
            Next
        End With

        Return True
    End Function

    ''' <summary>
    ''' Invoices the order's despatch from the tablet's product lines (UnitQuantity and Price
    ''' columns) in one transaction, after matching each line to its order line and batch. A
    ''' failure rolls everything back and is raised to the caller with its message.
    ''' </summary>
    Public Function FinaliseOrder(orderId As Integer, productToInvoice As DataTable) As Boolean Implements IPrintingService.FinaliseOrder
        ' The lambda returns a result instead of throwing, and WrapActionInTransaction commits or
        ' rolls back around it. Every step inside uses tran, so all steps succeed or fail
        ' together.
        Dim mr As IMethodResult = Torvovia.Core.Util.WrapActionInTransaction(MainSysArgs,
            Function(tran As DbTransaction) As IMethodResult
                Dim errMsg As String = String.Empty
                If Not GetProductOrderLineData(tran, productToInvoice, orderId) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open the order.")
                End If

                Dim orderDespatch As New Despatch(MainSysArgs, tran)
                Dim despatchFilter As New Despatch.FilterArguments()
                despatchFilter.OrderId("=") = orderId
                ' The order is expected to have a despatch. If no despatch opens by order id, that
                ' failed result is returned as-is.
                Dim openResult As IMethodResult = orderDespatch.OpenRecordByFilterArguments(despatchFilter)
                If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return openResult
                End If

                ' The invoice is built against the despatch id, using productToInvoice now
                ' enriched with order line and batch ids.
                If Not New Invoices.SalesInvoiceCreator(MainSysArgs, tran).InvoiceDespatch(errMsg, CInt(orderDespatch.ID), productToInvoice, Nothing, Nothing, FromTabletOrder:=True) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, errMsg)
                End If

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End Function, cacheObjectEvents:=True)

        ' Failures reach the client as an ApplicationException, so this method never returns
        ' False.
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Delegates tax invoice and pick list printing to ReportHelper. The Boolean result and errMsg
    ''' are passed through unchanged.
    ''' </summary>
    Public Function PrintOrderTaxInvoice(orderId As Integer, invoicePrinterId As Integer, pickListPrinterId As Integer, taxInvoiceId As Integer, ByRef errMsg As String) As Boolean Implements IPrintingService.PrintOrderTaxInvoice
        Return DorleZa.Reporting.ReportHelper.PrintTaxInvoiceForOrder(Me.MainSysArgs, orderId, invoicePrinterId, pickListPrinterId, taxInvoiceId, errMsg)
    End Function
#End Region

End Class
