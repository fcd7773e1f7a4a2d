' Exposes handheld rework-run and pallet operations as service calls, each building a fresh
' business object from MainSysArgs, opening a record by ID or number and delegating the work to
' it. Failures mostly become ApplicationException or Exception carrying the business layer's error
' text. LocateScannedPallet and GetScannedPallet instead return the strings "True" or "False" and
' pass the message back through a ByRef errMsg. CreateReworkRun returns the ID that the other
' rework methods take as reworkRunId. Registry settings such as DowngradeOnPalletisation and
' PalletsCreatedInPackedStatus are read from AppReg on every call rather than cached in the class.
Option Strict On
Option Explicit On
Imports System.Data.Common
Imports System.ServiceModel.Activation
Imports DorleZa
Imports DorleZaDataService.ServiceContracts
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class PrintingService
    Implements IPrintingService
    Implements IFreshMobileContract
#Region "Variables"

#End Region
#Region "Print Label Handheld"
    ''' <summary>
    ''' Determine the list of product that have packs that require reprocessing
    ''' </summary>
    Public Function GetDowngradeProductsForReworkRun(reworkRunId As Integer) As DataTable Implements IPrintingService.GetDowngradeProductsForReworkRun
        ' Opens the run and collects, from its packs that still have no rework result
        ' (ReworkResultId of -1), the distinct downgrade products those packs could become, then
        ' returns those products as a table.
        Dim rr As New BusinessObjects.ReworkRun(MainSysArgs)
        With rr
            If .OpenRecord(reworkRunId).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open rework run record with ID " & reworkRunId.ToString)
            End If
            ' Product IDs are deduplicated before -1 entries are dropped, so packs with downgrade
            ' IDs 5, 5, -1 and 7 give the list {5, 7}.
            Dim productIds As List(Of Integer) = (From rp In .ReworkRunPacks Where rp.ReworkResultId = -1 Select rp.Pack.Product.DowngradeProductId).Distinct.Where(Function(id) id <> -1).ToList
            ' An empty list is replaced by {-99} so the ProductId filter always receives at least
            ' one value.
            If productIds.Count = 0 Then
                productIds = {-99}.ToList
            End If
            Dim filterArgs As New FilterArguments
            filterArgs.FilterParameters.Add(New FilterParameter("[dbo].[Product]", "ProductId", DbType.Int32, productIds, "="))
            Return New BusinessObjects.Product(MainSysArgs).ListAsDataTable(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Returns the summary rows for a pallet being loaded into a rework run, after checking that
    ''' both the pallet and the run open.
    ''' </summary>
    Public Function GetPalletPacks(palletNumber As String, reworkRunId As Integer) As DataTable Implements IPrintingService.GetPalletPacks
        Dim pallet As New BusinessObjects.Pallet(MainSysArgs)
        If pallet.OpenRecordByPalletNumber(palletNumber).Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Unable to open pallet record with pallet number " & palletNumber)
        End If
        With New BusinessObjects.ReworkRun(MainSysArgs)
            If .OpenRecord(reworkRunId).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open rework run record with ID " & reworkRunId.ToString)
            End If
            ' Product validation is skipped for an empty pallet, and also when the registry allows
            ' mixed-material pallets by default.
            If pallet.Packs.Count > 0 Then
                If Not BusinessObjects.Registry.AppReg(MainSysArgs).AllowMixedMaterialPalletsByDefault Then
                    ' Valid products are those of the variety planted in the run's batch,
                    ' evaluated at the server's date rather than the local clock.
                    Dim products As List(Of BusinessObjects.Product) =
                        New BusinessObjects.Product(MainSysArgs).ListAsProductsByVarietyId(.Batch.Planting.VarietyId, MainSysArgs.GetServerDate)
                    If Not products.Select(Function(p) p.ID).Contains(pallet.ProductId) Then
                        Throw New ApplicationException("Pallet " & palletNumber & " has a product that is invalid for this rework run")
                    End If
                End If
            End If
            ' The view is filtered on both pallet number and a PackStatusId of 2, so packs in any
            ' other status are left out of the result.
            Dim filterArgs As New BusinessObjects.vw_PalletPackSummary.FilterArguments
            filterArgs.PalletNumber("=") = palletNumber
            filterArgs.PackStatusId("=") = 2
            Return New BusinessObjects.vw_PalletPackSummary(MainSysArgs, Nothing).ListAsDataTable(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Creates a pallet of the registry's default type, prints one copy of its pallet card for the
    ''' given format and device user, and returns the pallet's lookup value.
    ''' </summary>
    Public Function CreatePallet(palletCardFormatId As Integer, deviceUserId As Integer) As String Implements IPrintingService.CreatePallet
        Dim retVal As String
        Dim palletId As Integer
        Dim errMsg As String = String.Empty
        Dim palletTypeId As Integer = BusinessObjects.Registry.AppReg(MainSysArgs).DefaultPalletTypeId
        With New BusinessObjects.Pallet(MainSysArgs)
            ' The registry decides whether the new pallet starts as PalletPacked or as
            ' InstorePallet.
            If .CreateNewPallet(palletTypeId, errMsg, palletId, If(BusinessObjects.Registry.AppReg(MainSysArgs).PalletsCreatedInPackedStatus, BusinessObjects.PalletStatus.PalletStatusIndex.PalletPacked, BusinessObjects.PalletStatus.PalletStatusIndex.InstorePallet)) Then
                ' The record is reopened by the ID returned from CreateNewPallet so that
                ' LookupField and the printing step work against the saved pallet.
                If .OpenRecord(palletId).Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException("Pallet created but failed to open record")
                End If
                'call print pallet card here
                PrintPalletCard(errMsg, palletId, 1, palletCardFormatId, deviceUserId)
                retVal = .LookupField
            Else
                Throw New ApplicationException("Unable to create new pallet: " & errMsg)
            End If
        End With
        ' retVal is assigned only on the success path; every other path throws before reaching
        ' this line.
        Return retVal
    End Function

    ''' <summary>
    ''' Inserts a new, open rework run for the user's default facility and returns its database ID.
    ''' </summary>
    Public Function CreateReworkRun() As Integer Implements IPrintingService.CreateReworkRun
        Dim reworkRunId As Integer
        With New BusinessObjects.ReworkRun(MainSysArgs)
            'set batch id -1 and facility
            .AddNew()
            ' BatchId and CustomerGroupId start at -1; SetReworkRunCustomerGroup can fill in the
            ' customer group afterwards.
            .BatchId = -1
            .Completed = False
            ' The end time is set to the empty date constant because the run starts with Completed
            ' set to False.
            .EndDateTime = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The start time comes from Now, which is the service machine's local clock, unlike
            ' GetPalletPacks, which uses the server date.
            .StartDateTime = Now
            .FacilityId = BusinessObjects.Registry.UserReg(MainSysArgs).UserDefaultFacilityId
            ' The run code is taken from GetNextReworkRunCode before the record is saved.
            .ReworkRunCode = .GetNextReworkRunCode
            .CustomerGroupId = -1
            'save
            With .SaveRecord
                If .Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException("Unable to create Rework Run " & .ErrorMessage)
                End If
            End With
            ' The ID is read only after a successful save, since a failed save throws first.
            reworkRunId = CInt(.ID)
        End With
        Return reworkRunId
    End Function

    ''' <summary>
    ''' Sets the customer group on an existing run; the method either returns True or throws, never
    ''' returning False.
    ''' </summary>
    Public Function SetReworkRunCustomerGroup(reworkRunId As Integer, customerGroupId As Integer) As Boolean Implements IPrintingService.SetReworkRunCustomerGroup
        With New BusinessObjects.ReworkRun(MainSysArgs)
            If .OpenRecord(reworkRunId).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open rework run record with ID " & reworkRunId.ToString)
            End If
            .CustomerGroupId = customerGroupId
            With .SaveRecord
                If .Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException("Unable to update rework run record. " & .ErrorMessage)
                End If
            End With
        End With
        Return True
    End Function

    ''' <summary>
    ''' Marks the run completed through the business object, adding its error text to the exception
    ''' when that call fails.
    ''' </summary>
    Public Function SetCompleted(reworkRunId As Integer) As Boolean Implements IPrintingService.SetCompleted
        Dim errMsg As String = String.Empty
        If Not New BusinessObjects.ReworkRun(MainSysArgs).SetCompleted(reworkRunId, errMsg) Then
            Throw New ApplicationException("Unable to set rework run completed. " & errMsg)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Bulk downgrade is offered exactly when the registry enables DowngradeOnPalletisation.
    ''' </summary>
    Public Function EnableBulkDowngradeProduct() As Boolean Implements IPrintingService.EnableBulkDowngradeProduct
        Return BusinessObjects.Registry.AppReg(MainSysArgs).DowngradeOnPalletisation
    End Function

    ''' <summary>
    ''' Bulk waste needs both DowngradeOnPalletisation and AutoCalculateWaste, so it is never
    ''' enabled when bulk downgrade is disabled.
    ''' </summary>
    Public Function EnableBulkWasteProduct() As Boolean Implements IPrintingService.EnableBulkWasteProduct
        Return BusinessObjects.Registry.AppReg(MainSysArgs).DowngradeOnPalletisation AndAlso
                BusinessObjects.Registry.AppReg(MainSysArgs).AutoCalculateWaste
    End Function
    ''' <summary>
    ''' Shares ReworkRun.BulkDowngradeProduct with BulkDowngradeProduct; the final True argument
    ''' selects the waste variant.
    ''' </summary>
    Public Function BulkWasteProduct(palletNumber As String) As String Implements IPrintingService.BulkWasteProduct
        Dim errMsg As String = String.Empty
        If Not New BusinessObjects.ReworkRun(MainSysArgs).BulkDowngradeProduct(palletNumber, errMsg, True) Then
            Throw New ApplicationException(errMsg)
        End If
        ' On success errMsg is still returned, so any message the business call set without
        ' failing reaches the handheld.
        Return errMsg
    End Function

    ''' <summary>
    ''' Same call as BulkWasteProduct, but with False as the final argument.
    ''' </summary>
    Public Function BulkDowngradeProduct(palletNumber As String) As String Implements IPrintingService.BulkDowngradeProduct
        Dim errMsg As String = String.Empty
        If Not New BusinessObjects.ReworkRun(MainSysArgs).BulkDowngradeProduct(palletNumber, errMsg, False) Then
            Throw New ApplicationException(errMsg)
        End If
        Return errMsg
    End Function

    ''' <summary>
    ''' The optional transaction is passed straight to Pack.AddPackToReworkRun, so a caller can
    ''' enlist this add in its own transaction.
    ''' </summary>
    Public Function AddPackToReworkRun(packNumber As String, reworkRunId As Integer, Optional trans As DbTransaction = Nothing) As Boolean Implements IPrintingService.AddPackToReworkRun
        Dim errMsg As String = String.Empty
        If Not New BusinessObjects.Pack(MainSysArgs).AddPackToReworkRun(packNumber, reworkRunId, errMsg, trans) Then
            Throw New ApplicationException("Unable to add pack " & packNumber & " to rework run. " & errMsg)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds every pack on an instore pallet to the run, one pack at a time.
    ''' </summary>
    Public Function AddPalletToReworkRun(palletNumber As String, reworkRunId As Integer) As Boolean Implements IPrintingService.AddPalletToReworkRun
        With New BusinessObjects.Pallet(MainSysArgs)
            If .OpenRecordByPalletNumber(palletNumber).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open pallet record with pallet number " & palletNumber)
            End If
            ' Pallets in any status other than InstorePallet are rejected before any pack is
            ' touched.
            If .PalletStatusId <> BusinessObjects.PalletStatus.PalletStatusIndex.InstorePallet Then
                Throw New ApplicationException("Pallet must be instore")
            End If
            For Each p As BusinessObjects.Pack In .Packs
                ' Each pack is added by a separate call with no transaction passed, and the first
                ' failure throws and stops the loop.
                AddPackToReworkRun(p.LookupField, reworkRunId)
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Lets the handheld skip downloads it does not need: the caller sends the compressed table it
    ''' already holds and gets new compressed bytes only when the data differs.
    ''' </summary>
    Public Function GetReworkRunInfo(reworkRunId As Integer, bytes As Byte()) As Byte() Implements IPrintingService.GetReworkRunInfo
        Dim filterArgs As New BusinessObjects.vw_ReworkRunInfoComplete.FilterArguments
        filterArgs.ReworkRunId("=") = reworkRunId
        Dim dt As DataTable = New BusinessObjects.vw_ReworkRunInfoComplete(MainSysArgs, Nothing).ListAsDataTable(filterArgs)
        'compare with passed in bytes - compress and return if different
        If bytes.Length = 0 OrElse Not BusinessObjects.Util.DataTablesEqual(dt, BusinessObjects.Util.GetDataTableFromCompressedBytes(bytes)) Then
            Return BusinessObjects.Util.GetCompressedDataTableBytes(dt)
        End If
        ' Nothing tells the caller that its copy is still equal to the current data.
        Return Nothing
    End Function

    ''' <summary>
    ''' Records the pack as waste in the run; an empty pallet number is passed because a wasted pack
    ''' is not placed on a pallet.
    ''' </summary>
    Public Function WastePack(reworkRunId As Integer, packNumber As String) As Boolean Implements IPrintingService.WastePack
        Dim errMsg As String = String.Empty
        If Not New BusinessObjects.ReworkRun(MainSysArgs).ProcessReworkOperation(reworkRunId, packNumber, String.Empty, BusinessObjects.ReworkResult.ReworkResultIndex.Waste, errMsg) Then
            'throw new exception
            Throw New Exception(errMsg)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Downgrades the run's next pack to the given product, then optionally prints a label for the
    ''' new pack that Pack.DowngradePack reports through retVal.
    ''' </summary>
    Public Function DowngradePack(reworkRunId As Integer, downgradeProductId As Integer, printerId As Integer, ByRef errMsg As String, Optional palletNumber As String = "") As Boolean Implements IPrintingService.DowngradePack
        Dim retVal As String = String.Empty
        If Not New BusinessObjects.Pack(MainSysArgs).DowngradePack(reworkRunId, downgradeProductId, retVal, errMsg, palletNumber) Then
            'throw new exception
            Throw New Exception(errMsg)
        End If
        ' A printerId of zero or less skips printing, and the method then returns True.
        If printerId > 0 Then
            'call print downgrade label
            Dim p As New BusinessObjects.Pack(MainSysArgs)
            p.OpenRecordByPackNumber(retVal)
            Dim l As New List(Of BusinessObjects.Pack)
            l.Add(p)
            Dim pr As New BusinessObjects.Printer(MainSysArgs)
            With pr
                ' A printer that cannot be opened gives False with errMsg set rather than an
                ' exception, and the downgrade done above is not undone here.
                If .OpenRecord(printerId).Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = "Unable to open printer record with ID " & printerId.ToString
                    Return False
                End If
                ' The single pack is turned into a one-element list of IDs, because the label
                ' generator takes a list and is also given the run ID.
                If Reporting.LabelGenerator.CreateLabel(l.Select(Function(x) CInt(x.ID)).ToList, pr, MainSysArgs, reworkRunId).Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = "Error printing label for pack " & retVal
                    Throw New ApplicationException(errMsg)
                End If
            End With
        End If
        Return True
    End Function


    ''' <summary>
    ''' Records the pack as unchanged and places it on the given pallet through the same
    ''' ProcessReworkOperation path that WastePack uses.
    ''' </summary>
    Public Function CreateUnchangedPack(reworkRunId As Integer, packNumber As String, palletNumber As String) As Boolean Implements IPrintingService.CreateUnchangedPack
        Dim errMsg As String = String.Empty
        If Not New BusinessObjects.ReworkRun(MainSysArgs).ProcessReworkOperation(reworkRunId, packNumber, palletNumber,
                                                                          BusinessObjects.ReworkResult.ReworkResultIndex.Unchanged, errMsg) Then
            Throw New ApplicationException(errMsg)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the string form of True, which lets a client check that the service responds.
    ''' </summary>
    Public Function IsServiceAvaliable() As String Implements IPrintingService.IsServiceAvaliable
        Return True.ToString
    End Function

    Public Function GetLocationRooms() As DataTable Implements IPrintingService.GetLocationRooms

        ' An empty filter is passed, so every room the business object lists is returned in its
        ' handheld combo format.
        Dim filterArgs As New BusinessObjects.LocationRoom.FilterArguments
        Return New BusinessObjects.LocationRoom(MainSysArgs).FetchListForComboControlForHandheld(filterArgs)

    End Function

    Public Function GetLocationRows() As DataTable Implements IPrintingService.GetLocationRows

        ' An empty filter is passed, so every row the business object lists is returned in its
        ' handheld combo format.
        Dim filterArgs As New BusinessObjects.LocationRow.FilterArguments
        Return New BusinessObjects.LocationRow(MainSysArgs).FetchListForComboControlForHandheld(filterArgs)

    End Function

    ''' <summary>
    ''' Moves a scanned pallet to a room, row and column, returning "True" or "False" and stopping
    ''' at the first step that fails.
    ''' </summary>
    Public Function LocateScannedPallet(palletNumber As String, roomId As Integer, rowId As Integer,
                                             column As Integer, ByRef errMsg As String) As String Implements IPrintingService.LocateScannedPallet
        Dim result As IMethodResult
        Dim pallets As New List(Of BusinessObjects.Pallet)
        Dim pallet As New BusinessObjects.Pallet(MainSysArgs)
        Dim room As New BusinessObjects.LocationRoom(MainSysArgs)
        Dim row As New BusinessObjects.LocationRow(MainSysArgs)
        Dim areaId As Integer = -1

        result = pallet.OpenRecordByPalletNumber(palletNumber)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return "False"
        End If

        result = room.OpenRecord(roomId)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return "False"
        End If

        ' Rooms that allow a room-only location skip the row lookup, so areaId stays at -1 for
        ' them.
        If room.AllowRoomOnly = False Then
            result = row.OpenRecord(rowId)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errMsg = result.ErrorMessage
                Return "False"
            End If

            areaId = row.LocationRoomAreaId
        End If

        ' The single pallet is wrapped in a list because the capacity and apply methods take a
        ' collection of pallets.
        pallets.Add(pallet)

        'what I will do is add the single pallet I have to the list and call the method

        result = BusinessObjects.Pallet.ValidatePalletLocation(room, pallet, roomId, rowId, column)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return "False"
        End If

        ' Capacity is checked only after the location itself has been validated, and
        ' ApplyPalletLocation runs only when both checks pass.
        result = BusinessObjects.Pallet.ValidateColumnCapacity(MainSysArgs, pallets, room, rowId, column)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return "False"
        End If

        ' The -1 argument is passed alongside the room, row, column and the area derived above.
        result = BusinessObjects.Pallet.ApplyPalletLocation(MainSysArgs, pallets, roomId, rowId, column, -1, areaId)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return "False"
        End If

        Return "True"

    End Function
#End Region

#Region "Create Pallet"

    ''' <summary>
    ''' Creates a pallet of the requested type for a device and facility, reports through ByRef
    ''' whether it allows mixed materials, and returns its lookup value.
    ''' </summary>
    Public Function CreateNewPallet(ByRef allowMixedMaterials As Boolean, ByRef palletId As Integer, deviceName As String,
                                    palletTypeId As Integer, facilityId As Integer, Optional ByRef additionalPalletData As DataTable = Nothing) As String Implements IPrintingService.CreateNewPallet
        Dim errMsg As String = String.Empty
        Dim pallet As New BusinessObjects.Pallet(MainSysArgs)
        If pallet.CreateNewPallet(palletTypeId, errMsg, palletId,
                                  If(BusinessObjects.Registry.AppReg(MainSysArgs).PalletsCreatedInPackedStatus,
                                     BusinessObjects.PalletStatus.PalletStatusIndex.PalletPacked,
                                     BusinessObjects.PalletStatus.PalletStatusIndex.InstorePallet),
                                  -1,
                                  Nothing,
                                  If(facilityId > 0, facilityId, -1),
                                  deviceName) Then
            If pallet.OpenRecord(palletId).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Pallet created but failed to open record")
            End If
            'get pallet type and packs on the pallet
            allowMixedMaterials = pallet.AllowMixedMaterial
            ' The summary is filled only when the caller passes a table, so passing Nothing skips
            ' this step and gives no exception.
            If additionalPalletData IsNot Nothing Then
                Dim dt As New DataTable
                dt.Columns.Add("PalletType")
                dt.Columns.Add("Packs")
                dt.Columns.Add("MixedMaterial")
                Dim dr As DataRow = dt.NewRow
                dr("PalletType") = pallet.PalletType.PalletTypeDescription
                dr("Packs") = pallet.Packs.Count
                dr("MixedMaterial") = pallet.MixedMaterial
                dt.Rows.Add(dr)
                ' Merge adds the PalletType, Packs and MixedMaterial columns to the caller's table
                ' if they are missing, then adds one row; an empty table passed in ends with those
                ' three columns and one row.
                additionalPalletData.Merge(dt)
            End If
            Return pallet.LookupField
        Else
            Throw New ApplicationException("Unable to create new pallet: " & errMsg)
        End If
    End Function

    ''' <summary>
    ''' Loads a pallet for scanning packs onto it. Any failure is caught and returned as "False",
    ''' with errMsg prefixed "Error fetching pallet: ".
    ''' </summary>
    Public Function GetScannedPallet(palletNumber As String, ByRef allowMixedMaterial As Boolean, ByRef errMsg As String, ByRef palletPacks As DataTable, ByRef palletId As Integer, Optional ByRef additionalPalletData As DataTable = Nothing) As String Implements IPrintingService.GetScannedPallet
        Try
            With New BusinessObjects.Pallet(MainSysArgs)
                Dim result As IMethodResult
                result = .OpenRecordByPalletNumber(palletNumber)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If
                ' A pallet whose status does not pass packing validation is refused before its
                ' packs are read.
                result = BusinessObjects.Pallet.ValidatePackingStatus(MainSysArgs, .PalletStatusId)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Cannot load pallet: {0}", result.ErrorMessage))
                End If
                If .HasInwardsProduct Then
                    Throw New Exception("Cannot load a pallet that has inwards product")
                End If
                ' Packs are fetched by the pallet's own ID and then reshaped by
                ' FormatPackDataTable before they go back through palletPacks.
                palletPacks = .GetPalletPacks(CInt(.ID), False)
                allowMixedMaterial = .AllowMixedMaterial
                palletId = CInt(.ID)
                FormatPackDataTable(palletPacks)
                'get pallet type
                If additionalPalletData IsNot Nothing Then
                    Dim dt As New DataTable
                    dt.Columns.Add("PalletType")
                    dt.Columns.Add("Packs")
                    dt.Columns.Add("MixedMaterial")
                    dt.Columns.Add("PalletTypeId")
                    dt.Columns.Add("AlternatePalletNumber")
                    Dim dr As DataRow = dt.NewRow
                    dr("PalletType") = .PalletType.PalletTypeDescription
                    dr("Packs") = .Packs.Count
                    dr("MixedMaterial") = .MixedMaterial
                    dr("PalletTypeId") = .PalletTypeId
                    dr("AlternatePalletNumber") = .AlternatePalletNumber
                    dt.Rows.Add(dr)
                    additionalPalletData.Merge(dt)
                End If
            End With
            Return "True"
        Catch ex As Exception
            errMsg = String.Format("Error fetching pallet: {0}", ex.Message)
            Return "False"
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Handheld entry point for a single scanned pack: wraps the pack number in a one-element array
    ''' and forwards to ScanPacksToPallet.
    ''' </summary>
    Public Function ScanPackToPalletHandHeld(palletNumber As String, packNumber As String, addingPack As Boolean, deviceName As String,
                                                    suppressRepalletisationWarning As Boolean, ByRef allowMixedMaterial As Boolean, ByRef returnStructure As ReturnStructure) As String Implements IPrintingService.ScanPackToPalletHandHeld
        ' The structure's errMsg, returnData and returnBool fields are passed as arguments, and
        ' CStr converts ScanPacksToPallet's result to the string returned here.
        Return CStr(ScanPacksToPallet(palletNumber, New String() {packNumber}, allowMixedMaterial, returnStructure.errMsg, returnStructure.returnData,
                                addingPack, deviceName, suppressRepalletisationWarning, returnStructure.returnBool))
    End Function

End Class
