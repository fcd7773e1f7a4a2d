' Imports dispatch records received as JSON from a web API and turns each one into a shipment plus
' one inwards receipt per container, all inside a single database transaction. ProcessImport
' drives the run: for each dispatch it first makes sure the referenced master data exists, then
' saves the shipment, then for each container saves a receipt and a shipping container row,
' imports the container's pallets through WebApiInventoryImporter and receipts them to the
' destination facility. Registry flags switch on optional steps: external load numbers, pallet
' conditions, purchase orders and lot numbers. Every helper uses the shared _sysargs and _tran, so
' they depend on ProcessImport having opened the transaction; progress and status text leave only
' through the two events.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiDispatchJsonImporter
    Private _sysargs As ISystemArguments
    Private _tran As DbTransaction
    ''' <summary>
    ''' Its collections are refilled by CreateMasterDataIfNotExist for each dispatch, and the master
    ''' data importers then read them from here.
    ''' </summary>
    Private _webApiMasterDataManager As WebApiMasterDataManager = New WebApiMasterDataManager(_sysargs)

    Public Event MessageChanged(message As String)
    Public Event ProgressChanged(progress As Decimal, message As String)
    ''' <summary>
    ''' Called once per container with the container number and a default facility id, which is 0
    ''' when no default was found. A return of 0 or less cancels the whole import.
    ''' </summary>
    Public Delegate Function PromptForDestinationFacilityId(containerNumber As String, defaultFacilityId As Integer) As Integer
    Private _destPromptDelegate As PromptForDestinationFacilityId
    Private Property SourceFacilityId As Integer

    ''' <summary>
    ''' The transaction passed here is kept only until ProcessImport runs, because ProcessImport
    ''' opens its own connection and transaction and stores that one in _tran.
    ''' </summary>
    Public Sub New(sysargs As ISystemArguments, Optional tran As DbTransaction = Nothing)
        _sysargs = sysargs
        _tran = tran
    End Sub

    ''' <summary>
    ''' Failures are not thrown to the caller; any exception becomes a failed MethodResult. A
    ''' successful result is returned only after every dispatch has been processed and the
    ''' transaction committed.
    ''' </summary>
    Public Function ProcessImport(jsonObjects As IEnumerable(Of DispatchJson), facility As Facility, promptDelegate As PromptForDestinationFacilityId) As IMethodResult
        Try
            SourceFacilityId = facility.ID
            _destPromptDelegate = promptDelegate
            RaiseEvent MessageChanged("Openning connection to the database")
            Using conn As DbConnection = _sysargs.Db.CreateConnection()
                conn.Open()
                ' Every business object and importer created from here on receives this
                ' transaction, so all receipts, shipments and registry counters of the run commit
                ' or fail together.
                _tran = conn.BeginTransaction()
                ' Paired with CacheDrop in the Finally block, so the object event cache is
                ' released whether the run succeeds or throws.
                _sysargs.ObjectEvents.CacheStart()

                RaiseEvent MessageChanged("Creating Inwards Receipts from Dispatch Containers")
                Dim createdCount As Integer = 0
                ' Read once before the loop, so the flag's value at the start applies to every
                ' receipt in this run.
                Dim autoreceiptExternalLoadNumber As Boolean = Registry.AppReg(_sysargs, _tran).AutoPopulateExternalLoadNumber
                For Each dispatchJson As DispatchJson In jsonObjects
                    '1. Create the master data types container,shipmenttypes..etc
                    Me.CreateMasterDataIfNotExist(dispatchJson)
                    ' A dispatch without containers still gets its master data imported but
                    ' produces no shipment and no receipts.
                    If dispatchJson.DispatchContainers IsNot Nothing Then

                        ' Stays -1 when the dispatch has no Shipment, because CreateShipment then
                        ' returns success without saving anything. The receipts are then saved
                        ' with ShipmentId -1.
                        Dim shipmentId As Integer = -1
                        Dim shipmentResult As IMethodResult = Me.CreateShipment(dispatchJson, dispatchJson.Shipment, shipmentId)
                        If shipmentResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Throwing here ends the entire run, including dispatches already
                            ' processed, because Commit is only reached after the outer loop.
                            Throw New Exception(shipmentResult.ErrorMessage)
                        End If
                        shipmentResult = Nothing

                        ' Reset for each dispatch, so progress counts containers within the
                        ' current dispatch. For example, after the second of five containers the
                        ' message ends with "(2/5)".
                        createdCount = 0
                        For Each container As DispatchContainerJson In dispatchJson.DispatchContainers
                            RaiseEvent ProgressChanged(createdCount, vbCrLf)
                            RaiseEvent MessageChanged("Creating Inwards Receipt")

                            ' CreateInwardsReceipt takes this variable ByRef and replaces it with
                            ' the object it actually saves. The rest of the loop uses that saved
                            ' object.
                            Dim inwardsReceipt As New InwardsReceipt(_sysargs, _tran)
                            Dim inwardsResult As IMethodResult = Me.CreateInwardsReceipt(dispatchJson, container, shipmentId, inwardsReceipt, createdCount)
                            If inwardsResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Throw New Exception(inwardsResult.ErrorMessage)
                            End If
                            inwardsResult = Nothing

                            ' Valid here because CreateInwardsReceipt returned success only after
                            ' SaveRecord, which supplies the ID.
                            Dim inwardsReceiptId As Integer = Convert.ToInt32(inwardsReceipt.ID)

                            Dim shippingContainerId As Integer = -1
                            Dim shipmentContainerResult As IMethodResult = Me.CreateShippingContainer(container, inwardsReceiptId, shippingContainerId)
                            If shipmentContainerResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Throw New Exception(shipmentContainerResult.ErrorMessage)
                            End If
                            shipmentContainerResult = Nothing

                            ' The pallets are written under the new receipt id, using the same
                            ' transaction and the supplier configured on the default API
                            ' connection.
                            Dim importer As New WebApiInventoryImporter(_sysargs, _tran) With {.DefaultSupplierId = Me.DefaultSupplierId, .CreatingInwardsInventory = True}
                            importer.ProcessPallets(facility, container.SohPallets, True, _tran, True, inwardsReceiptId)

                            Dim critErrors As String = String.Empty
                            Dim recpt As New InwardsReceipt(_sysargs, _tran)
                            ' Each pallet number is passed only once even if several SohPallets
                            ' share it. On failure, critErrors carries the reason and becomes the
                            ' exception message that aborts the run.
                            If Not recpt.ReceiptPalletToFacility(container.SohPallets.AsEnumerable().Select(Function(p) p.PalletNumber).Distinct().ToList(), inwardsReceipt.DestinationFacilityId, inwardsReceiptId, critErrors, False, _tran, True, "", -1) Then Throw New Exception(critErrors)

                            'Lets tag the newly created inwards receipt with a new receiptnumber if in case, we have a transport company needed for
                            'populating the load number.
                            If autoreceiptExternalLoadNumber Then
                                ' The receipt is reopened by id after its pallets have been
                                ' receipted, and the load number is derived from that id before
                                ' saving.
                                Dim inwardsReceipt1 As New InwardsReceipt(_sysargs, _tran)
                                If inwardsReceipt1.OpenRecord(inwardsReceiptId).Result = IMethodResult.MethodResultStatus.Successful Then
                                    inwardsReceipt1.ExternalLoadNumber = inwardsReceipt1.PopulateExternalLoadNumber(inwardsReceiptId, _tran)
                                    inwardsReceipt1.SaveRecord()
                                End If
                                inwardsReceipt1 = Nothing
                            End If

                            'START 13/06/2020 - Pallet Condition Importing
                            If Registry.AppReg(_sysargs, _tran).ImportPalletCondition Then
                                ' Never throws; problems are only reported through
                                ' ProgressChanged, so the receipt is kept either way.
                                ImportPalletConditions(inwardsReceipt, CUInt(createdCount))
                            End If
                            'END 13/06/2020

                            'Create a purchase order if the registry is set
                            If Registry.AppReg(_sysargs).AutoCreatePurchaseOrders Then
                                RaiseEvent MessageChanged("Creating Purchase Order")
                                ' The purchase order failure is caught and reported, so a missing
                                ' purchase order does not stop the import or its commit.
                                Try
                                    Dim arResult As IMethodResult = ApplicationLogic.PurchaseOrders.PurchaseOrderHelper.CreatePurchaseOrderForInwardsReceipt(_sysargs, _tran, inwardsReceiptId)
                                    If arResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                        Throw New MethodResultException(arResult)
                                    End If
                                    RaiseEvent ProgressChanged(createdCount, $"Successfully created a purchase order for inwards receipt {inwardsReceipt.InwardsReceiptNumber}")
                                Catch ex As Exception
                                    RaiseEvent ProgressChanged(createdCount, $"An error has occured creating the purchase order: {ex.Message}")
                                End Try
                            End If

                            ' Incremented before the final message so the count shown is 1-based.
                            createdCount += 1
                            RaiseEvent ProgressChanged(createdCount, $"Created inwards receipt {inwardsReceipt.InwardsReceiptNumber} for dispatch {dispatchJson.DispatchNumber} ({createdCount}/{dispatchJson.DispatchContainers.Count()})")
                        Next
                    End If
                Next
                RaiseEvent MessageChanged("Finishing")
                _tran.Commit()
            End Using
        Catch ex As Exception
            ' The Using block has already disposed the connection without Commit, so none of the
            ' run's changes are committed.
            Return New MethodResult(ex)
        Finally
            _sysargs.ObjectEvents.CacheDrop()
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Resolves the destination facility in this order: the destination port's default facility,
    ''' then the prompt delegate, then a lookup by the dispatch site's code. It returns Cancelled
    ''' when the prompt yields no facility, and otherwise returns a failure from the save or from
    ''' setting the shipment's available date.
    ''' </summary>
    Private Function CreateInwardsReceipt(dispatchJson As DispatchJson,
                   container As DispatchContainerJson,
                   shipmentId As Integer,
                   ByRef inwardsReceipt As InwardsReceipt,
                   createdCount As Integer) As IMethodResult
        inwardsReceipt = New InwardsReceipt(_sysargs, _tran)
        With inwardsReceipt
            Dim appReg As AppRegistryWraper = Registry.AppReg(_sysargs, _tran)
            ' Takes the registry counter as the receipt number and stores the counter plus one.
            ' For example, a counter of 1041 gives receipt "1041" and leaves 1042 for the next
            ' call.
            Dim receiptNumber As String = CStr(appReg.NextReceiptNumber)
            appReg.NextReceiptNumber = CInt(CDbl(receiptNumber) + 1)
            .InwardsReceiptNumber = receiptNumber
            .ExternalLoadRef = dispatchJson.DispatchNumber
            .InwardsReceiptTypeId = CInt(BusinessObjects.InwardsReceiptType.InwardsReceiptTypeIndex.Import)
            .InwardsReceiptStatusId = CInt(BusinessObjects.InwardsReceiptStatus.InwardsReceiptStatusIndex.Open)
            .SourceFacilityId = -1
            .TransportCompanyId = -1

            Dim destFacId As Integer = -1

            'Get the default facility from the port
            If dispatchJson.Shipment IsNot Nothing AndAlso dispatchJson.Shipment.DestinationPort IsNot Nothing Then
                ' The port's default facility is used only for a positive port id whose record
                ' opens; otherwise destFacId stays -1.
                If dispatchJson.Shipment.DestinationPort.Id > 0 Then
                    Dim port As Port = New Port(_sysargs, _tran)
                    Dim portResult = port.OpenRecord(dispatchJson.Shipment.DestinationPort.Id)
                    If portResult.Result = IMethodResult.MethodResultStatus.Successful Then destFacId = port.DefaultFacilityId
                    port = Nothing
                End If
            End If

            If _destPromptDelegate IsNot Nothing Then
                ' A missing default is passed to the prompt as 0 rather than -1.
                If destFacId < 0 Then destFacId = 0
                destFacId = _destPromptDelegate.Invoke(container.ContainerNumber, destFacId)
                ' ProcessImport turns this Cancelled result into an exception, so declining one
                ' container abandons the whole run.
                If destFacId <= 0 Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Cancelled, "The download has been cancelled as no destination facility was selected.")
                End If
            End If

            ' Reached when there is no prompt delegate and the port gave no facility. If the site
            ' code is empty or unknown, the receipt is saved with destination -1.
            If destFacId <= 0 Then
                'If the site code is set on the FPM DB then use that to set the inwards destination facility
                'We use this scenario if the site facility code in FPM and in FS do not match
                destFacId = Me.GetDestinationFacilityByCode(dispatchJson.Site.Code)
            End If
            .DestinationFacilityId = destFacId

            .ReceiptedDate = Date.Now
            Dim shipMent As New Shipment(_sysargs, _tran)
            ' The open result is not checked here, so with shipmentId -1 the date work below runs
            ' on an unopened Shipment object.
            Dim openresult As IMethodResult = shipMent.OpenRecord(shipmentId)
            shipMent.AvailableDate = shipMent.EstimatedArrivalDate
            ' The available date is set only when a destination port id and a destination facility
            ' are both known. A failure here stops the receipt before it is saved.
            If dispatchJson.Shipment IsNot Nothing AndAlso dispatchJson.Shipment.DestinationPort IsNot Nothing AndAlso CInt(dispatchJson.Shipment.DestinationPort.Id) <> -1 AndAlso .DestinationFacilityId <> -1 Then
                openresult = shipMent.SetAvailableDate(.DestinationFacilityId, .ReceiptedDate)
                If openresult.Result <> IMethodResult.MethodResultStatus.Successful Then Return openresult
            End If

            .SupplierId = Me.DefaultSupplierId
            .ShipmentId = shipmentId
            If Registry.AppReg(_sysargs, _tran).UseLotNumber Then
                Try
                    ' A lot number failure, for example a container with no pallets or packs, is
                    ' reported and the receipt is saved without a lot number.
                    .LotNumber = Me.GenerateLotNumber(container.SohPallets)
                Catch ex As Exception
                    RaiseEvent ProgressChanged(createdCount, $"An error has occured while generating a lot number for inwards receipt {inwardsReceipt.InwardsReceiptNumber}, {ex.Message}, continuing...")
                End Try
            End If
            Dim inwardsResult As IMethodResult = .SaveRecord
            If inwardsResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return inwardsResult
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Gets the destination facility by its code
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDestinationFacilityByCode(facilityCode As String) As Integer
        ' In Visual Basic, Nothing also compares equal to String.Empty, so a null code returns -1
        ' as well without querying.
        If facilityCode = String.Empty Then Return -1
        Dim fac As New Facility(_sysargs, _tran)
        Dim result As IMethodResult = fac.OpenRecordByFacilityCode(facilityCode)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return -1
        Return Convert.ToInt32(fac.ID)
    End Function

    ''' <summary>
    ''' The new row is linked to the receipt through inwardsReceiptId. shippingContainerId is
    ''' written only after a successful save; a missing container type is stored as -1.
    ''' </summary>
    Private Function CreateShippingContainer(ByRef containerJson As DispatchContainerJson, inwardsReceiptId As Integer, Optional ByRef shippingContainerId As Integer = -1) As IMethodResult
        Dim shipmentContainer As New ShippingContainer(_sysargs, _tran)
        shipmentContainer.ShippingContainerNumber = containerJson.ContainerNumber
        shipmentContainer.TemperatureSetting = containerJson.TemperatureSetting
        shipmentContainer.VentSetting = containerJson.VentSetting
        shipmentContainer.ContainerTypeId = If(containerJson.ContainerType IsNot Nothing, containerJson.ContainerType.Id, -1)
        shipmentContainer.InwardsReceiptId = inwardsReceiptId

        Dim saveResult As IMethodResult = shipmentContainer.SaveRecord()
        If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return saveResult
        shippingContainerId = Convert.ToInt32(shipmentContainer.ID)
        shipmentContainer = Nothing
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' A missing shipment is treated as success with shipmentId left unchanged. Each optional
    ''' reference that is absent is stored as -1.
    ''' </summary>
    Private Function CreateShipment(ByRef dispatchJson As DispatchJson, ByRef shipmentJson As ShipmentJson, Optional ByRef shipmentId As Integer = -1) As IMethodResult

        If shipmentJson Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Dim shipmentObj As New Shipment(_sysargs, _tran)
        shipmentObj.ShipmentNumber = shipmentJson.ShipmentNumber
        shipmentObj.Voyage = If(shipmentJson.Voyage IsNot Nothing, shipmentJson.Voyage.Description, String.Empty)
        shipmentObj.BookingRefNo = dispatchJson.BookingRefNumber
        shipmentObj.EstimatedDepartureDate = shipmentJson.EstimatedDepartureDate
        shipmentObj.EstimatedArrivalDate = shipmentJson.EstimatedArrivalDate
        shipmentObj.ContainerReleaseNo = dispatchJson.ReleaseNumber
        shipmentObj.WaybillNumber = dispatchJson.WaybillNumber
        'The master data types would have been fetched/created in the master data import as per
        'the incoming JSON
        shipmentObj.ShipmentTypeId = If(shipmentJson.ShipmentType IsNot Nothing, shipmentJson.ShipmentType.Id, -1)
        shipmentObj.DestinationPortId = If(shipmentJson.DestinationPort IsNot Nothing, shipmentJson.DestinationPort.Id, -1)
        shipmentObj.LoadPortId = If(shipmentJson.LoadPort IsNot Nothing, shipmentJson.LoadPort.Id, -1)
        shipmentObj.ShippingCompanyId = If(shipmentJson.ShippingCompany IsNot Nothing, shipmentJson.ShippingCompany.Id, -1)
        shipmentObj.GardeLinDispatchId = shipmentJson.GardeLinDispatchId
        'The vessel could be missing, given the introduction of VesselPending
        Try
            ' Any missing link in the Voyage to Vessel chain raises an exception here, which is
            ' caught and stored as vessel -1.
            shipmentObj.VesselId = shipmentJson.Voyage.Vessel.Id
        Catch ex As Exception
            shipmentObj.VesselId = -1
        End Try

        Dim saveResult As IMethodResult = shipmentObj.SaveRecord()
        If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return saveResult
        shipmentId = Convert.ToInt32(shipmentObj.ID)
        ' The new id is also written back into the JSON object, so later code that reads
        ' shipmentJson.Id sees the saved shipment.
        shipmentJson.Id = shipmentId
        shipmentObj = Nothing
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Builds a lot number from the organisation code, the growing method's alternative code for
    ''' the first pack's product, the default season's suffix and the season's next lot number. For
    ''' example, "AB", "C", "X" and 7 give "ABCX7". It returns an empty string when the product is
    ''' not found, and throws when the season cannot be opened or saved.
    ''' </summary>
    Public Function GenerateLotNumber(sohPallets As IEnumerable(Of SohPalletJson)) As String
        ' Only the first pack of the first pallet decides the product. An empty pallet or pack
        ' list makes FirstOrDefault return Nothing and the member access throw.
        Dim productCode As String = sohPallets.FirstOrDefault().Packs.FirstOrDefault().ProductCode

        Dim productVarietyCodeQry As BusinessObjects.RadQueryBuilder.RadQueryBuilder = BusinessObjects.RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New BusinessObjects.Product(_sysargs, _tran)) _
                        .Select(Of BusinessObjects.Product)("ProductId") _
                        .Select(Of GrowingMethod)("AlternativeCode") _
                        .InnerJoin(Of BusinessObjects.Product)(New GrowingMethod, "", "")

        Dim proAr = New BusinessObjects.Product.FilterArguments
        proAr.ProductCode("=") = productCode

        Dim dtProductCode As DataTable = productVarietyCodeQry.Execute(proAr)

        Dim dr As DataRow = dtProductCode.AsEnumerable().FirstOrDefault()
        ' An unknown product code returns an empty string before any season counter is consumed.
        If (dr Is Nothing OrElse dr.NzInt("ProductId") <= 0) Then Return String.Empty

        Dim fpmLotNumber As String = String.Empty
        Dim orgCode As String = Registry.AppReg(_sysargs).OrganisationCode
        Dim nextLotNumber As Integer = -1
        Dim season As New Season(_sysargs, _tran)
        Dim openResult As IMethodResult = season.OpenRecord(Registry.AppReg(_sysargs, _tran).DefaultSeasonId)
        If Not openResult.IsSuccessful() Then openResult.Throw()
        nextLotNumber = season.NextLotNumber
        ' The season counter is advanced and saved before the number is used, so the next call
        ' receives the following value.
        season.NextLotNumber += 1
        Dim result As IMethodResult = season.SaveRecord()
        If Not result.IsSuccessful() Then result.Throw()

        fpmLotNumber = $"{orgCode}{ dr.NzStr("AlternativeCode")}{season.Suffix}{nextLotNumber}"
        Return fpmLotNumber
    End Function

    ''' <summary>
    ''' Loads this dispatch's container types, shipment types, shipping companies, ports and vessels
    ''' into the shared manager. It then runs the five importers in that order against it, all
    ''' within the current transaction.
    ''' </summary>
    Private Sub CreateMasterDataIfNotExist(ByRef dispatchJson As DispatchJson)
        Try
            With _webApiMasterDataManager
                If dispatchJson.DispatchContainers IsNot Nothing Then .ContainerTypes = dispatchJson.DispatchContainers.AsEnumerable().Select(Function(c) c.ContainerType)
                If dispatchJson.Shipment IsNot Nothing Then
                    .ShipmentTypes = {dispatchJson.Shipment.ShipmentType}
                    .ShippingCompanys = {dispatchJson.Shipment.ShippingCompany}
                    ' Both the destination and load ports go into the same list, so a single port
                    ' import covers them.
                    .Ports = {dispatchJson.Shipment.DestinationPort, dispatchJson.Shipment.LoadPort}
                    If dispatchJson.Shipment.Voyage IsNot Nothing Then
                        .Vessels = {dispatchJson.Shipment.Voyage.Vessel}
                    End If
                End If
            End With

            Dim containerTypeImport As New WebApiContainerTypeImport()
            containerTypeImport.ImportData(_sysargs, _webApiMasterDataManager, _tran)

            Dim shipmentTypeImport As New WebApiShipmentTypeImport()
            shipmentTypeImport.ImportData(_sysargs, _webApiMasterDataManager, _tran)

            Dim shippingCompanyImport As New WebApiShippingCompanyImport()
            shippingCompanyImport.ImportData(_sysargs, _webApiMasterDataManager, _tran)

            Dim portImport As New WebApiPortImport()
            portImport.ImportData(_sysargs, _webApiMasterDataManager, _tran)

            Dim vesselImport As New WebApiVesselImport()
            vesselImport.ImportData(_sysargs, _webApiMasterDataManager, _tran)

        Catch ex As Exception
            ' Rethrown, so a master data failure propagates out of ProcessImport's loop and the
            ' run is not committed.
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Every outcome, including an exception, is reported through ProgressChanged. Nothing
    ''' propagates, so pallet condition problems never abort the import.
    ''' </summary>
    Private Sub ImportPalletConditions(receipt As InwardsReceipt, createdCount As UInteger)
        Try
            Dim palletConditionImporter As New PalletConditionImporter(_sysargs, _tran)
            Dim palletConditionResult As IMethodResult = palletConditionImporter.ProcessImport(CUInt(Convert.ToInt32(receipt.ID)))
            Select Case palletConditionResult.Result
                Case IMethodResult.MethodResultStatus.Successful
                    RaiseEvent ProgressChanged(createdCount, $"Successfully imported pallet conditions for inwards receipt {receipt.InwardsReceiptNumber}.")

                ' The Message status is treated as a success with warnings: each validation error
                ' is reported first, then the success line.
                Case IMethodResult.MethodResultStatus.Message
                    For Each errStr In palletConditionResult.ValidationErrors
                        RaiseEvent ProgressChanged(createdCount, errStr.ErrorMessage)
                    Next
                    RaiseEvent ProgressChanged(createdCount, $"Successfully imported pallet conditions for inwards receipt {receipt.InwardsReceiptNumber}.")

                Case Else
                    RaiseEvent ProgressChanged(createdCount, $"An unexpected error has occured while importing pallet conditions for inwards receipt {receipt.InwardsReceiptNumber}, {palletConditionResult.ErrorMessage}, continuing...")
            End Select
        Catch ex As Exception
            RaiseEvent ProgressChanged(createdCount, $"An unexpected error has occured while importing pallet conditions for inwards receipt {receipt.InwardsReceiptNumber}, {ex.Message}, continuing...")
        End Try
    End Sub

    ''' <summary>
    ''' Loaded lazily from the API connection whose id is in the registry, and cached for the life
    ''' of this importer. When that connection fails to open, Nothing is returned and nothing is
    ''' cached, so the next access tries again.
    ''' </summary>
    Private ReadOnly Property DefaultSupplier As Supplier
        Get
            If _defaultSupplier Is Nothing Then
                Dim sup As New GardeLinApiConnection(_sysargs, _tran)
                Dim supResult As IMethodResult = sup.OpenRecord(Registry.AppReg(_sysargs, _tran).DefaultGardeLinApiConnectionId)
                If supResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return Nothing
                End If
                _defaultSupplier = sup.DefaultSupplier
                sup = Nothing
            End If
            Return _defaultSupplier
        End Get
    End Property
    Private _defaultSupplier As Supplier

    Private ReadOnly Property DefaultSupplierId As Integer
        Get
            ' Gives -1 when no default supplier could be loaded. This -1 is what
            ' CreateInwardsReceipt and the inventory importer then receive.
            Return If(Me.DefaultSupplier IsNot Nothing, Me.DefaultSupplier.ID, -1)
        End Get
    End Property
    Private _defaultSupplierId As Integer
End Class
