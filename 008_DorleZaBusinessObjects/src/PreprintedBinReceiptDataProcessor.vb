' Turns offline harvest receipts into inwards receipts and scanned bins, and lets users resolve
' bins that failed to sync. ProcessSyncData reads each pending staging record's serialized DataSet
' and splits it into receipt, pallet, pack and temperature rows. It passes each receipt to
' SyncPickerBins, which opens or creates the receipt and calls CreateReceiptedBinUnits once per
' pallet. Pallet outcomes go back into the pallet table, and failures become
' OfflineReceiptSyncError records. KeepBinsOnReceipt and MoveBinsToNewReceipt rebuild the failed
' bins from those error records, create them on an existing receipt or on new ones, and then
' UpdateSyncData writes each bin's outcome back to its error record.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' All members are Shared. The only state they share across calls lives in the application
''' registry: the sync-in-progress flag and the next receipt number.
''' </summary>
Public Class PreprintedBinReceiptDataProcessor

    ''' <summary>
    ''' Runs only when harvest events and offline receipt syncing are both enabled in the registry.
    ''' The ReceiptSyncInProgress flag makes a second concurrent run fail instead of processing the
    ''' same staging rows twice.
    ''' </summary>
    Public Shared Sub ProcessSyncData(sysArgs As ISystemArguments)
        Dim reg = Registry.AppReg(sysArgs)
        If (Not reg.UseHarvestEvents OrElse Not reg.SyncOfflineReceiptsToStagingArea) Then
            Exit Sub
        End If

        ' Starting a run while the flag is still set raises an exception, so the caller sees the
        ' conflict. The flag is cleared only in the Finally block below.
        If (reg.ReceiptSyncInProgress) Then
            Throw New Exception("sync process already running")
        End If

        ' The flag is set before the Try. From here on, the Finally block clears it whether the
        ' run succeeds or throws.
        reg.ReceiptSyncInProgress = True
        reg = Nothing

        Try
            Dim filter As New OfflineReceiptSyncStaging.FilterArguments()
            ' Only pending stagings (SyncUnprocessed) created before this run starts are picked up.
            filter.CreatedDateTime("<") = Now
            filter.OfflineReceiptSyncStatusId("=") = OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncUnprocessed

            ' Each staging record holds the serialized DataSet for one device upload. That upload
            ' may contain several receipts.
            Dim syncStagingObjs As List(Of OfflineReceiptSyncStaging) = New OfflineReceiptSyncStaging(sysArgs).ListAsOfflineReceiptSyncStagings(filter)
            For Each staging In syncStagingObjs
                Dim theSerializedXml As String = staging.SerializedXmlData
                ' Any of the tables InwardsReceipt, Pallet, Pack and Temperature may be present.
                ' Pack and Temperature are checked for below; InwardsReceipt and Pallet are read
                ' without a check.
                Dim dt As DataSet = DeserializeDataSet(theSerializedXml)


                Dim receiptDt = dt.Tables("InwardsReceipt")

                ' Receipt rows are grouped by their ID column, so each group is processed as one
                ' receipt. Each group's first row supplies the header values such as the receipted
                ' date and number.
                For Each csv In receiptDt.AsEnumerable().GroupBy(Function(row) row.NzInt("ID"))
                    Dim receiptDate = csv(0).NzDate("Receipted Date").Value

                    ' The group is copied into its own table. SyncPickerBins writes the final
                    ' receipt number into row 0 of this table, and that value is later used in the
                    ' error records.
                    Dim receiptDt2 = csv.CopyToDataTable

                    'Get the changeset for the receipt 
                    Dim palletDt As New DataTable
                    Dim packDt As New DataTable
                    Dim tempDt As New DataTable
                    Dim syncErr As String = ""
                    'do the sync 

                    'Get the correct pallet rows
                    Dim palletRows = dt.Tables("Pallet").AsEnumerable.Where(Function(row) row.NzInt("ReceiptId") = csv(0).NzInt("ID"))

                    ' With no matching pallets, palletDt stays a new empty table rather than
                    ' Nothing. SyncPickerBins then loops over zero rows, and errorPallets below
                    ' finds nothing.
                    If palletRows IsNot Nothing AndAlso palletRows.Count > 0 Then
                        palletDt = palletRows.CopyToDataTable
                        'add success and errmsg columns
                        palletDt.Columns.Add("Success", GetType(Boolean)).DefaultValue = True
                        palletDt.Columns.Add("ErrorMsg", GetType(String)).DefaultValue = String.Empty

                        If dt.Tables.Contains("Pack") Then

                            ' Selects the pack rows whose PalletNumber belongs to any pallet of
                            ' this receipt. SyncPickerBins narrows them further, pallet by pallet.
                            Dim packRows = dt.Tables("Pack").AsEnumerable().Where(Function(row) palletRows.Select(Function(dr) dr.NzStr("PalletNumber")).ToList.Contains(row.NzStr("PalletNumber")))
                            If packRows IsNot Nothing AndAlso packRows.Count > 0 Then
                                packDt = packRows.CopyToDataTable
                            End If

                        End If

                        If dt.Tables.Contains("Temperature") Then

                            ' Temperature rows are filtered the same way as packs. A tempDt left
                            ' empty means no temperatures are attached to any bin.
                            Dim palletTempRows = dt.Tables("Temperature").AsEnumerable().Where(Function(row) palletRows.Select(Function(dr) dr.NzStr("PalletNumber")).ToList.Contains(row.NzStr("PalletNumber")))
                            If palletTempRows IsNot Nothing AndAlso palletTempRows.Count > 0 Then
                                tempDt = palletTempRows.CopyToDataTable
                            End If

                        End If


                    End If


                    ' An ErrorMessage comes back only when SyncPickerBins fails as a whole, for
                    ' example when the receipt cannot be opened or created. Failures of single
                    ' pallets appear instead in palletDt's Success and ErrorMsg columns.
                    syncErr = SyncPickerBins(sysArgs, receiptDt2, packDt, receiptDate, palletDt, tempDt).ErrorMessage
                    If Not String.IsNullOrEmpty(syncErr) Then
                        'create error record, update sync record status to SyncError
                        CreateErrorRecord(sysArgs, staging.ID, receiptDt2.Rows(0).nzStr("Number"), "", syncErr)
                        staging.OfflineReceiptSyncStatusId = OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncError
                        staging.SaveRecord()
                    Else
                        'update sync record status to SyncProcessed
                        Dim errorPallets = palletDt.AsEnumerable().Where(Function(row) Not CBool(row("Success")))
                        ' SyncError is set when any pallet failed, with one error record per failed
                        ' pallet. SyncProcessed means every pallet synced.
                        If errorPallets.Count > 0 Then
                            'create error record for each pallet/receipt combination
                            For Each row In errorPallets
                                CreateErrorRecord(sysArgs, staging.ID, receiptDt2.Rows(0).nzStr("Number"), row.nzStr("PalletNumber"), row.nzStr("ErrorMsg"))
                            Next
                            staging.OfflineReceiptSyncStatusId = OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncError
                            staging.SaveRecord()
                        Else
                            ' A staging record can contain several receipt groups. If an earlier
                            ' group already set SyncError, a later successful group must not
                            ' overwrite it with SyncProcessed.
                            If staging.OfflineReceiptSyncStatusId <> OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncError Then staging.OfflineReceiptSyncStatusId = OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncProcessed
                            staging.SaveRecord()
                        End If
                    End If

                Next


            Next

        Catch ex As Exception
            ' The exception is rethrown to the caller after the Finally block has cleared the
            ' in-progress flag.
            Throw ex
        Finally
            Registry.AppReg(sysArgs).ReceiptSyncInProgress = False
        End Try

    End Sub

    ''' <summary>
    ''' Soft-deletes the chosen error records by setting DeletedDate and adding a note to the detail
    ''' text. The first record that fails to open or save ends the loop with a failure result.
    ''' Records handled before that point remain saved.
    ''' </summary>
    Public Shared Function RemoveBinSyncErrors(sysArgs As ISystemArguments, syncErrorIds As List(Of Integer)) As IMethodResult
        'remove the errors 
        Try
            For Each iD As Integer In syncErrorIds

                Dim syncErrorObj As New OfflineReceiptSyncError(sysArgs)
                'open the sync error object
                Dim result = syncErrorObj.OpenRecord(iD)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Unable to open error sync record - {0}", result.ErrorMessage))
                End If

                'mark the error record as deleted
                syncErrorObj.DeletedDate = Now
                ' The existing detail is kept and a suffix is added. For example, "Pallet not
                ' found" becomes "Pallet not found (Bin removed).".
                syncErrorObj.ErrorDetail = String.Format("{0} (Bin removed).", syncErrorObj.ErrorDetail)
                result = syncErrorObj.SaveRecord()

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Unable to save error sync record - {0}", result.ErrorMessage))
                End If

            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Recreates the failed bins on an existing receipt. The caller picks the pallet type,
    ''' planting, product and pick rate to use for every bin.
    ''' </summary>
    Public Shared Function KeepBinsOnReceipt(sysArgs As ISystemArguments, syncData As String, syncErrorIds As List(Of Integer), receiptNumber As String, palletTypeId As Integer, plantingId As Integer, productId As Integer, pickRateId As Integer) As IMethodResult
        Try
            Dim binDt As New DataTable
            Dim packDt As New DataTable
            ' binDt and packDt are filled ByRef. This throws, and so returns FailWithException,
            ' when no bin rows match the selected error ids.
            GetBinDataToReprocess(sysArgs, syncData, syncErrorIds, binDt, packDt)

            Dim result = ReprocessReceiptedBins(sysArgs, binDt, receiptNumber, palletTypeId, plantingId, productId, packDt, pickRateId)
            ' Runs whatever result ReprocessReceiptedBins returned. Rows given a Status before a
            ' mid-loop failure are still written back to their error records.
            UpdateSyncData(sysArgs, binDt)

            Return result

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Recreates the failed bins on new receipts instead: one receipt per harvest event found for
    ''' the bins. Nothing is passed for newReceiptIds, so the new ids are not returned here.
    ''' </summary>
    Public Shared Function MoveBinsToNewReceipt(sysArgs As ISystemArguments, syncData As String, syncErrorIds As List(Of Integer), receiptDate As DateTime, facilityId As Integer, intendedRunTypeId As Integer, pickRateId As Integer) As IMethodResult
        Try
            Dim binDt As New DataTable
            Dim packDt As New DataTable
            GetBinDataToReprocess(sysArgs, syncData, syncErrorIds, binDt, packDt)

            ' ResyncNewReceipt sets Status and StatusId on binDt's rows. UpdateSyncData then reads
            ' those values.
            Dim result = ResyncNewReceipt(sysArgs, binDt, receiptDate, facilityId, intendedRunTypeId, packDt, pickRateId, Nothing)
            UpdateSyncData(sysArgs, binDt)

            Return result

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

    Private Shared Function DeserializeDataSet(xml As String) As DataSet

        ' The staging text is read as an XmlSerializer-encoded DataSet. The reader is set to
        ' reject any input that contains a DTD.
        Dim ser As New XmlSerializer(GetType(DataSet))
        Dim srStr As New StringReader(xml)
        Dim sr As New XmlTextReader(srStr)
        sr.DtdProcessing = DtdProcessing.Prohibit
        Dim deserializedObj As Object = ser.Deserialize(sr)

        sr.Close()
        srStr.Close()

        ' The result is cast directly to DataSet. Text that deserializes to any other type fails
        ' here.
        Return CType(deserializedObj, DataSet)
    End Function

    ''' <summary>
    ''' Adds one error row linked to the staging record. An empty palletNo marks an error that
    ''' applies to the whole receipt.
    ''' </summary>
    Private Shared Sub CreateErrorRecord(sysArgs As ISystemArguments, syncId As Integer, receiptNo As String, palletNo As String, errMsg As String)
        Dim errorRecord As New OfflineReceiptSyncError(sysArgs)
        errorRecord.AddNew()
        errorRecord.OfflineReceiptSyncStagingId = syncId
        errorRecord.ReceiptNumber = receiptNo
        errorRecord.PalletNumber = palletNo
        errorRecord.ErrorDetail = errMsg
        errorRecord.SaveRecord()
    End Sub


    ''' <summary>
    ''' Returns its results through the ByRef tables. binsDt holds the bin rows fetched for the
    ''' chosen error ids. packsDt holds the matching pack rows from the serialized sync data, or
    ''' Nothing when there are none.
    ''' </summary>
    Private Shared Sub GetBinDataToReprocess(sysArgs As ISystemArguments, syncData As String, syncErrorIds As List(Of Integer), ByRef binsDt As DataTable, ByRef packsDt As DataTable)

        'given a list of sync error ids use the serialized sync data to rebuild the current data set

        Dim syncDataSet As DataSet = DeserializeDataSet(syncData)

        Dim filter As New OfflineReceiptSyncError.FilterArguments()
        filter.SyncErrorIds("=") = syncErrorIds

        Dim syncErrObj As New OfflineReceiptSyncError(sysArgs)
        ' FetchDataForProcessing supplies the columns that later steps read: PalletNumber, Packs,
        ' PalletWeight, OfflineReceiptSyncErrorId, Status and StatusId.
        binsDt = syncErrObj.FetchDataForProcessing(filter)
        Dim pallets As New List(Of String)

        If binsDt.Rows.Count = 0 Then
            Throw New Exception("No bin data found for the selected errors")
        End If

        'get all the pack data for these bins from the sync data set
        pallets = binsDt.AsEnumerable.Select(Function(row) row.nzStr("PalletNumber")).ToList

        ' A missing Pack table and a Pack table with no matching pallets are treated the same way.
        ' Both leave packsDt as Nothing, and the reprocess methods accept Nothing.
        Dim cs = If(syncDataSet.Tables.Contains("Pack"), syncDataSet.Tables("Pack").AsEnumerable.Where(Function(row) pallets.Contains(row.nzStr("PalletNumber"))), Nothing)
        If cs IsNot Nothing AndAlso cs.Count > 0 Then
            packsDt = cs.CopyToDataTable
        Else
            packsDt = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Each bin row points to its error record through OfflineReceiptSyncErrorId. Error records
    ''' that cannot be opened are skipped without notice.
    ''' </summary>
    Private Shared Sub UpdateSyncData(sysArgs As ISystemArguments, binsDt As DataTable)

        'process the bin data table, if status = remove - mark as deleted, then update the remaining staging fields in the error table

        For Each row As DataRow In binsDt.Rows
            ' open object
            Dim syncErrorObj As New OfflineReceiptSyncError(sysArgs)
            Dim result = syncErrorObj.OpenRecord(row.NzInt("OfflineReceiptSyncErrorId"))

            If result.Result = IMethodResult.MethodResultStatus.Success Then
                ' StatusId 1 is what the reprocess methods set after a bin was created
                ' successfully. Only those error records are soft-deleted. Records with StatusId 0
                ' stay open with the new message.
                If row.NzInt("StatusId") = 1 Then
                    syncErrorObj.DeletedDate = Now
                End If

                ' The earlier error text is replaced with the outcome. For example, "Kept on
                ' receipt 1045" or "Invalid bin ...".
                syncErrorObj.ErrorDetail = row.NzStr("Status")

                syncErrorObj.SaveRecord()

                syncErrorObj = Nothing

            End If

        Next

    End Sub

    ''' <summary>
    ''' Opens the receipt named in row 0, or creates one, then creates a bin for each pallet row.
    ''' Pallet failures are recorded in palletDt's Success and ErrorMsg columns and do not stop the
    ''' loop. Only an exception makes the whole call fail.
    ''' </summary>
    Public Shared Function SyncPickerBins(sysArgs As ISystemArguments, ByRef receiptDt As DataTable, packDt As DataTable, harvestDate As Date, ByRef palletDt As DataTable, tempDt As DataTable) As IMethodResult
        Try
            Dim errorMessage As String = String.Empty
            Dim receipt As New InwardsReceipt(sysArgs)
            Dim receiptId As Integer
            Dim receiptNumber = receiptDt.Rows(0).nzStr("Number")
            Dim supplierId = receiptDt.Rows(0).nzInt("SupplierId")
            Dim facilityId As Integer = receiptDt.Rows(0).nzInt("FacilityId")
            Dim externalLoadNumber = receiptDt.Rows(0).nzStr("ExternalLoadNumber")
            Dim transportCompanyId = receiptDt.Rows(0).nzInt("TransportCompanyId")
            Dim intendedRunTypeId = receiptDt.Rows(0).nzInt("IntendedRunTypeId")

            Dim result As IMethodResult

            ' The device uses the text "<Unsynced>" for a receipt it created offline. This is
            ' treated like an empty number, so a new receipt is created.
            If receiptNumber = "<Unsynced>" Then
                receiptNumber = String.Empty
            End If
            If Not String.IsNullOrEmpty(receiptNumber) Then

                'this is an existing receipt 
                With receipt
                    If .OpenRecordByInwardsReceiptNumber(receiptNumber).Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(String.Format("Error opening inwards receipt {0}", receiptNumber))
                    End If
                    receiptId = .ID
                End With

            Else
                'no receipt yet so create a new one
                result = CreateNewReceipt(sysArgs, receiptId, supplierId, harvestDate, receiptNumber, facilityId, "", "", externalLoadNumber, transportCompanyId, -1, intendedRunTypeId, Constants.EmptyDateValue)
                ' CreateNewReceipt fills receiptId and receiptNumber ByRef. The number it draws
                ' from the registry is then written back into the receipt row.
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If

            End If

            'write the receipt number back to the data
            receiptDt.Rows(0)("Number") = receiptNumber

            'Exit without creating pallets if no pallet data exists - file only contains header information for a new/unsynced sheet
            If palletDt Is Nothing Then
                ' ProcessSyncData always passes a table, so there this exit is not taken and an
                ' empty table just means no loop iterations.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            'need to process all pallets for a single transaction
            'use the sync error data to reprocess the receipt, then update the sync data as per the users decision
            For Each palletDr As DataRow In palletDt.Rows

                ' Starts from the Packs column. This count is replaced below when pack rows exist
                ' for the pallet.
                Dim numOfUnits As Integer = palletDr.NzInt("Packs")
                Dim palletWeight = palletDr.nzDec("PalletWeight")

                Dim creationSuccess As Boolean = True
                Dim productDescription As String = "N/A"
                Dim pickRateId = palletDr.NzInt("PickRateId")
                'related pack data 
                Dim palletPacks As DataTable

                ' A pick rate of 0 is stored as -1. CreateReceiptedBinUnits does the same mapping.
                If pickRateId = 0 Then
                    pickRateId = -1
                End If

                ' A positive pallet weight requests weight-based bin weights.
                ' CreateReceiptedBinUnits still clears the request unless the facility and the
                ' produce both require inwards weights.
                Dim requiresWeight As Boolean = palletWeight > 0

                Dim tpPalletTemps As DataTable = Nothing
                If tempDt IsNot Nothing AndAlso tempDt.Rows.Count > 0 Then
                    ' Only this pallet's temperature rows are passed on. They are attached to the
                    ' bin after it has been created.
                    tpPalletTemps = tempDt.AsEnumerable.Where(Function(dr) dr.nzStr("PalletNumber") = palletDr.nzStr("PalletNumber")).CopyToDataTableElseClone
                End If

                ' When the receipt has pack data, the unit count becomes the number of pack rows
                ' for this pallet, or 1 if it has none. For example, a pallet with Packs 5 and
                ' three pack rows is created with 3 units.
                If packDt IsNot Nothing AndAlso packDt.Rows.Count > 0 Then
                    Dim palletPackRows = packDt.AsEnumerable.Where(Function(dr) dr.nzStr("PalletNumber") = palletDr.nzStr("PalletNumber"))
                    If palletPackRows IsNot Nothing AndAlso palletPackRows.Count > 0 Then
                        palletPacks = palletPackRows.CopyToDataTable
                        numOfUnits = palletPackRows.Count
                    Else
                        palletPacks = Nothing
                        numOfUnits = 1
                    End If

                    ' validateUnitQuantity is False, so no units-per-pallet lookup happens. The
                    ' early "False" return for missing inputs cannot occur on this path.
                    creationSuccess = CreateReceiptedBinUnits(sysArgs, errorMessage, True, numOfUnits, Nothing, requiresWeight, receiptId, palletDr.nzStr("PalletNumber"), False, pickRateId, palletPacks, palletWeight, productDescription, tpPalletTemps, "")
                Else

                    creationSuccess = CreateReceiptedBinUnits(sysArgs, errorMessage, True, numOfUnits, Nothing, requiresWeight, receiptId, palletDr.nzStr("PalletNumber"), False, pickRateId, Nothing, palletWeight, productDescription, tpPalletTemps, "")
                End If

                ' The returned "True" or "False" text becomes this Boolean. ProcessSyncData reads
                ' the Success column to choose the staging status.
                palletDr("Success") = creationSuccess
                palletDr("ErrorMsg") = errorMessage
                If Not creationSuccess Then
                    ' A failed pallet keeps the product description that validation found, or
                    ' "N/A" when none was found.
                    palletDr("ProductDescription") = If(String.IsNullOrEmpty(productDescription), "N/A", productDescription)
                End If

            Next


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Takes the next receipt number from the registry and passes it out ByRef together with the
    ''' new receipt id. Failures return FailWithException.
    ''' </summary>
    Public Shared Function CreateNewReceipt(sysArgs As ISystemArguments, ByRef receiptId As Integer, supplierId As Integer, harvestDate As DateTime, _
                                            ByRef receiptNumber As String, ByVal facilityId As Integer, truck As String, driver As String, _
                                            externalLoadNumber As String, transportCompanyId As Integer, pickGangId As Integer,
                                            intendedRunTypeId As Integer, receiptDate As DateTime, Optional populateLoadRefWithNum As Boolean = True) As IMethodResult

        Try
            Dim receipt As New InwardsReceipt(sysArgs)
            With receipt
                Dim result As IMethodResult
                With Registry.AppReg(sysArgs)
                    ' The registry number is advanced before the receipt is created. A failed
                    ' creation therefore still uses up the number. For example, NextReceiptNumber
                    ' 1045 gives this receipt "1045" and leaves 1046 in the registry.
                    receiptNumber = .NextReceiptNumber
                    .NextReceiptNumber = CDbl(receiptNumber) + 1
                End With
                ' A facility id of 0 or less falls back to the current user's default facility.
                If facilityId <= 0 Then
                    facilityId = Registry.UserReg(sysArgs).UserDefaultFacilityId
                End If
                ' The InwardsReceipt object passes itself as the first argument, and receiptId is
                ' filled ByRef.
                result = .CreateScannedReceipt(receipt, receiptId, supplierId, facilityId, _
                    harvestDate, receiptNumber, truck, driver, externalLoadNumber, transportCompanyId, pickGangId, intendedRunTypeId, receiptDate, populateLoadRefWithNum)

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Could not create Inwards Receipt: {0}", result.ErrorMessage))
                End If

            End With

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Validates a scanned bin card and creates the bin on the receipt. It returns the text "True"
    ''' or "False", which callers convert to Boolean. On "False", errMsg explains the reason. The
    ''' ByRef flags can also show which input, a unit quantity or an inwards weight, was needed
    ''' instead.
    ''' </summary>
    Public Shared Function CreateReceiptedBinUnits(sysArgs As ISystemArguments,
                                            ByRef errMsg As String,
                                            ByRef requiresUnitQuantity As Boolean,
                                            ByRef unitQuantity As Decimal,
                                            ByRef returnData As DataTable,
                                            ByRef requiresInwardsWeight As Boolean,
                                            receiptId As Integer,
                                            scannedBinNumber As String,
                                            validateUnitQuantity As Boolean,
                                            pickRateId As Integer,
                                            scannedPacks As DataTable,
                                            palletWeight As Decimal,
                                            ByRef productDescription As String,
                                            palletTemps As DataTable,
                                            Optional deviceName As String = "") As String

        Dim harvestEvent As New HarvestEvent(sysArgs)
        Dim inwardsReceipt As New InwardsReceipt(sysArgs)

        ' Validation fills harvestEvent and inwardsReceipt ByRef. If it fails, both input flags
        ' are cleared so the caller does not ask for a quantity or weight.
        If Not ValidateInwardsBinScan(sysArgs, errMsg, receiptId, scannedBinNumber, harvestEvent, inwardsReceipt) Then
            productDescription = harvestEvent.Product.ProductDescription
            requiresUnitQuantity = False
            requiresInwardsWeight = False
            Return "False"
        End If

        productDescription = harvestEvent.Product.ProductDescription

        If pickRateId = 0 Then
            pickRateId = -1
        End If

        ' A weight request from the caller survives only when the harvest event's facility weighs
        ' on inwards receipt and the produce requires inwards weights.
        If requiresInwardsWeight Then
            requiresInwardsWeight = harvestEvent.Facility.WeightOnInwardsReceipt AndAlso harvestEvent.Product.Produce.RequiresInwardsWeights
        End If

        ' With validation on, pallet types that are not bins look up UnitsPerPallet for the
        ' product and pallet type, and always flag that a unit quantity is required. Bin pallet
        ' types are fixed at 1 unit.
        If validateUnitQuantity Then

            If Not harvestEvent.PalletType.IsBinPalletType Then
                Dim productToPalletType As New ProductToPalletType(sysArgs)
                Dim filterArgs As New ProductToPalletType.FilterArguments()
                filterArgs.ProductId("=") = harvestEvent.ProductId
                filterArgs.PalletTypeId("=") = harvestEvent.PalletTypeId
                If productToPalletType.OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.Success Then
                    unitQuantity = productToPalletType.UnitsPerPallet
                End If
                productToPalletType = Nothing
                requiresUnitQuantity = True
            Else
                unitQuantity = 1
            End If

            ' No bin has been created at this point. Returning "False" with the flags set lets the
            ' caller supply the quantity or weight and call again.
            If requiresUnitQuantity OrElse requiresInwardsWeight Then Return "False"

        Else
            If harvestEvent.PalletType.IsBinPalletType Then
                unitQuantity = 1
            End If
        End If

        ' The batch date is the receipt's HarvestDate when that is earlier than
        ' Constants.EmptyDateValue, and ReceiptedDate otherwise.
        Dim theDate As Date = If(inwardsReceipt.HarvestDate < Constants.EmptyDateValue, inwardsReceipt.HarvestDate, inwardsReceipt.ReceiptedDate)

        Dim newBatchId As Integer
        ' CreateBatch is called for each bin with the harvest event's planting and the receiving
        ' packer. It returns the batch id through newBatchId.
        With Batch.CreateBatch(sysArgs, harvestEvent.PlantingId, theDate, inwardsReceipt.DestinationFacility.PackerId, newBatchId, Nothing)
            If .Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(.ErrorMessage)
            End If
        End With

        ' The product's standard weight is the default bin weight. It is replaced only when an
        ' inwards weight is required and a pallet weight was given.
        Dim binWeightDec As Decimal = harvestEvent.Product.Weight


        If requiresUnitQuantity Then
            If unitQuantity <= 0 Then
                errMsg = "Unit quantity not specified"
                Return "False"
            End If

            If requiresInwardsWeight AndAlso palletWeight > 0 Then
                ' This is net weight per unit. For example, 500 pallet weight, 20 pallet tare, 2
                ' handling-unit tare and 10 units gives (500 - 20 - 2 * 10) / 10 = 46.
                ' unitQuantity is positive at this point because of the check above.
                binWeightDec = ((palletWeight - harvestEvent.PalletType.TareWeight) - (harvestEvent.Product.HandlingUnit.TareWeight * unitQuantity)) / unitQuantity
            End If


            ' The unit quantity is rounded to Integer by CInt for the bin, while the weight above
            ' uses the Decimal value.
            With New Pallet(sysArgs).CreateScannedBin(scannedBinNumber, harvestEvent, inwardsReceipt, newBatchId,
                                         CInt(unitQuantity), pickRateId, scannedPacks, binWeightDec, deviceName)
                If .Result <> IMethodResult.MethodResultStatus.Success Then
                    requiresUnitQuantity = False
                    errMsg = .ErrorMessage
                    Return "False"
                End If
            End With
        Else
            unitQuantity = 1
            If requiresInwardsWeight AndAlso palletWeight > 0 Then
                ' A single unit gets its net weight directly. For example, 500 - 20 - 2 = 478.
                binWeightDec = palletWeight - harvestEvent.PalletType.TareWeight - harvestEvent.Product.HandlingUnit.TareWeight
            End If


            With New Pallet(sysArgs).CreateScannedBin(scannedBinNumber, harvestEvent, inwardsReceipt, newBatchId, CInt(unitQuantity), pickRateId, scannedPacks, binWeightDec, deviceName)
                If .Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = .ErrorMessage
                    Return "False"
                End If
            End With
        End If

        ' Temperatures are stored only after the bin exists, under its scanned number.
        If palletTemps IsNot Nothing AndAlso palletTemps.Rows.Count > 0 Then

            Dim inboundTemps As New PalletTemperature(sysArgs)
            inboundTemps.SetReceiptedBinUnitTemps(palletTemps, scannedBinNumber)

        End If

        Try
            ' The bin already exists at this point. A failure to load its details only sets errMsg
            ' and clears returnData, and the method still returns "True".
            returnData = inwardsReceipt.LoadBinDetail(receiptId, scannedBinNumber)
        Catch ex As Exception
            errMsg = ex.Message
            returnData = Nothing
        End Try

        Return "True"

    End Function


    ''' <summary>
    ''' Opens the receipt and the bin's harvest event into the ByRef objects. It rejects the bin
    ''' when its number already exists as a pallet, when its print job is not valid, or when the
    ''' facility or supplier does not match the receipt. Each rejection puts the message in errMsg.
    ''' </summary>
    Private Shared Function ValidateInwardsBinScan(sysArgs As ISystemArguments,
                                            ByRef errMsg As String,
                                            receiptId As Integer,
                                            scannedBinNumber As String,
                                            ByRef harvestEvent As HarvestEvent,
                                            ByRef receipt As InwardsReceipt) As Boolean
        Dim filter As New BinCardPrintJob.FilterArguments
        Dim printJob As New BinCardPrintJob(sysArgs)
        Dim pallet As New Pallet(sysArgs)
        Dim result As IMethodResult

        Try
            result = receipt.OpenRecord(receiptId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening Inwards Receipt record: {0}", result.ErrorMessage))
            End If

            ' A successful open here means the bin number is already in use. That is why success,
            ' not failure, throws.
            result = pallet.OpenRecordByPalletNumber(scannedBinNumber)
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Error scanning bin card: record already exists.")
            End If

            Dim harvestEventId As Integer
            ' The print job check returns the harvest event id for the bin card ByRef.
            result = BinCardPrintJob.ValidatePrintJob(sysArgs, scannedBinNumber, harvestEventId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If

            result = harvestEvent.OpenRecord(harvestEventId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening Harvest Event for scanned bin card: {0}", result.ErrorMessage))
            End If

            ' A harvest event with no facility (0 or less) matches any receipt. Otherwise it must
            ' equal the receipt's destination facility.
            If harvestEvent.FacilityId > 0 AndAlso harvestEvent.FacilityId <> receipt.DestinationFacilityId Then
                Throw New Exception("Error scanning bin card: harvest event facility must match the receipt's destination facility.")
            End If

            If harvestEvent.Planting.SupplierModule.SupplierId <> receipt.SupplierId Then
                Throw New Exception(String.Format("Error scaning bin card: {0}", "Harvest Event planting is not valid for the selected supplier."))
            End If

            Return "True"
        Catch ex As Exception
            errMsg = ex.Message
            Return "False"
        End Try
    End Function


    ''' <summary>
    ''' Creates bins again on the existing receipt named by receiptNumber, using the pallet type,
    ''' planting, product and pick rate the caller chose for all bins. Each row's Status and
    ''' StatusId record the outcome so UpdateSyncData can apply it.
    ''' </summary>
    Public Shared Function ReprocessReceiptedBins(sysArgs As ISystemArguments,
                                                ByRef binsDt As DataTable,
                                                receiptNumber As String, _
                                                palletTypeId As Integer,
                                                plantingId As Integer,
                                                productId As Integer,
                                                packDt As DataTable,
                                                pickRateId As Integer) As IMethodResult

        Try

            Dim inwardsReceipt As New InwardsReceipt(sysArgs)
            Dim result = inwardsReceipt.OpenRecordByInwardsReceiptNumber(receiptNumber)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Unable to open receipt {0}", receiptNumber))
            End If


            'Pallet batches
            Dim newBatchId As Integer
            ' A single batch is created for all bins, based on the chosen planting and the
            ' receipt's ReceiptedDate.
            With Batch.CreateBatch(sysArgs, plantingId, inwardsReceipt.ReceiptedDate, inwardsReceipt.DestinationFacility.PackerId, newBatchId, Nothing)
                If .Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(.ErrorMessage)
                End If
            End With

            ' When no pick rate is given and the supplier requires one, the registry's default
            ' pick rate is used.
            If pickRateId <= 0 AndAlso inwardsReceipt.Supplier.RequiresPickRate Then
                pickRateId = Registry.AppReg(sysArgs).DefaultPickRateId
            End If

            For Each bin As DataRow In binsDt.Rows

                Dim scannedBin = bin.nzStr("PalletNumber")

                ' A failed print job check throws. That aborts the remaining bins and leaves their
                ' rows unchanged.
                result = BinCardPrintJob.ValidatePrintJob(sysArgs, scannedBin, 0)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If

                Dim packDt2 As DataTable = Nothing

                If packDt IsNot Nothing AndAlso packDt.Rows.Count > 0 Then
                    Dim cs = packDt.AsEnumerable.Where(Function(dr) dr.nzStr("PalletNumber") = bin.nzStr("PalletNumber"))
                    If cs IsNot Nothing AndAlso cs.Count > 0 Then
                        packDt2 = cs.CopyToDataTable
                    Else
                        packDt2 = Nothing
                    End If
                End If

                ' The Packs value from the error data is the unit quantity. Pack rows are passed
                ' only when this bin has any.
                result = New Pallet(sysArgs).CreateReworkedBin(bin.nzStr("PalletNumber"), palletTypeId, plantingId, productId, inwardsReceipt, newBatchId, bin.NzDec("Packs"), packDt2, pickRateId)

                ' Finds the first row with the same pallet number. That is the current row when
                ' pallet numbers are unique.
                Dim binRow = binsDt.AsEnumerable.Where(Function(x) x("PalletNumber") = bin.nzStr("PalletNumber"))

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    ' StatusId 0 keeps the error record open, and the message replaces its detail
                    ' text.
                    binRow(0).Item("Status") = String.Format("Invalid bin {0}", result.ErrorMessage)
                    binRow(0).Item("StatusId") = 0
                Else
                    ' StatusId 1 makes UpdateSyncData soft-delete the error record. The product
                    ' description is refreshed from the saved pallet.
                    binRow(0).Item("Status") = String.Format("Kept on receipt {0}", receiptNumber)
                    binRow(0).Item("StatusId") = 1
                    Dim p As New Pallet(sysArgs)
                    If p.OpenRecordByPalletNumber(binRow(0).Item("PalletNumber")).Result = IMethodResult.MethodResultStatus.Success Then
                        binRow(0).Item("ProductDescription") = p.Product.ProductDescription
                    End If
                End If

            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Groups the bins by the harvest event found on each bin card and creates one new receipt per
    ''' harvest event. For example, bins A and B on event 7 and bin C on event 9 give two receipts.
    ''' newReceiptIds is filled only when the caller passes a non-Nothing array.
    ''' </summary>
    Public Shared Function ResyncNewReceipt(sysArgs As ISystemArguments, ByRef palletData As DataTable, receiptedDate As DateTime, _
                                            facilityId As Integer, intendedRunTypeId As Integer, packDt As DataTable, pickRateId As Integer, _
                                            ByRef newReceiptIds As Integer()) As IMethodResult

        Try

            Dim newBinIds As New Dictionary(Of Integer, List(Of String))

            Dim receiptId As Integer
            Dim result As IMethodResult
            Dim errorMessage As String = String.Empty
            Dim newReceiptNumber As String
            Dim pallets As New List(Of String)
            Dim externalLoadRef As String = String.Empty

            ' Duplicate rows for the same pallet are reduced to one pallet number. An empty table
            ' throws before any receipt is created.
            Dim palletList = palletData.AsEnumerable.Select(Function(row) CStr(row("PalletNumber"))).Distinct

            If palletList.Count = 0 Then
                Throw New Exception("Error syncing receipt: no pallets found.")
            End If

            ' Every bin card is validated before any receipt is created. One invalid card
            ' therefore fails the whole call without creating receipts.
            For Each bin In palletList
                Dim currentHarvestEventId As Integer
                result = BinCardPrintJob.ValidatePrintJob(sysArgs, bin, currentHarvestEventId)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If

                If newBinIds.ContainsKey(currentHarvestEventId) Then
                    newBinIds(currentHarvestEventId).Add(bin)
                Else
                    newBinIds.Add(currentHarvestEventId, New List(Of String)({bin}))
                End If

            Next

            Dim newReceiptIdList As New List(Of Integer)

            For Each newBinKey In newBinIds


                newReceiptNumber = String.Empty

                Dim harvestEvent As New HarvestEvent(sysArgs)
                ' Each receipt's supplier comes from the harvest event's planting. Transport
                ' company and pick gang are passed as -1.
                result = harvestEvent.OpenRecord(newBinKey.Key)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Error opening harvest event for bin card{0}: {1}", newBinKey.Value(0), result.ErrorMessage))
                End If

                'create a new receipt 
                result = CreateNewReceipt(sysArgs, receiptId, harvestEvent.Planting.SupplierModule.SupplierId, receiptedDate, newReceiptNumber, facilityId, "", "", externalLoadRef, -1, -1, intendedRunTypeId, Constants.EmptyDateValue)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If

                ' receiptId is reused for each group. CreateNewReceipt overwrites it ByRef before
                ' the group's bins are created.
                newReceiptIdList.Add(receiptId)

                For Each binNumber In newBinKey.Value

                    Dim binGroup = palletData.AsEnumerable.Where(Function(row) row("PalletNumber") = binNumber)

                    'get packs and basic pallet detail from the first record
                    Dim palletPacks As DataTable = Nothing
                    Dim requiresWeight As Boolean = False
                    Dim pickRate As Decimal = 1
                    ' Pallet weight is read from the first row for the bin and converted with
                    ' CDec.
                    Dim palletWeight = CDec(binGroup(0)("PalletWeight"))

                    If packDt IsNot Nothing AndAlso packDt.Rows.Count > 0 Then
                        Dim cs3 = packDt.AsEnumerable.Where(Function(dr) dr.nzStr("PalletNumber") = binNumber)
                        If cs3 IsNot Nothing AndAlso cs3.Count > 0 Then
                            palletPacks = cs3.CopyToDataTable
                            ' When packs exist, requiresWeight is passed as requiresUnitQuantity
                            ' and pickRate as unitQuantity. The bin is then created with one unit
                            ' per pack row, such as 4 units for 4 packs. Without packs it is
                            ' created with 1 unit.
                            requiresWeight = True
                            pickRate = palletPacks.Rows.Count
                        Else
                            palletPacks = Nothing
                        End If
                    End If


                    ' requiresInwardsWeight is passed as False, so the product's standard weight
                    ' is used instead of palletWeight. The "True" or "False" text is converted
                    ' with CBool.
                    If Not CBool(CreateReceiptedBinUnits(sysArgs, errorMessage, requiresWeight, pickRate, Nothing, False, receiptId, binNumber, False, pickRateId, palletPacks, palletWeight, "", Nothing, "")) Then
                        binGroup(0).Item("Status") = String.Format("Invalid bin {0}", errorMessage)
                        binGroup(0).Item("StatusId") = 0
                    Else
                        binGroup(0).Item("Status") = String.Format("Moved to receipt {0}", newReceiptNumber)
                        binGroup(0).Item("StatusId") = 1
                    End If

                Next

            Next

            ' Reassigning the ByRef array sends the new ids back. A caller that passes Nothing, as
            ' MoveBinsToNewReceipt does, gets nothing back.
            If newReceiptIds IsNot Nothing Then
                newReceiptIds = newReceiptIdList.ToArray
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try


    End Function

End Class
