' Exposes service operations that move packs on and off pallets, return lookup lists as
' DataTables, and create or maintain inwards receipts, packaging material receipts and sale
' orders. Each operation builds its own business objects from the shared MainSysArgs, applies
' filters, and hands back the object's DataTable or result. Several operations also read settings
' from Registry.AppReg, such as day windows, default pallet type and over-filling rules. Failures
' reach the caller in one of four ways depending on the method: a ByRef errMsg with a Boolean, the
' strings "True"/"False", an error string that is empty on success, or an exception left to
' propagate. ScanPacksToPallet and SavePackagingMaterialReceipt are the stateful paths; the Load
' and Fetch methods only read.
Imports System.ServiceModel
Imports DorleZa.DataExport
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.Reporting
Imports DorleZaDataService.ServiceContracts

Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class PrintingService
    Implements IPrintingService, IFreshMobileContract

#Region "Pallets"

    ''' <summary>
    ''' Returns True only when the mixed-material update (if one is needed), the pack move or
    ''' removal, and the reload of the pallet's packs all succeed. Any exception is caught, its
    ''' message goes to errMsg, and the method returns False. When the repalletisation warning
    ''' fires, it returns False with failedRepalletisationValidation set so the caller can tell that
    ''' case from a real error.
    ''' </summary>
    Public Function ScanPacksToPallet(ByVal palletNumber As String, ByVal packNumbers() As String, ByRef allowMixedMaterial As Boolean, ByRef errMsg As String, ByRef palletPacks As DataTable, ByVal addingPack As Boolean, ByVal deviceName As String, ByVal suppressRepalletisationWarning As Boolean, ByRef failedRepalletisationValidation As Boolean) As Boolean Implements IPrintingService.ScanPacksToPallet
        'This function deals with moving packs from existing pallets to the given pallet

        Try
            ' Filled only on the removal path, where it carries the pack rows passed to
            ' UnPalletisePacks.
            Dim m_PackList As New List(Of Pack)
            ' Despite its name, this holds the opened pallet's ID. It is used to reopen the pallet
            ' and as the pallet argument to UnPalletisePacks.
            Dim IntTransTypeIndex As Int32

            ' Reset first so a stale True from the caller cannot survive a run that never reaches
            ' the warning check.
            failedRepalletisationValidation = False
            ' Every later step depends on this pallet object, so a pallet number that fails to
            ' open aborts the whole call through the Catch.
            Dim m_PalletObj As New Pallet(MainSysArgs)

            'Set the current pallet
            With m_PalletObj
                Dim mr As IMethodResult = .OpenRecordByPalletNumber(palletNumber)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(String.Format("Could not open Pallet record: {0}", mr.ErrorMessage))

                'Get the pallet ID
                IntTransTypeIndex = .ID
            End With

            'Make a new pack object to unpalletise the pack
            Dim m_PackObj As New Pack(MainSysArgs)

            ' Writes the caller's mixed-material flag to the pallet before any pack moves, so the
            ' move is validated against the new setting.
            If allowMixedMaterial <> m_PalletObj.AllowMixedMaterial Then
                'Apply change to pallet
                Dim m_PalletList As New List(Of Pallet)
                ' ApplyAllowMixedMaterials works on a list, so the single pallet is wrapped in
                ' one.
                m_PalletList.Add(m_PalletObj)

                ' Applies the change to the list and records deviceName against it.
                Dim mr As IMethodResult = m_PalletObj.ApplyAllowMixedMaterials(m_PalletList, allowMixedMaterial, deviceName)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    'revert allowmixedmaterial value
                    allowMixedMaterial = Not allowMixedMaterial
                    ' The flag was flipped just above, and because it differed from the pallet's
                    ' value, flipping makes it equal the stored value again. For example, pallet
                    ' False and caller True gives a failure and the caller's ByRef flag back at
                    ' False.
                    Throw New Exception(String.Format("Error applying mixed material change: {0}", mr.ErrorMessage))
                End If

                'Reopen the pallet object
                mr = m_PalletObj.OpenRecord(IntTransTypeIndex)
                ' Reloads the pallet by ID after the mixed-material change so the object used for
                ' the move reflects the saved record.
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(String.Format("Error reopening Pallet: {0}", mr.ErrorMessage))
            End If

            ' True means the scanned packs are moved onto this pallet; False means they are taken
            ' off it.
            If addingPack Then
                'If packs added to pallet display warning if required and trying to pick up packs we warn if they are already on a pallet.
                If Registry.AppReg(MainSysArgs).WarnWhenRepalletisingOnTablet AndAlso
                    Not suppressRepalletisationWarning AndAlso
                    m_PackObj.PalletId > 0 Then

                    ' The warning reads PalletId and Pallet from m_PackObj as it stands at this
                    ' point, and returns before any pack is moved.
                    errMsg = $"Pack is on pallet {m_PackObj.Pallet.LookupField}."
                    ' Set together with a False result so the caller can resend with
                    ' suppressRepalletisationWarning once the user accepts the warning.
                    failedRepalletisationValidation = True
                    Return False
                End If

                'A list of packs was scanned to the pallet, so move them all in one transaction
                Dim mr As Boolean = m_PalletObj.MovePacksToPallet(palletNumber,
                                                                packNumbers.ToList(),
                                                                errMsg,
                                                                Nothing,
                                                                Nothing,
                                                                False,
                                                                False,
                                                                DorleZaConstants.TransTypeIndex.PacksMovedBySingleScanning,
                                                                Registry.AppReg(MainSysArgs).PreventPalletOverFilling,
                                                                True,
                                                                False,
                                                                False,
                                                                False,
                                                                False,
                                                                False,
                                                                False,
                                                                deviceName,
                                                                False)
                ' MovePacksToPallet reports failure through its Boolean result and errMsg rather
                ' than an exception, so its result is turned into an exception here and the Catch
                ' passes errMsg on unchanged in meaning.
                If mr <> True Then Throw New Exception(String.Format("Error adding packs to pallet: {0}", errMsg))
            Else
                'Removing packs from pallet
                'Get the pack object
                With m_PackObj
                    ' Selects exactly the scanned pack numbers with an "=" list filter.
                    Dim m_PackObjArgs As New Pack.FilterArguments
                    m_PackObjArgs.PackNumbers("=") = packNumbers.ToList()
                    ' Loads only the named properties, which are the values UnPalletisePacks
                    ' receives for each pack.
                    m_PackList = .ListAsPacksWithProperties(m_PackObjArgs, {"PalletID", "ProductID", "PackJobID", "PackStatusID",
                                                                          "PackNumber", "PlantingID", "PackedOnDate",
                                                                          "BestBeforeDate", "PackedOrderLineID", "FacilityId", "DisplayUntilDate", "PickRateId"})

                End With

                'Unpalletise the pack
                If Not m_PalletObj.UnPalletisePacks(IntTransTypeIndex,
                                          m_PackList, errMsg, True, Nothing, deviceName, False,
                                          DorleZaConstants.TransTypeIndex.PacksMovedBySingleScanning,
                                          False, False, False, False) Then
                    ' As on the add path, the Boolean failure is raised so the shared Catch
                    ' reports it.
                    Throw New Exception(String.Format("Error removing pack: {0}", errMsg))
                End If
            End If

            ' Reloads the pallet's full pack list after the move or removal, so the result shows
            ' the stored state rather than the input.
            palletPacks = m_PalletObj.GetPalletPacks(m_PalletObj.ID, False, "", Nothing)
            ' When adding, rows are cut down to the scanned pack numbers. CopyToDataTable throws
            ' InvalidOperationException when no row matches, which the Catch turns into a False
            ' result even though the move has already been made.
            If addingPack Then
                'If adding packs only return the packs moved
                palletPacks = (From dr As DataRow In palletPacks
                               Where packNumbers.Contains(dr("PackNumber"))).CopyToDataTable()
            End If

            ' Strips internal columns and names the table before it is returned to the device.
            FormatPackDataTable(palletPacks)

            ' Reached only after the move or removal and the reload have all succeeded.
            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Wraps a single pack number in an array and reuses the multi-pack path. The Boolean result is
    ''' converted to "True" or "False" for the String return.
    ''' </summary>
    Public Function ScanPackToPallet(ByVal palletNumber As String, ByVal packNumber As String, ByRef allowMixedMaterial As Boolean, ByRef errMsg As String, ByRef palletPacks As DataTable, ByVal addingPack As Boolean, ByVal deviceName As String, ByVal suppressRepalletisationWarning As Boolean, ByRef failedRepalletisationValidation As Boolean) As String Implements IPrintingService.ScanPackToPallet
        Return ScanPacksToPallet(palletNumber, New String() {packNumber}, allowMixedMaterial, errMsg, palletPacks, addingPack, deviceName, suppressRepalletisationWarning, failedRepalletisationValidation)
    End Function


    ''' <summary>
    ''' Lists the pallets last processed on one device, matched by ComputerName. Returns "True" or
    ''' "False" as a string, with the exception message in errMsg on failure.
    ''' </summary>
    Public Function LoadLastProcessedPallets(ByRef errMsg As String, ByRef palletDt As DataTable, ByVal deviceName As String) As String Implements IPrintingService.LoadLastProcessedPallets

        Try
            Dim filters As New vw_LastProcessedPallets.FilterArguments
            filters.ComputerName("=") = deviceName

            palletDt = New vw_LastProcessedPallets(MainSysArgs, Nothing).ListLastProcessed(filters)

            Return Boolean.TrueString
        Catch ex As Exception
            errMsg = ex.Message
            Return Boolean.FalseString
        End Try
    End Function

    ''' <summary>
    ''' DataColumnCollection.Remove throws ArgumentException for a missing column, so the table must
    ''' contain all five of these columns. The table is then named because a DataTable without a
    ''' name cannot be serialized back to the client.
    ''' </summary>
    Private Sub FormatPackDataTable(ByRef palletPacks As DataTable)
        Dim cols As DataColumnCollection = palletPacks.Columns
        cols.Remove("PalletID")
        cols.Remove("ProduceImage")
        cols.Remove("ProductSizeCode")
        cols.Remove("HandlingUnitCode")
        cols.Remove("InwardsProduct")
        palletPacks.TableName = "rekt"
    End Sub


    ''' <summary>
    ''' Returns pallet types that are not deleted as of now and have an ID above zero, drawn from
    ''' either the bin-filling list or the product's pallet types. The list is then narrowed by
    ''' supplier unless supplierId is -1. The registry default pallet type is always returned
    ''' through defaultTypeId, whichever branch is taken.
    ''' </summary>
    Public Function LoadPalletTypes(ByRef defaultTypeId As Integer, ByVal fromBinFilling As Boolean, ByVal productId As Integer, ByVal supplierId As Integer) As DataTable Implements IPrintingService.LoadPalletTypes
        Dim palletTypes As New DataTable
        Dim palletTypeFilters As New PalletType.FilterArguments
        ' A DeletedDate at or after now counts as not yet deleted; the same pattern is used by the
        ' other lookup loaders below.
        palletTypeFilters.DeletedDate(">=") = Now
        palletTypeFilters.Id(">") = 0

        Dim palletTypeObj As New PalletType(MainSysArgs)
        If fromBinFilling Then
            ' The bin-filling list ignores productId.
            palletTypes = palletTypeObj.ListAsDataTableBinFilling(palletTypeFilters)
        Else
            palletTypes = palletTypeObj.ListAsDatatableByProductToPalletType(palletTypeFilters, productId)
        End If

        palletTypeObj = Nothing
        defaultTypeId = Registry.AppReg(MainSysArgs).DefaultPalletTypeId

        ' -1 is the "no supplier" sentinel; any other value filters the list through
        ' SupplierToPalletType.
        If supplierId <> -1 Then
            Dim supplierToPalletTypeObj = New SupplierToPalletType(MainSysArgs)
            palletTypes = supplierToPalletTypeObj.FilterDataTableBySupplierId(palletTypes, supplierId)
        End If

        Return palletTypes
    End Function

    ''' <summary>
    ''' Creates a Packrun object only to call its lookup, passing MainSysArgs again as that method
    ''' expects.
    ''' </summary>
    Public Function GetSupplierIdByPackrunId(ByVal packrunId As Integer) As Integer Implements IPrintingService.GetSupplierIdByPackrunId
        Dim packRunObj As New Packrun(MainSysArgs)

        Return packRunObj.GetSupplierIdByPackrunId(MainSysArgs, packrunId)
    End Function

    ''' <summary>
    ''' Maps each pallet type ID to its units per pallet for the product as of now. Dictionary.Add
    ''' throws on a repeated PalletTypeId, and with no Try here that exception reaches the caller.
    ''' </summary>
    Public Function LoadProductPalletTypeQuantities(ByVal productId As Integer) As Dictionary(Of Integer, Integer) Implements IPrintingService.LoadProductPalletTypeQuantities
        Dim dict As New Dictionary(Of Integer, Integer)
        Dim productToPalletTypeObj As New ProductToPalletType(MainSysArgs)
        Dim dt = productToPalletTypeObj.ListAsDataTableByProductId(productId, Date.Now)
        For Each dr As DataRow In dt.Rows
            dict.Add(dr("PalletTypeId"), dr("UnitsPerPallet"))
        Next

        Return dict
    End Function

    ''' <summary>
    ''' Non-deleted suppliers in the mobile layout. Id -1 is excluded, and the table is named
    ''' "Supplier" so it can be serialized.
    ''' </summary>
    Public Function LoadSuppliers() As DataTable Implements IPrintingService.LoadSuppliers
        Dim dt As New DataTable
        Dim supplierFilters As New Supplier.FilterArguments
        supplierFilters.DeletedDate(">=") = Now
        supplierFilters.Id("<>") = -1

        Dim suppliersObj As New Supplier(MainSysArgs)
        dt = suppliersObj.FetchDataTableForMobile(supplierFilters)
        dt.TableName = "Supplier"

        Return dt
    End Function

    ''' <summary>
    ''' Same pattern as LoadSuppliers: non-deleted customers excluding Id -1, in a table named
    ''' "Customer".
    ''' </summary>
    Public Function LoadCustomers() As DataTable Implements IPrintingService.LoadCustomers
        Dim dt As New DataTable
        Dim customerFilters As New Customer.FilterArguments
        customerFilters.DeletedDate(">=") = Now
        customerFilters.Id("<>") = -1

        Dim customerObj As New Customer(MainSysArgs)
        dt = customerObj.FetchDataTableForMobile(customerFilters)
        dt.TableName = "Customer"

        Return dt
    End Function

    ''' <summary>
    ''' Same pattern again for customer payment methods, excluding Id -1.
    ''' </summary>
    Public Function LoadCustomerPaymentMethods() As DataTable Implements IPrintingService.LoadCustomerPaymentMethods
        Dim dt As New DataTable
        Dim customerPaymentMethodFilters As New CustomerPaymentMethod.FilterArguments
        customerPaymentMethodFilters.DeletedDate(">=") = Now
        customerPaymentMethodFilters.Id("<>") = -1

        Dim customerPaymentMethodObj As New CustomerPaymentMethod(MainSysArgs)
        dt = customerPaymentMethodObj.FetchDataTableForMobile(customerPaymentMethodFilters)
        dt.TableName = "CustomerPaymentMethod"

        Return dt
    End Function

    ''' <summary>
    ''' Unlike the loaders above, there is no Id filter here, so only the deleted-date test limits
    ''' the rows.
    ''' </summary>
    Public Function LoadTransportCompanies() As DataTable Implements IPrintingService.LoadTransportCompanies
        Dim dt As New DataTable
        Dim transportCompanyFilters As New TransportCompany.FilterArguments
        transportCompanyFilters.DeletedDate(">=") = Now

        Dim transportCompanyObj As New TransportCompany(MainSysArgs)
        dt = transportCompanyObj.FetchDataTableForMobile(transportCompanyFilters)
        dt.TableName = "TransportCompany"

        Return dt
    End Function

    ''' <summary>
    ''' Only the deleted-date filter is applied, in a table named "IntendedRunType".
    ''' </summary>
    Public Function LoadIntendedRunTypes() As DataTable Implements IPrintingService.LoadIntendedRunTypes
        Dim dt As New DataTable
        Dim transportCompanyFilters As New IntendedRunType.FilterArguments
        transportCompanyFilters.DeletedDate(">=") = Now

        Dim intendedRunTypeObj As New IntendedRunType(MainSysArgs)
        dt = intendedRunTypeObj.FetchDataTableForMobile(transportCompanyFilters)
        dt.TableName = "IntendedRunType"

        Return dt
    End Function

#End Region

#Region "Inwards Receipts"

    ''' <summary>
    ''' Lists preprinted inwards receipts receipted inside the tablet's day window. The registry
    ''' value is negated to go backwards: for example, 7 gives a range from now minus 7 days to now
    ''' plus 1 day.
    ''' </summary>
    Public Function LoadInwardsReceipts() As DataTable Implements IPrintingService.LoadInwardsReceipts
        Dim dt As New DataTable
        Dim daysBack As Integer = Registry.AppReg(MainSysArgs).DaysBackForReceiptsOnTablet * -1

        Dim filters As New InwardsReceipt.FilterArguments
        filters.DeletedDate(">=") = Now
        ' The upper bound of tomorrow keeps receipts dated later today inside the range.
        filters.ReceiptedDateRangeSet(Now.AddDays(daysBack), Now.AddDays(1))

        filters.InwardsReceiptTypeId("=") = DorleZaConstants.InwardsReceiptTypeIndex.Preprinted

        Dim receiptObj As New InwardsReceipt(MainSysArgs)

        Return receiptObj.ListAsDataTableMobileCombo(filters)

    End Function


    ''' <summary>
    ''' Deletes the material line linking a packaging material to a receipt. Returns an empty string
    ''' on success and the error message otherwise, never an exception.
    ''' </summary>
    Public Function DeletePackagingMaterial(ByVal receiptId As Integer, ByVal packagingMaterialId As Integer) As String Implements IPrintingService.DeletePackagingMaterial

        Try
            Dim packagingMaterialReceiptMaterials As New PackagingMaterialReceiptMaterial(MainSysArgs)
            With packagingMaterialReceiptMaterials
                Dim filters As New PackagingMaterialReceiptMaterial.FilterArguments
                filters.PackagingMaterialReceiptId("=") = receiptId
                filters.PackagingMaterialId("=") = packagingMaterialId

                ' The receipt and material pair identifies the line, and its own ID is then needed
                ' for the delete.
                Dim mr As IMethodResult = .OpenRecordWithProperties(filters, Nothing)

                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then _
                    Throw New Exception(String.Format("Error opening packaging material record: {0}", mr.ErrorMessage))

                Dim receiptPackagingMaterialId As Integer = .ID

                ' EnforceDelete is set on the object before DeleteRecord is called with the line's
                ' ID.
                .EnforceDelete = True
                mr = .DeleteRecord(receiptPackagingMaterialId, False, True)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then _
                    Throw New Exception(String.Format("Error opening pallet record: {0}", mr.ErrorMessage))
            End With

            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function


#End Region

#Region "Inwards Pre Receipts"

    ''' <summary>
    ''' Lists packaging material receipts for one facility within the same day window as
    ''' LoadInwardsReceipts, newest receipt number first.
    ''' </summary>
    Public Function FetchPackagingMaterialReceiptList(ByVal facilityId As Integer) As DataTable Implements IPrintingService.FetchPackagingMaterialReceiptList
        Dim ReceiptsData As New DataTable
        Dim daysBack As Integer = Registry.AppReg(MainSysArgs).DaysBackForReceiptsOnTablet * -1

        Dim filters As New PackagingMaterialReceipt.FilterArguments
        filters.DeletedDate(">=") = Now
        filters.ReceiptedDateRangeSet(Now.AddDays(daysBack), Now.AddDays(1))
        filters.FacilityId("=") = facilityId

        ' Passed as raw SQL to FetchList, so it names the table and column as the query sees them.
        Dim orderBy As String = " ORDER BY dbo.PackagingMaterialReceipt.ReceiptNumber DESC"
        Dim receiptObj As New PackagingMaterialReceipt(MainSysArgs)

        Return receiptObj.FetchList(filters, orderBy)
    End Function

    ''' <summary>
    ''' Creates a receipt when receiptId is 0, otherwise updates that receipt. It then writes the
    ''' new ID back to receiptId, adds or updates a material line for each row with a
    ''' PackagingMaterialId, and replaces receiptData with the stored lines. Returns an empty string
    ''' on success, otherwise the first error message. Work saved before a failure stays saved.
    ''' </summary>
    Public Function SavePackagingMaterialReceipt(ByRef receiptId As Integer,
                                                 ByVal facilityId As Integer,
                                                 ByVal supplierId As Integer,
                                                 ByVal receiptedDate As DateTime,
                                                 ByVal poNumber As String,
                                                 ByVal comment As String,
                                                 ByRef receiptData As DataTable) As String Implements IPrintingService.SavePackagingMaterialReceipt

        Dim packagingMaterialReceipt As New PackagingMaterialReceipt(MainSysArgs)
        With packagingMaterialReceipt
            Dim mr As IMethodResult

            If receiptId = 0 Then
                'Add new receipt
                .AddNew()
                .ReceiptNumber = "***NEW***" 'Receipt Number allocated on Save()
            Else
                mr = .OpenRecord(receiptId)
                ' Returns before any field is changed when the receipt cannot be opened.
                If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then Return mr.ErrorMessage
            End If

            .ReceiptedDate = receiptedDate
            .FacilityId = facilityId
            .PackagingMaterialSupplierId = supplierId
            .PoNumber = poNumber
            .Comment = comment

            mr = .SaveRecord()
            If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then Return mr.ErrorMessage

            ' Needed before the line loop, because new lines are keyed to this ID, and for a new
            ' receipt it is only known after SaveRecord.
            receiptId = packagingMaterialReceipt.ID

            ' Skips the line work when no table is given or no row names a material.
            If Not receiptData Is Nothing AndAlso Not receiptData.AsEnumerable().All(Function(dr) dr.IsNull("PackagingMaterialId")) Then

                ' One object is reused for every row; each pass either reopens an existing line or
                ' calls AddNew, so no state carries over between rows.
                Dim packagingMaterialReceiptMaterial As New PackagingMaterialReceiptMaterial(MainSysArgs)
                For Each drMaterial As DataRow In receiptData.AsEnumerable.Where(Function(dr) Not dr.IsNull("PackagingMaterialId"))

                    Dim packagingMaterialId As Integer = drMaterial("PackagingMaterialId")
                    ' A DBNull Quantity cannot convert to Integer and throws; this method has no
                    ' Try, so the exception reaches the caller.
                    Dim quantity As Integer = drMaterial("Quantity")

                    With packagingMaterialReceiptMaterial
                        Dim filters As New PackagingMaterialReceiptMaterial.FilterArguments
                        filters.PackagingMaterialId("=") = packagingMaterialId
                        filters.PackagingMaterialReceiptId("=") = receiptId

                        ' Finding an existing line by receipt and material means a repeated
                        ' material updates that line instead of adding a second one.
                        mr = .OpenRecordWithProperties(filters, {"PackagingMaterialReceiptId", "PackagingMaterialId", "Quantity", "ConcurTimeStamp"})

                        ' When no line exists, a new one is started and keyed to this receipt and
                        ' material.
                        If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then
                            .AddNew()
                            .PackagingMaterialId = packagingMaterialId
                            .PackagingMaterialReceiptId = receiptId
                        End If

                        ' Saves only when the quantity changed, so unchanged rows cost no write.
                        ' Lines are only added or updated here; removal is done through
                        ' DeletePackagingMaterial.
                        If quantity <> .Quantity Then
                            .Quantity = quantity
                            mr = .SaveRecord()
                            If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then Return mr.ErrorMessage
                        End If
                    End With

                Next
            End If

            ' Gives the caller the receipt lines as stored, including the IDs of any lines just
            ' added.
            receiptData = LoadPackagingMaterialReceiptData(receiptId)

        End With

        Return String.Empty
    End Function

    Public Function LoadPackagingMaterialReceiptData(ByVal receiptId As Integer) As DataTable Implements IPrintingService.LoadPackagingMaterialReceiptData
        Dim packagingMaterialReceipt As New PackagingMaterialReceipt(MainSysArgs)

        ' The receipt object is created only to run this query for the given ID.
        Return packagingMaterialReceipt.GetPackagingMaterialReceiptData(receiptId)
    End Function

    ''' <summary>
    ''' Combo list of packaging material suppliers not deleted as of now, with the selectAny entry
    ''' added through AddItemToDataTable.
    ''' </summary>
    Public Function LoadPackagingMaterialSuppliers() As DataTable Implements IPrintingService.LoadPackagingMaterialSuppliers
        Dim dt As DataTable

        Dim packagingMaterialSupplierObj As New PackagingMaterialSupplier(MainSysArgs)
        dt = packagingMaterialSupplierObj.FetchListForComboControlByDeletedDate(Now)
        Torvovia.Core.Data.AddItemToDataTable(dt, Torvovia.Interfaces.Constants.addItemIndex.selectAny)

        Return dt
    End Function

    ''' <summary>
    ''' Same as LoadPackagingMaterialSuppliers but for packaging materials.
    ''' </summary>
    Public Function LoadPackagingMaterials() As DataTable Implements IPrintingService.LoadPackagingMaterials
        Dim dt As DataTable

        Dim packagingMaterialObj As New PackagingMaterial(MainSysArgs)
        dt = packagingMaterialObj.FetchListForComboControlByDeletedDate(Now)
        Torvovia.Core.Data.AddItemToDataTable(dt, Torvovia.Interfaces.Constants.addItemIndex.selectAny)


        Return dt
    End Function


#End Region

#Region "Inwards"

    ''' <summary>
    ''' Lists inwards receipts of one type within the tablet's day window, newest first. A
    ''' destinationFacilityId of zero or less leaves out the facility filter, so every facility is
    ''' listed.
    ''' </summary>
    Public Function FetchInwardsReceiptList(ByVal destinationFacilityId As Integer, Optional receiptTypeId As Integer = DorleZaConstants.InwardsReceiptTypeIndex.FromSupplier) As DataTable Implements IPrintingService.FetchInwardsReceiptList
        Dim ReceiptsData As New DataTable
        Dim daysBack As Integer = Registry.AppReg(MainSysArgs).DaysBackForReceiptsOnTablet * -1

        Dim filters As New InwardsReceipt.FilterArguments
        filters.DeletedDate(">=") = Now
        filters.ReceiptedDateRangeSet(Now.AddDays(daysBack), Now.AddDays(1))

        filters.InwardsReceiptTypeId("=") = receiptTypeId

        ' Only a positive ID restricts the list to that destination facility.
        If (destinationFacilityId > 0) Then filters.DestinationFacilityId("=") = destinationFacilityId

        Dim orderBy As String = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber DESC"
        Dim receiptObj As New InwardsReceipt(MainSysArgs)

        Return receiptObj.FetchList(filters, orderBy)
    End Function

    ''' <summary>
    ''' Passes orderId and orderNumber through by reference so CreateNewSaleOrder can fill them. The
    ''' result's ErrorMessage is the only outcome returned.
    ''' </summary>
    Public Function CreateNewOrder(ByRef orderId As Integer, ByVal customerId As Integer, ByVal despatchDate As Date, ByRef orderNumber As String, ByVal facilityId As Integer) As String Implements IPrintingService.CreateNewOrder
        Dim newOrderResult = Order.CreateNewSaleOrder(MainSysArgs, orderId, customerId, despatchDate, orderNumber, facilityId)

        Return newOrderResult.ErrorMessage
    End Function

    Public Function CreateNewReceipt(ByRef receiptId As Integer, ByVal supplierId As Integer, ByVal harvestDate As Date, ByRef receiptNumber As String, ByVal facilityId As Integer, ByVal truck As String, ByVal driver As String, ByVal externalLoadNumber As String, ByVal transportCompanyId As Integer, ByVal pickGangId As Integer, ByVal intendedRunTypeId As Integer, ByVal receiptDate As DateTime, ByVal populateLoadRefWithNum As Boolean) As String Implements IPrintingService.CreateNewReceipt
        ' All receipt creation is done by PreprintedBinReceiptDataProcessor. As with
        ' CreateNewOrder, the ByRef ID and number come back filled by that call, and only its
        ' ErrorMessage is returned.
        Dim newReceiptResult As IMethodResult = PreprintedBinReceiptDataProcessor.CreateNewReceipt(MainSysArgs, receiptId, supplierId, harvestDate, receiptNumber, facilityId, truck, driver, externalLoadNumber, transportCompanyId, pickGangId, intendedRunTypeId, receiptDate, populateLoadRefWithNum)
        Return newReceiptResult.ErrorMessage
    End Function

    ''' <summary>
    ''' Returns "True" or "False" as a string, with the reason in errMsg on failure.
    ''' </summary>
    Public Function CreateNewTransferReceipt(ByRef errMsg As String, ByRef receiptId As Integer, ByVal sourceFacilityId As Integer, ByVal harvestDate As Date, ByRef receiptNumber As String, ByVal destinationFacilityId As Integer, ByVal transportCompanyId As Integer, ByVal intendedRunTypeId As Integer, Optional ByVal Truck As String = "", Optional ByVal Driver As String = "", Optional LoadNumber As String = "") As String Implements IPrintingService.CreateNewTransferReceipt
        Try
            'Load the data for that receipt from the devices DB
            Dim inwardsReceiptObj As New InwardsReceipt(MainSysArgs)

            With inwardsReceiptObj
                'Assign a receipt number and increment it
                With Registry.AppReg(MainSysArgs)
                    ' The registry number is read and advanced before the receipt is created, so a
                    ' failed creation still uses up the number.
                    receiptNumber = .NextReceiptNumber
                    ' receiptNumber is a String, so "+" converts it to a number before adding. For
                    ' example, "1005" + 1 stores 1006.
                    .NextReceiptNumber = receiptNumber + 1
                End With

                'Assign the default stores facility id if not installed
                If destinationFacilityId <= 0 Then destinationFacilityId = Registry.UserReg(MainSysArgs).UserDefaultFacilityId

                'Create the transfer receipt
                Dim mr As IMethodResult = .CreateTransferReceipt(inwardsReceiptObj, receiptId, sourceFacilityId, destinationFacilityId, harvestDate, receiptNumber, transportCompanyId, intendedRunTypeId, Truck, Driver, LoadNumber)
                ' A failed creation sets errMsg directly rather than throwing, but yields the same
                ' "False" result as the Catch.
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errMsg = String.Format("Could not create Inwards Receipt: {0}", mr.ErrorMessage)
                    Return Boolean.FalseString
                End If
            End With

            Return Boolean.TrueString
        Catch ex As Exception
            errMsg = ex.Message
            Return Boolean.FalseString
        End Try
    End Function

    ''' <summary>
    ''' Returns the receipt details, or Nothing with errMsg set when loading throws, so callers must
    ''' check for Nothing.
    ''' </summary>
    Public Function LoadInwardsReceiptData(ByVal receiptId As Integer, ByRef errMsg As String) As DataTable Implements IPrintingService.LoadInwardsReceiptData
        Dim dt As DataTable
        Try

            dt = New DataTable()

            Dim inwardsReceiptObj As New InwardsReceipt(MainSysArgs)

            dt = inwardsReceiptObj.LoadInwardsReceiptDetails(receiptId, "")
            Return dt
        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike LoadInwardsReceiptData, there is no Try here, so any exception from loading the
    ''' original pallet details reaches the caller.
    ''' </summary>
    Public Function LoadInwardsReceiptOriginalData(ByVal receiptId As Integer) As DataTable Implements IPrintingService.LoadInwardsReceiptOriginalData
        Dim dt As New DataTable

        Dim inwardsReceiptObj As New InwardsReceipt(MainSysArgs)
        dt = inwardsReceiptObj.LoadInwardsReceiptOrginalPalletDetails(receiptId, "", Nothing)

        Return dt
    End Function

#End Region

#Region " Order Save "
    ''' <summary>
    ''' Returns the order detail rows from Order.LoadOrderDetails, with no error handling.
    ''' </summary>
    Public Function LoadOrderData(ByVal orderId As Integer) As DataTable Implements IPrintingService.LoadOrderData
        Dim dt As New DataTable
        Dim _order As New Order(MainSysArgs)

        dt = _order.LoadOrderDetails(orderId)
        Return dt
    End Function
#End Region

End Class
