' Imports helpers that look up ids and settings by code and turn JSON dispatch requests into a
' typed DispatchRequestDataSet. The lookup functions read from a DataTable, a business-object
' list, an order's despatches or an import-settings table, and fall back to a default when nothing
' matches. CreateDataSetFromJson walks each request with its lines, pallets and pallet indicators,
' filling one dataset that it passes to the private Add*Row helpers. Those helpers get or create
' the market, carrier, shipment, voyage and vessel rows by code. As a result, every request that
' names the same code shares one reference row.
Imports FPMGardeLinWebApiCommunication
Imports GardeLin.MasterData
Imports Torvovia.Core

Public Class DataImportHelper

        ''' <summary>
        ''' Returns the GardeLinId of the first row whose field equals the code, ignoring case, so
        ''' "abc" matches "ABC". No match, or any error such as a missing column, returns
        ''' defaultValue, so -1 can mean either case.
        ''' </summary>
        Public Shared Function GetForeignKeyByCode(ByRef datasource As DataTable, fieldName As String, code As String,
                                                Optional defaultValue As Integer = -1) As Integer
            Try
                Dim findRecord = From dr As DataRow In datasource
                                 Where String.Compare(RadExtensions.NzStr(dr, fieldName), code, True) = 0
                                 Select RadExtensions.NzInt(dr, "GardeLinId")

                ' The query is lazy and only runs at First, inside the Try, so a missing column or
                ' a bad GardeLinId value is caught here and turns into defaultValue.
                Return findRecord.DefaultIfEmpty(defaultValue).First()
            Catch ex As Exception
                Return defaultValue
            End Try

        End Function
        ''' <summary>
        ''' Reads the property named by fieldName from each object through late-bound CallByName and
        ''' compares it to code, ignoring case. It returns the ID of the first match as an Integer.
        ''' For example, fieldName "Code" with code "x1" matches an object whose Code is "X1". No
        ''' match returns defaultValue, which defaults to 0. So does an error, such as a missing
        ''' property or an ID that can't convert to Integer.
        ''' </summary>
        Public Shared Function GetBusinessObjectId( _
            ByVal objectList As IEnumerable(Of BaseBusinessClass),
            ByVal fieldName As String, ByVal code As String,
            Optional ByVal defaultValue As Integer = 0) As Integer
            Try
                Dim findRecord = From obj In objectList
                                Where String.Compare(CStr(CallByName(obj, fieldName, CallType.Get)), code, True) = 0
                                Select CType(obj.ID, Integer)

                ' First runs the deferred query, so any exception from CallByName or the ID
                ' conversion happens inside the Try.
                Return findRecord.DefaultIfEmpty(defaultValue).First
            Catch ex As Exception
                Return defaultValue
            End Try
        End Function

        ''' <summary>
        ''' The order's despatch from the given facility, or Nothing. A facility id of 0 is stored
        ''' as -1 on the despatch.
        ''' </summary>
        Public Shared Function FacilityDespatch(order As BusinessObjects.Order, facility As BusinessObjects.Facility) As BusinessObjects.Despatch
            ' For example, facility ID 0 makes the search use -1, while facility ID 5 searches for
            ' 5.
            Dim sourceFacilityId As Integer = If(CInt(facility.ID) = 0, -1, CInt(facility.ID))
            ' If several despatches share the source facility, only the first in the collection is
            ' returned.
            Return order.Despatches.FirstOrDefault(Function(d) d.SourceFacilityId = sourceFacilityId)
        End Function

        ''' <summary>
        ''' Returns the SettingValue of the first row whose SettingKey equals settingKey. With no
        ''' such row it returns defaultIfNotFound passed through CStr, so a numeric default comes
        ''' back as a string and a Nothing default stays Nothing. On an error it returns Nothing,
        ''' not the default.
        ''' </summary>
        Public Shared Function GetImportSetting(ByVal importSettingTable As DataSyncDataSet.ImportSettingsDataTable, ByVal settingKey As String, Optional defaultIfNotFound As Object = Nothing) As Object
            Try
                Dim findRecord = From setting In importSettingTable.AsEnumerable
                                Where setting.SettingKey = settingKey
                                Select setting.SettingValue

                Return findRecord.DefaultIfEmpty(CStr(defaultIfNotFound)).First
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Same lookup against the DispatchRequestDataSet settings table. CreateDataSetFromJson
        ''' uses this overload to check whether UsePalletAllocation is already stored.
        ''' </summary>
        Public Shared Function GetImportSetting(ByVal importSettingTable As DispatchRequestDataSet.ImportSettingsDataTable, ByVal settingKey As String, Optional defaultIfNotFound As Object = Nothing) As Object
            Try
                Dim findRecord = From setting In importSettingTable.AsEnumerable
                                Where setting.SettingKey = settingKey
                                Select setting.SettingValue

                Return findRecord.DefaultIfEmpty(CStr(defaultIfNotFound)).First
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Makes one DispatchRequest row per JSON request, then its line rows and pallet rows, each
        ''' linked back by DispatchRequestNumber. Pallet indicator rows are linked to their pallet
        ''' by PalletNumber. The same dataset is threaded through all the Add*Row helpers, so
        ''' reference rows from earlier requests are reused by later ones.
        ''' </summary>
        Public Shared Function CreateDataSetFromJson(ByVal requestData As IEnumerable(Of DispatchRequestJson)) As DispatchRequestDataSet
            Dim requestDataSet As New DispatchRequestDataSet

            For Each request As DispatchRequestJson In requestData
                Dim newRequestRow = requestDataSet.DispatchRequest.NewDispatchRequestRow()
                Dim newJsonRequest = request
                newRequestRow.BookingDate = newJsonRequest.BookingDate
                newRequestRow.BookingRefNo = newJsonRequest.BookingRefNumber
                newRequestRow.FeederShipmentBookingRefNumber = newJsonRequest.FeederShipmentBookingRefNumber
                newRequestRow.FeederShipmentShippingCompany = newJsonRequest.FeederShipmentShippingCompany
                newRequestRow.FeederShipmentVesselName = newJsonRequest.FeederShipmentVesselName
                newRequestRow.FeederShipmentVoyage = newJsonRequest.FeederShipmentVoyage
                newRequestRow.CarrierCode = newJsonRequest.Carrier.Code
                newRequestRow.Comments = newJsonRequest.Comments
                newRequestRow.ContainerReleaseNo = newJsonRequest.ReleaseNumber
                newRequestRow.ContainerTypeCode = newJsonRequest.ContainerTypeCode
                ' AddMarketRow returns the existing row when the code was seen before. So two
                ' requests with market "M1" produce one Market row.
                newRequestRow.MarketCode = AddMarketRow(newJsonRequest.Market, requestDataSet).MarketCode
                newRequestRow.CarrierCode = AddCarrierRow(newJsonRequest.Carrier, requestDataSet).CarrierCode
                newRequestRow.CustomerCode = newJsonRequest.Customer.Code
                newRequestRow.CustomerRef = newJsonRequest.CustomerRef
                newRequestRow.DeliveryDate = newJsonRequest.DeliveryDate
                newRequestRow.DispatchDate = newJsonRequest.DispatchDate
                newRequestRow.DispatchRequestNumber = newJsonRequest.DispatchRequestNumber
                newRequestRow.DispatchTypeCode = newJsonRequest.DispatchTypeDescription
                newRequestRow.ExporterCode = newJsonRequest.Exporter.Code
                ' The shipment and the feeder shipment both go through AddShipmentRow. If they
                ' share a ShipmentNumber, they resolve to the same Shipment row.
                newRequestRow.ShipmentNumber = AddShipmentRow(newJsonRequest.Shipment, requestDataSet).ShipmentNumber
                newRequestRow.FeederShipmentNumber = AddShipmentRow(newJsonRequest.FeederShipment,
                                                                    requestDataSet).ShipmentNumber
                newRequestRow.SiteCode = newJsonRequest.Site.Code
                newRequestRow.GardeLinId = newJsonRequest.GardeLinId
                newRequestRow.RevisionNumber = newJsonRequest.RevisionNumber
                newRequestRow.GardeLinCode = newJsonRequest.DeliveryAddressCode
                newRequestRow.GardeLinConnectionId = newJsonRequest.GardeLinConnectionId
                ' ContainerReleaseNo takes precedence; an empty one keeps the ReleaseNumber set above.
                If Not String.IsNullOrEmpty(newJsonRequest.ContainerReleaseNo) Then
                    newRequestRow.ContainerReleaseNo = newJsonRequest.ContainerReleaseNo
                End If
                newRequestRow.VentSetting = newJsonRequest.VentSetting
                newRequestRow.HumiditySetting = newJsonRequest.HumiditySetting
                newRequestRow.TemperatureSetting = newJsonRequest.TemperatureSetting
                newRequestRow.ContainerDepot = newJsonRequest.ContainerDepot
                ' Only the first request's UsePalletAllocation is stored. After that the key is
                ' found, so later requests' values are not loaded even if they differ.
                If GetImportSetting(requestDataSet.ImportSettings, "UsePalletAllocation") = Nothing Then
                    requestDataSet.ImportSettings.LoadDataRow(New Object() {"UsePalletAllocation", request.UsePalletAllocation}, True)
                End If
                requestDataSet.DispatchRequest.AddDispatchRequestRow(newRequestRow)

                For Each requestLine In request.DispatchRequestLines
                    Dim newLineRow = requestDataSet.DispatchRequestLine.NewDispatchRequestLineRow()
                    Dim newJsonLine = requestLine
                    ' Each line takes the parent request's number and connection id, not values of
                    ' its own.
                    newLineRow.DispatchRequestNumber = request.DispatchRequestNumber
                    newLineRow.PalletTypeCode = newJsonLine.PalletType.Code
                    newLineRow.Price = newJsonLine.Price
                    newLineRow.ProductCode = newJsonLine.Product.Code
                    newLineRow.Quantity = newJsonLine.Quantity
                    newLineRow.QuantityTypeCode = newJsonLine.QuantityTypeCode
                    ' The line's site comes from the line's own Site object and can differ from
                    ' the request's SiteCode.
                    newLineRow.SiteCode = newJsonLine.Site.Code
                    newLineRow.DispatchRequestLineId = newJsonLine.DispatchRequestLineId
                    newLineRow.GardeLinConnectionId = request.GardeLinConnectionId
                    requestDataSet.DispatchRequestLine.AddDispatchRequestLineRow(newLineRow)
                Next

                For Each pallet As DispatchRequestPalletJson In request.DispatchRequestPallets
                    Dim newPalletRow = requestDataSet.DispatchRequestPallet.NewDispatchRequestPalletRow()
                    newPalletRow.PalletNumber = pallet.PalletNumber
                    newPalletRow.DispatchRequestNumber = request.DispatchRequestNumber
                    newPalletRow.GardeLinConnectionId = request.GardeLinConnectionId
                    newPalletRow.SiteCode = pallet.SiteCode

                    ' Indicator rows carry only the PalletNumber and the indicator code. Two
                    ' pallets with the same number in different requests therefore can't be told
                    ' apart in this table.
                    For Each palletIndicator As PalletIndicatorJson In pallet.PalletIndicators
                        Dim newPalletIndicator = requestDataSet.PalletToPalletIndicator.NewPalletToPalletIndicatorRow()
                        newPalletIndicator.PalletNumber = pallet.PalletNumber
                        newPalletIndicator.PalletIndicatorCode = palletIndicator.Code
                        requestDataSet.PalletToPalletIndicator.AddPalletToPalletIndicatorRow(newPalletIndicator)
                    Next
                    ' The pallet row is added only after all its indicator rows have been added.
                    requestDataSet.DispatchRequestPallet.AddDispatchRequestPalletRow(newPalletRow)
                Next
            Next
            Return requestDataSet
        End Function

        ''' <summary>
        ''' Gets or creates a Market row by exact code equality. Description and DeletedDate come
        ''' only from the first JSON market seen with that code, so later differing values are
        ''' ignored.
        ''' </summary>
        Private Shared Function AddMarketRow(ByVal market As MarketJson, ByVal dataSet As DispatchRequestDataSet) As DispatchRequestDataSet.MarketRow
            Dim newRow = (From m As DispatchRequestDataSet.MarketRow In dataSet.Market
                          Where m.MarketCode = market.Code).FirstOrDefault

            If newRow Is Nothing Then
                newRow = dataSet.Market.NewMarketRow
                newRow.MarketCode = market.Code
                newRow.MarketDescription = market.Description
                newRow.DeletedDate = market.DeletedDate
                dataSet.Market.AddMarketRow(newRow)

            End If
            Return newRow
        End Function

        ''' <summary>
        ''' Same get-or-create pattern for carriers. DeletedDate is stored through CStr, so it lands
        ''' in the row as text.
        ''' </summary>
        Private Shared Function AddCarrierRow(ByVal carrier As CarrierJson, ByVal dataSet As DispatchRequestDataSet) As DispatchRequestDataSet.CarrierRow
            Dim newRow = (From c As DispatchRequestDataSet.CarrierRow In dataSet.Carrier
                          Where c.CarrierCode = carrier.Code).FirstOrDefault

            If newRow Is Nothing Then
                newRow = dataSet.Carrier.NewCarrierRow
                newRow.CarrierCode = carrier.Code
                newRow.CarrierDescription = carrier.Description
                newRow.DeletedDate = CStr(carrier.DeletedDate)
                newRow.EmailAddress = carrier.Email
                dataSet.Carrier.AddCarrierRow(newRow)
            End If
            Return newRow
        End Function

        ''' <summary>
        ''' The vessel is resolved before the voyage row is added, so VesselCode always names a
        ''' Vessel row already in the dataset. A voyage code seen again keeps its first vessel.
        ''' </summary>
        Private Shared Function AddVoyageRow(ByVal voyage As VoyageJson, ByVal dataSet As DispatchRequestDataSet) As DispatchRequestDataSet.VoyageRow
            Dim newRow = (From v As DispatchRequestDataSet.VoyageRow In dataSet.Voyage
                          Where v.VoyageCode = voyage.Code).FirstOrDefault

            If newRow Is Nothing Then
                newRow = dataSet.Voyage.NewVoyageRow
                newRow.VoyageCode = voyage.Code
                newRow.VoyageDescription = voyage.Description
                newRow.VesselCode = AddVesselRow(voyage.Vessel, dataSet).VesselCode
                dataSet.Voyage.AddVoyageRow(newRow)
            End If
            Return newRow
        End Function

        ''' <summary>
        ''' Gets or creates a Vessel row by code. Voyage and shipment creation both call it, and the
        ''' second call finds the row the first one made.
        ''' </summary>
        Private Shared Function AddVesselRow(ByVal vessel As VesselJson, ByVal dataSet As DispatchRequestDataSet) As DispatchRequestDataSet.VesselRow
            Dim newRow = (From v As DispatchRequestDataSet.VesselRow In dataSet.Vessel
                          Where v.VesselCode = vessel.Code).FirstOrDefault

            If newRow Is Nothing Then
                newRow = dataSet.Vessel.NewVesselRow
                newRow.VesselCode = vessel.Code
                newRow.VesselDescription = vessel.Description
                dataSet.Vessel.AddVesselRow(newRow)
            End If
            Return newRow
        End Function


        ''' <summary>
        ''' Gets or creates a Shipment row by ShipmentNumber. Only on creation does it also ensure
        ''' the carrier, vessel and voyage rows exist, so a repeated shipment adds nothing new.
        ''' </summary>
        Private Shared Function AddShipmentRow(ByVal shipment As ShipmentJson, ByVal dataSet As DispatchRequestDataSet) As DispatchRequestDataSet.ShipmentRow
            Dim newRow = (From s As DispatchRequestDataSet.ShipmentRow In dataSet.Shipment
                          Where s.ShipmentNumber = shipment.ShipmentNumber).FirstOrDefault

            If newRow Is Nothing Then
                newRow = dataSet.Shipment.NewShipmentRow
                newRow.CarrierCode = AddCarrierRow(shipment.Carrier, dataSet).CarrierCode
                newRow.CutOffDate = shipment.CutOffDate
                newRow.DocumentCutOff = shipment.DocumentCutOffDate
                newRow.DestinationPortCode = shipment.DestinationPort.Code
                newRow.EstimatedArrivalDate = shipment.EstimatedArrivalDate
                newRow.EstimatedDepartureDate = shipment.EstimatedDepartureDate
                newRow.LoadPortCode = shipment.LoadPort.Code
                newRow.LoadStartDate = shipment.LoadStartDate
                newRow.ShipmentNumber = shipment.ShipmentNumber
                newRow.ShipmentTypeCode = shipment.ShipmentTypeCode
                ' ShippingCompanyName is filled from the shipping company's Code, not from a name
                ' field.
                newRow.ShippingCompanyName = shipment.ShippingCompany.Code
                ' The voyage's vessel is added here first. AddVoyageRow then finds that same
                ' Vessel row instead of creating a second one.
                newRow.VesselCode = AddVesselRow(shipment.Voyage.Vessel, dataSet).VesselCode
                newRow.VoyageCode = AddVoyageRow(shipment.Voyage, dataSet).VoyageCode
                dataSet.Shipment.AddShipmentRow(newRow)
            End If
            Return newRow
        End Function
    End Class
