' Imports dispatch request rows from a GardeLin dataset into orders and their despatches, all
' within the caller's database transaction. ProcessImport first calls Init to load the master-data
' lists. For each request row it then opens or creates an order matched on request id and
' connection id, turns incoming codes into record ids, saves the order, and finds or creates the
' despatch for the source facility and saves that. Shipment details come from the row's own
' shipment, or from the first shipment in the dataset when there is none. Save failures are
' gathered per row so the loop goes on, and they come back together as one failed result.
Imports System.ServiceModel.Description
Imports System.Xml.XPath
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports GardeLin.MasterData
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DispatchRequestImport
	Implements IDataImport

#Region "Class Level Variables"

	''' <summary>
	''' Lookup lists that Init reloads on every ProcessImport call. They are searched by code, name
	''' or description to turn incoming text into record ids, so Init must run before any lookup.
	''' </summary>
	Private _customers As List(Of Customer)
	Private _facilities As List(Of Facility)
	Private _orderTypes As List(Of OrderType)
	Private _markets As List(Of Market)
	Private _marketers As List(Of Marketer)
	Private _ports As List(Of Port)
	Private _shipmentTypes As List(Of ShipmentType)
	Private _transportCompanies As List(Of TransportCompany)
	''' <summary>
	''' Filled from the same Port list as _ports, so load ports and destination ports resolve
	''' against the same data.
	''' </summary>
	Private _loadPorts As List(Of Port)
	Private _shippingCompany As List(Of ShippingCompany)
	Private _vessel As List(Of Vessel)
	Private _containerType As List(Of ContainerType)
#End Region

#Region " Public Properties"

	''' <summary>
	''' ProcessImport checks this before each row but never resets it. A cancelled run that hit no
	''' errors still returns Success.
	''' </summary>
	Private _CancelImport As Boolean

	Public Property CancelImport As Boolean Implements IDataImport.CancelImport
		Get
			Return _CancelImport
		End Get
		Set(value As Boolean)
			_CancelImport = value
		End Set
	End Property
#End Region

#Region "Private Methods"
	''' <summary>
	''' Each list is read with the arguments and transaction that were passed to ProcessImport.
	''' </summary>
	Private Sub Init(sysArgs As ISystemArguments, dbtrans As Common.DbTransaction)
		_customers = (New Customer(sysArgs, dbtrans)).ListAsCustomers()
		_facilities = (New Facility(sysArgs, dbtrans)).ListAsFacilitys()
		_orderTypes = (New OrderType(sysArgs, dbtrans)).ListAsOrderTypes()
		_markets = (New Market(sysArgs, dbtrans)).ListAsMarkets()
		_ports = (New Port(sysArgs, dbtrans)).ListAsPorts()
		_marketers = (New Marketer(sysArgs, dbtrans)).ListAsMarketers()
		_shipmentTypes = (New ShipmentType(sysArgs, dbtrans)).ListAsShipmentTypes()
		_transportCompanies = (New TransportCompany(sysArgs, dbtrans)).ListAsTransportCompanys()
		_loadPorts = (New Port(sysArgs, dbtrans)).ListAsPorts()
		_shippingCompany = (New ShippingCompany(sysArgs, dbtrans)).ListAsShippingCompanys()
		_vessel = (New Vessel(sysArgs, dbtrans)).ListAsVessels()
		_containerType = (New ContainerType(sysArgs, dbtrans)).ListAsContainerTypes()
	End Sub

#End Region

#Region "Public Methods"

	''' <summary>
	''' Returns Success when there are no rows or no row failed. Otherwise it returns Failed with
	''' one message per failed save or missing address.
	''' </summary>
	Public Function ProcessImport(sysArgs As ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbTrans As Common.DbTransaction) As IMethodResult Implements IDataImport.ProcessImport

		' Returns before Init, so an empty dataset loads no master data.
		If dataSource.DispatchRequest.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Dim _mr As MethodResult
		Dim _importErrors As New List(Of String)
		' A facility id of 0 is stored as -1 on the despatch.
		Dim sourceFacilityId As Integer = facility.ID
		If sourceFacilityId = 0 Then sourceFacilityId = -1
		Dim order As Order
		Dim despatch As Despatch
		' When this is positive it replaces the exporter-code lookup for every order.
		Dim GardeLinMarketerId As Integer = AppReg(sysArgs).DefaultGardeLinMarketerId
		' Used only when the carrier lookup leaves the despatch without a positive transport
		' company id.
		Dim DefaultTransportCompanyId As Integer = AppReg(sysArgs).DefaultTransportCompany 'Get this from control panel
		Dim hasWebPortalUser As Boolean = False

		Init(sysArgs, dbTrans)

		' One Order object is reused for every row, opened or added anew each time. Fields not
		' assigned below keep the values the opened record held.
		order = New Order(sysArgs, dbTrans)

		For Each dispatchrequestrow As DispatchRequestDataSet.DispatchRequestRow In dataSource.DispatchRequest.Rows
			If CancelImport = True Then Exit For

			' Reset for each row so that only the row that set it sends the email.
			hasWebPortalUser = False

			' Any result other than Success, not only a missing record, leads to a new order being
			' added.
			_mr = order.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(dispatchrequestrow.GardeLinId, dispatchrequestrow.GardeLinConnectionId)

			If _mr.Result <> IMethodResult.MethodResultStatus.Success Then ' add order
				order.AddNew()

				order.GardeLinRequestId = dispatchrequestrow.GardeLinId
				order.GardeLinConnectionId = dispatchrequestrow.GardeLinConnectionId
				order.OrderStatusId = OrderStatus.OrderStatusIndex.Current
			Else ' update order
				' An existing web portal order still Pending is moved to Current and flagged, so
				' an email goes out after a successful save.
				If (order.WebPortalUserId > 0 AndAlso order.OrderStatusId = OrderStatus.OrderStatusIndex.Pending) Then
					hasWebPortalUser = True
					order.OrderStatusId = OrderStatus.OrderStatusIndex.Current
				End If
			End If

			order.OrderNumber = dispatchrequestrow.DispatchRequestNumber
			order.VersionNo = dispatchrequestrow.RevisionNumber
			' The last argument is the id stored when nothing matches. Unmatched codes store -1
			' rather than failing the row.
			order.CustomerId = DataImportHelper.GetBusinessObjectId(_customers, NameOf(Customer.CustomerCode), dispatchrequestrow.CustomerCode, -1)
			order.FacilityId = DataImportHelper.GetBusinessObjectId(_facilities, NameOf(Facility.FacilityCode), dispatchrequestrow.SiteCode, -1)
			' Order types are matched on their description, not on a code.
			order.OrderTypeId = DataImportHelper.GetBusinessObjectId(_orderTypes, NameOf(OrderType.OrderTypeDescription), dispatchrequestrow.DispatchTypeCode, -1)
			order.MarketId = DataImportHelper.GetBusinessObjectId(_markets, NameOf(Market.MarketCode), dispatchrequestrow.MarketCode, -1)
			order.Comment = dispatchrequestrow.Comments
			order.DeletedDate = dispatchrequestrow.DeletedDate
			order.Priced = True
			' IIf evaluates both branches, so the marketer lookup runs even when the default
			' marketer wins. Its Object result is converted to Integer.
			order.MarketerId = IIf(GardeLinMarketerId <= 0, DataImportHelper.GetBusinessObjectId(_marketers, NameOf(Marketer.MarketerCode), dispatchrequestrow.ExporterCode, -1), GardeLinMarketerId)
			order.OrderDate = dispatchrequestrow.DispatchDate
			order.RequiredDate = dispatchrequestrow.DispatchDate
			order.PoNumber = dispatchrequestrow.CustomerRef
			order.BookingRefNo = dispatchrequestrow.BookingRefNo
			order.FeederShipmentBookingRefNo = dispatchrequestrow.FeederShipmentBookingRefNumber
			order.FeederShipmentShippingCompany = dispatchrequestrow.FeederShipmentShippingCompany
			order.FeederShipmentVesselName = dispatchrequestrow.FeederShipmentVesselName
			order.FeederShipmentVoyage = dispatchrequestrow.FeederShipmentVoyage
			order.ContainerTypeId = DataImportHelper.GetBusinessObjectId(_containerType, NameOf(ContainerType.ContainerTypeCode), dispatchrequestrow.ContainerTypeCode, -1)
			order.ContainerReleaseNo = dispatchrequestrow.ContainerReleaseNo
			order.VentSetting = dispatchrequestrow.VentSetting
			order.HumiditySetting = dispatchrequestrow.HumiditySetting
			order.TemperatureSetting = dispatchrequestrow.TemperatureSetting
			' Uses the row's related shipment, else the dataset's first shipment. First throws
			' when the Shipment table is empty.
			Dim cutOffShipment = If(dispatchrequestrow.ShipmentRowByShipment_DispatchRequest, dataSource.Shipment.First())
			order.DocumentCutOff = cutOffShipment.DocumentCutOff
			order.CutOff = cutOffShipment.CutOffDate
			order.ContainerDepot = dispatchrequestrow.ContainerDepot

			' Matched by ShipmentNumber, separately from the relation used for the cut-off dates,
			' so the two can refer to different shipments.
			Dim shipmentRow = dataSource.Shipment.FirstOrDefault(Function(x) x.ShipmentNumber = dispatchrequestrow.ShipmentNumber)

			If shipmentRow IsNot Nothing Then
				order.ShipmentTypeId = DataImportHelper.GetBusinessObjectId(_shipmentTypes, NameOf(ShipmentType.ShipmentTypeDescription), shipmentRow.ShipmentTypeCode, -1)

				order.PortId = DataImportHelper.GetBusinessObjectId(_ports, NameOf(Port.PortCode), shipmentRow.DestinationPortCode, -1)

				order.LoadPortId = DataImportHelper.GetBusinessObjectId(_loadPorts, NameOf(Port.PortCode), shipmentRow.LoadPortCode, -1)
				order.ShippingCompanyId = DataImportHelper.GetBusinessObjectId(_shippingCompany, NameOf(ShippingCompany.ShippingCompanyName), shipmentRow.ShippingCompanyName, -1)

				order.VesselId = DataImportHelper.GetBusinessObjectId(_vessel, NameOf(Vessel.VesselCode), shipmentRow.VesselCode, -1)
				order.Voyage = shipmentRow.VoyageCode
			Else
				' With no matching shipment number, every shipment field comes from the dataset's
				' first shipment.
				order.ShipmentTypeId = DataImportHelper.GetBusinessObjectId(_shipmentTypes, NameOf(ShipmentType.ShipmentTypeDescription),
														dataSource.Shipment.First().ShipmentTypeCode, -1)

				order.PortId = DataImportHelper.GetBusinessObjectId(_ports, NameOf(Port.PortCode), dataSource.Shipment.First().DestinationPortCode, -1)
				order.LoadPortId = DataImportHelper.GetBusinessObjectId(_loadPorts, NameOf(Port.PortCode), dataSource.Shipment.First().LoadPortCode, -1)
				order.ShippingCompanyId = DataImportHelper.GetBusinessObjectId(_shippingCompany, NameOf(ShippingCompany.ShippingCompanyName), dataSource.Shipment.First().ShippingCompanyName, -1)

				order.VesselId = DataImportHelper.GetBusinessObjectId(_vessel, NameOf(Vessel.VesselCode), dataSource.Shipment.First().VesselCode, -1)
				order.Voyage = dataSource.Shipment.First().VoyageCode
			End If

			_mr = order.SaveRecord()


			If _mr.Result <> IMethodResult.MethodResultStatus.Success Then
				_importErrors.Add(String.Format("Error saving Dispatch Request '{0}': {1}", dispatchrequestrow.DispatchRequestNumber, _mr.ErrorMessage))
				' Skips the despatch, because it needs the saved order's id.
				Continue For
			Else
				If (hasWebPortalUser) Then
					' the order is from web portal and has been changed from rejected to pending
					Dim emailSender As WebPortalEmailManager = New WebPortalEmailManager(sysArgs)
					Dim orderSummaryMs As New IO.MemoryStream()
					' Builds the report from order.ID, so it runs only after the order has saved
					' successfully.
					orderSummaryMs = ReportHelper.CreateOrderSummaryReportMs(sysArgs, order.ID)
					emailSender.Attachment = orderSummaryMs
					emailSender.SendOrderEmail(order.ID, WebPortalEmailManager.OrderEmailType.PendingEmailAlerts)
				End If
			End If

			' Matches on the same sourceFacilityId that is stamped when the despatch is saved, so
			' a re-import updates that despatch rather than adding another.
			despatch = order.Despatches.FirstOrDefault(Function(d) d.SourceFacilityId = sourceFacilityId)

			If despatch Is Nothing Then
				despatch = New Despatch(sysArgs, dbTrans)
				despatch.AddNew()
				despatch.DespatchRef = order.GetNextDespatchRef(-1)
			Else
				' Keeps the text after the first slash and puts the current order number in front
				' of it. For example, "OLD1/2" on order "DR55" becomes "DR55/2". Without a slash,
				' IndexOf gives -1 and +1 gives 0, so "ABC" becomes "DR55/ABC".
				despatch.DespatchRef = String.Format("{0}/{1}", order.OrderNumber, despatch.DespatchRef.Substring(despatch.DespatchRef.IndexOf("/") + 1))
			End If

			despatch.DespatchDate = dispatchrequestrow.DispatchDate
			despatch.OrderId = order.ID
			despatch.DeliveryNote = dispatchrequestrow.LoadingInstructions
			despatch.EstimatedArrivalDate = dispatchrequestrow.DeliveryDate
			despatch.InProgress = False

			despatch.ContainerTypeId = DataImportHelper.GetBusinessObjectId(_containerType, NameOf(ContainerType.ContainerTypeCode), dispatchrequestrow.ContainerTypeCode, -1)

			despatch.EstimatedArrivalDate = dispatchrequestrow.DeliveryDate

			If shipmentRow IsNot Nothing Then
				despatch.EstDepartureDate = shipmentRow.EstimatedDepartureDate
			Else
				' Same fallback to the first shipment as the order fields above.
				despatch.EstDepartureDate = dataSource.Shipment.First().EstimatedDepartureDate
			End If

			If AppReg(sysArgs).UseCarrierAsTransportCompany Then
				' The fallback here is 0, so an unknown carrier leaves a non-positive id and the
				' default applies below. With the setting off, the despatch keeps its current
				' value unless that is non-positive.
				despatch.LocalTransportCompanyId = DataImportHelper.GetBusinessObjectId(_transportCompanies, NameOf(TransportCompany.TransportCompanyCode), dispatchrequestrow.CarrierCode, 0)
			End If
			If despatch.LocalTransportCompanyId <= 0 AndAlso DefaultTransportCompanyId > 0 Then
				despatch.LocalTransportCompanyId = DefaultTransportCompanyId
			End If

			Dim despatchAddress As EntityAddress

			' Sale orders take the customer's default despatch address. All other order types take
			' the facility's, and both are keyed by the row's GardeLinCode.
			If order.OrderTypeId = OrderType.OrderTypeIndex.Sale Then
				despatchAddress = order.Customer.Entity.GetDefaultDespatchAddress(dispatchrequestrow.GardeLinCode)
			Else
				despatchAddress = order.Facility.Entity.GetDefaultDespatchAddress(dispatchrequestrow.GardeLinCode)
			End If

			' The despatch is not saved, but the order saved earlier in this row remains.
			If despatchAddress Is Nothing Then
				_importErrors.Add(String.Format("Error saving Dispatch Request '{0}': Default Despatch Address record not found", dispatchrequestrow.DispatchRequestNumber))
			Else
				despatch.EntityAddressId = despatchAddress.ID

				despatch.SourceFacilityId = sourceFacilityId

				_mr = despatch.SaveRecord()
				If _mr.Result <> IMethodResult.MethodResultStatus.Success Then
					_importErrors.Add(String.Format("Error saving Dispatch Request '{0}': {1}", dispatchrequestrow.DispatchRequestNumber, _mr.ErrorMessage))
				End If
			End If
		Next


		order = Nothing

		If _importErrors.Count > 0 Then
			' All row errors are joined with newlines into one message.
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Join(ControlChars.NewLine, _importErrors))
		End If


		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function
#End Region

End Class
