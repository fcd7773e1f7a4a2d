' Turns a table of imported order rows into saved orders: rows that share a PurchaseOrder value
' become one Order, one Despatch and one OrderLine per row. ProcessFile hands the table to
' CreateNewOrderFromDataTable. That method opens its own connection and transaction and resolves
' each code column to an id through the business objects. It saves the Order first, then the
' Despatch, which needs order.ID, then the lines, and commits once after every group has been
' saved. ValidateDataTable requires the Customer and PurchaseOrder columns. ImportFieldNames
' supplies every column name used as a row key and also feeds FieldList.
Imports System.Data.Common
Imports System.ServiceModel.Dispatcher
Imports DorleZa.BusinessObjects
Imports DorleZa.DapperObjects
Imports DorleZa.Reporting
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class OrderImport
	Inherits BaseCustomFileImport

	''' <summary>
	''' Subscribers receive the IMethodResult describing an import failure through this event.
	''' </summary>
	Public Event ImportError(ByVal errorResult As IMethodResult)

	''' <summary>
	''' Filled once per instance by FieldNamesToList over ImportFieldNames, so FieldList returns
	''' this same sequence on every call.
	''' </summary>
	Private _FieldList As IEnumerable(Of String) = FieldNamesToList(Of ImportFieldNames)()
	Public Overrides ReadOnly Property FieldList As IEnumerable(Of String)
		Get
			Return _FieldList
		End Get
	End Property

	''' <summary>
	''' Holds the options exactly as passed to the constructor, so it is Nothing when the caller
	''' omits them.
	''' </summary>
	Public Property ImportOptions As OrderImportOptions
	Private _fileName As String = String.Empty
	Private _sysArgs As ISystemArguments
	''' <summary>
	''' The options go both to the base class and to ImportOptions. sysArgs is kept because
	''' CreateNewOrderFromDataTable builds its connection and every business object from it.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, Optional options As OrderImportOptions = Nothing)
		MyBase.New(sysArgs, tran, options)

		ImportOptions = options

		_sysArgs = sysArgs
	End Sub

	''' <summary>
	''' All per-file work is delegated. The result is whatever CreateNewOrderFromDataTable returns,
	''' including its error results.
	''' </summary>
	Public Overrides Function ProcessFile(ByVal dataTable As DataTable) As IMethodResult
		Return CreateNewOrderFromDataTable(dataTable)
	End Function

	''' <summary>
	''' Returns Success only after every group's order, despatch and lines have been saved and the
	''' transaction committed. A failed save returns OtherError with the failing step named in the
	''' message. Any thrown exception becomes OtherError carrying the exception's message.
	''' </summary>
	Private Function CreateNewOrderFromDataTable(ByVal dataTable As DataTable) As IMethodResult
		Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
		' Orders with more than 1 product line were getting an order created for every line. Refit GroupBy around PurchaseOrder field rather than DataRow, since every row for the same PurchaseOrder is sharing the same data for every other field anyway.
		Try
			' Every record in one call is written inside the transaction begun here, and it is
			' committed only at the end. Any early Return or exception therefore leaves the Commit
			' call unreached for all groups in this call, not just the failing one.
			Using cn As DbConnection = _sysArgs.Db.CreateConnection()
				cn.Open()
				Dim tran As DbTransaction = cn.BeginTransaction()

				' A DefaultCurrencyId of 0 from the registry is replaced by -1. The value is read
				' once and then assigned to every order created in this call.
				Dim defaultCurrencyId As Integer = Registry.AppReg(_sysArgs, tran).DefaultCurrencyId
				If defaultCurrencyId = 0 Then
					defaultCurrencyId = -1
				End If
				' GroupBy uses the default string comparison, which is exact and case-sensitive.
				' For example, rows with PurchaseOrder "A", "A", "B" give two orders, A with two
				' lines and B with one. Rows with "po1" and "PO1" would give two separate orders.
				For Each g In dataTable.AsEnumerable().GroupBy(Function(dr) dr.NzStr(ImportFieldNames.PurchaseOrder))
					' All order-level and despatch-level values come from the first row of the
					' group. The same columns on later rows of that group are not read.
					Dim firstRow As DataRow = g(0)
					Dim order As New Order(_sysArgs, tran)
					With order
						.AddNew()
						' Only the customer code is trimmed before lookup. The other code lookups
						' pass the cell text as it stands.
						.CustomerId = New Customer(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.Customer).Trim())
						.OrderTypeId = Registry.AppReg(_sysArgs, tran).DefaultOrderTypeId
						' The placeholder takes the next registry number when the order is saved,
						' so every group gets a new number.
						.OrderNumber = BusinessObjects.Order.NEW_ORDER

						' This equals the group key, so every order created in one call has a
						' PurchaseOrder value distinct from the others in that file.
						.PoNumber = firstRow.NzStr(ImportFieldNames.PurchaseOrder)
						.OrderStatusId = Registry.AppReg(_sysArgs, tran).DefaultOrderStatusId

						.CurrencyId = defaultCurrencyId

						' When the Facility column is empty, the current user's default facility
						' from the user registry is used instead.
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.Facility)) Then
							.FacilityId = New Facility(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.Facility))
						Else
							.FacilityId = Registry.UserReg(SysArgs).UserDefaultFacilityId
						End If

						' CDate converts using the current culture. An unparseable date throws,
						' and the Catch below turns it into an OtherError result with the
						' conversion message.
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.RequiredBy)) Then
							.RequiredDate = CDate(firstRow.NzStr(ImportFieldNames.RequiredBy))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.OrderComment)) Then
							.Comment = firstRow.NzStr(ImportFieldNames.OrderComment)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchDocComment)) Then
							.DespatchDocComment = firstRow.NzStr(ImportFieldNames.DespatchDocComment)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchDocComment)) Then
							.DespatchDocComment = firstRow.NzStr(ImportFieldNames.DespatchDocComment)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DeliveryDocNumber)) Then
							.DeliveryDocketNumber = firstRow.NzStr(ImportFieldNames.DeliveryDocNumber)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.CustomOrderNo)) Then
							.CustomOrderNumber = firstRow.NzStr(ImportFieldNames.CustomOrderNo)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.OrderDate)) Then
							.OrderDate = CDate(firstRow.NzStr(ImportFieldNames.OrderDate))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.PaymentTerms)) Then
							.PaymentTerms = firstRow.NzStr(ImportFieldNames.PaymentTerms)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ExportPermitNo)) Then
							.ExportPermitNumber = firstRow.NzStr(ImportFieldNames.ExportPermitNo)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ShipmentType)) Then
							' Each optional code column is resolved to an id through its own
							' business object in the same transaction. The id is only assigned
							' when the column has text.
							.ShipmentTypeId = New ShipmentType(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.ShipmentType))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DestinationPort)) Then
							.PortId = New Port(_sysArgs, tran).GetIdByCode((firstRow.NzStr(ImportFieldNames.DestinationPort)))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.LoadPort)) Then
							.LoadPortId = New Port(_sysArgs, tran).GetIdByCode((firstRow.NzStr(ImportFieldNames.LoadPort)))
						End If


						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ContainerType)) Then
							.ContainerTypeId = New ContainerType(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.ContainerType))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ShippingCompany)) Then
							.ShippingCompanyId = New ShippingCompany(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.ShippingCompany))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.Vessel)) Then
							.VesselId = New Vessel(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.Vessel))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.Voyage)) Then
							.Voyage = firstRow.NzStr(ImportFieldNames.Voyage)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.BookingReferenceNo)) Then
							.BookingRefNo = firstRow.NzStr(ImportFieldNames.BookingReferenceNo)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ContainerReleaseNo)) Then
							.ContainerReleaseNo = firstRow.NzStr(ImportFieldNames.ContainerReleaseNo)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DocumentCutOff)) Then
							.DocumentCutOff = CDate(firstRow.NzStr(ImportFieldNames.DocumentCutOff))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.TemperatureSetting)) Then
							' CDec, like CDate, follows the current culture. For example, "2,5"
							' and "2.5" may parse differently depending on the machine's settings.
							.TemperatureSetting = CDec(firstRow.NzStr(ImportFieldNames.TemperatureSetting))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.VentSetting)) Then
							.VentSetting = CDec(firstRow.NzStr(ImportFieldNames.VentSetting))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.HumiditySetting)) Then
							.HumiditySetting = CDec(firstRow.NzStr(ImportFieldNames.HumiditySetting))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.FeederBookingRefNo)) Then
							.FeederShipmentBookingRefNo = firstRow.NzStr(ImportFieldNames.FeederBookingRefNo)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.FeederVesselName)) Then
							.FeederShipmentVesselName = firstRow.NzStr(ImportFieldNames.FeederVesselName)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.FeederShippingCompany)) Then
							.FeederShipmentShippingCompany = firstRow.NzStr(ImportFieldNames.FeederShippingCompany)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.FeederVoyage)) Then
							.FeederShipmentVoyage = firstRow.NzStr(ImportFieldNames.FeederVoyage)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ContainerDepot)) Then
							.ContainerDepot = firstRow.NzStr(ImportFieldNames.ContainerDepot)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.WaybillNumber)) Then
							.WaybillNumber = firstRow.NzStr(ImportFieldNames.WaybillNumber)
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.Notification)) Then
							.NotificationText = firstRow.NzStr(ImportFieldNames.Notification)
						End If

						' The Despatch and OrderLine steps below read order.ID and
						' order.OrderNumber from this saved object, so this save must come first.
						result = .SaveRecord()

					End With

					' On failure the method returns at once, so groups that were already saved in
					' this call are not committed either.
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return New MethodResult(IMethodResult.MethodResultStatus.OtherError, $"Error saving Order: {result.ErrorMessage} ")
					End If

					'**********************************************************************************************************************
					'The above code creates an instance of an order (Table: Order) which, when created needs to have a 
					'Despatch record (Table: Despatch) and a set of products associated with it (Table: OrderLine)
					'**********************************************************************************************************************

					' Add a Despatch record - if the despatch information doesn't exist in the file when it is imported, Default it to
					' something reasonable: DespatchRef = OrderNumber/01 (Despatch Number is linked to the Order Number)

					Dim desp As New BusinessObjects.Despatch(_sysArgs, tran)
					' The Despatch is created only after the order is saved, because it is linked
					' to the order by order.ID.
					With desp
						.AddNew()
						.OrderId = order.ID
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchRef)) Then
							.DespatchRef = firstRow.NzStr(ImportFieldNames.DespatchRef)
						Else
							' With no DespatchRef column value, the ref is built from the saved
							' order number. For example, order number 1234 gives "1234/01".
							.DespatchRef = $"{order.OrderNumber}/01"
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchDate)) Then
							.DespatchDate = CDate(firstRow.NzStr(ImportFieldNames.DespatchDate))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.EstimatedArrivalDate)) Then
							.EstimatedArrivalDate = CDate(firstRow.NzStr(ImportFieldNames.EstimatedArrivalDate))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.LoadInspectionDate)) Then
							.LoadInspectionDate = CDate(firstRow.NzStr(ImportFieldNames.LoadInspectionDate))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DeliveryNote)) Then
							.DeliveryNote = firstRow.NzStr(ImportFieldNames.DeliveryNote)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.EstDepartureDate)) Then
							.EstDepartureDate = CDate(firstRow.NzStr(ImportFieldNames.EstDepartureDate))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchDestinationPort)) Then
							.DestinationPortId = New Port(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.DespatchDestinationPort))
						End If

						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ContainerNumber)) Then
							.ContainerNumber = firstRow.NzStr(ImportFieldNames.ContainerNumber)
						End If
						' The same ContainerType column also set the order's ContainerTypeId
						' above, so the order and its despatch get the same container type.
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ContainerType)) Then
							.ContainerTypeId = New ContainerType(_sysArgs, tran).GetIdByCode(firstRow.NzStr(ImportFieldNames.ContainerType))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.SealNumber)) Then
							.SealNumber = firstRow.NzStr(ImportFieldNames.SealNumber)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.TempRecorder1)) Then
							.TempRecorder1 = firstRow.NzStr(ImportFieldNames.TempRecorder1)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.TempRecorder2)) Then
							.TempRecorder2 = firstRow.NzStr(ImportFieldNames.TempRecorder2)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.GrossWeight)) Then
							.GrossWeight = firstRow.NzStr(ImportFieldNames.GrossWeight)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.ContainerTareWeight)) Then
							.ContainerTareWeight = CDec(firstRow.NzStr(ImportFieldNames.ContainerTareWeight))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchBookingRefNumber)) Then
							.BookingRefNo = firstRow.NzStr(ImportFieldNames.DespatchBookingRefNumber)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchTemperatureSetting)) Then
							.TemperatureSetting = CDec(firstRow.NzStr(ImportFieldNames.DespatchTemperatureSetting))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchVentSetting)) Then
							.VentSetting = firstRow.NzStr(ImportFieldNames.DespatchVentSetting)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.DespatchHumiditySetting)) Then
							.HumiditySetting = CDec(firstRow.NzStr(ImportFieldNames.DespatchHumiditySetting))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.USDASealNumber)) Then
							.UsdaSealNumber = firstRow.NzStr(ImportFieldNames.USDASealNumber)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.USDACertNumber)) Then
							.UsdaCertNumber = firstRow.NzStr(ImportFieldNames.USDACertNumber)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.SolicitationItem)) Then
							.SolicitationItem = firstRow.NzStr(ImportFieldNames.SolicitationItem)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.SolicitationNumber)) Then
							.SolicitationNumber = firstRow.NzStr(ImportFieldNames.SolicitationNumber)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.SolicitationDescription)) Then
							.SolicitationDescription = firstRow.NzStr(ImportFieldNames.SolicitationDescription)
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.MinTemp)) Then
							.MinTemp = CDec(firstRow.NzStr(ImportFieldNames.MinTemp))
						End If
						If Not String.IsNullOrEmpty(firstRow.NzStr(ImportFieldNames.MaxTemp)) Then
							.MaxTemp = CDec(firstRow.NzStr(ImportFieldNames.MaxTemp))
						End If


						' A failed despatch save stops the import just like a failed order save.
						result = .SaveRecord()

					End With

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return New MethodResult(IMethodResult.MethodResultStatus.OtherError, $"Error saving Despatch: {result.ErrorMessage} ")
					End If

					' For each order line add a new Order line
					Dim intLineCounter As Integer = 0
					' One OrderLine and one Product object are shared by all rows of the group.
					' AddNew is called on the OrderLine for each row before its fields are set.
					Dim newOrderLine As New OrderLine(_sysArgs, tran)
					Dim prod As New Product(_sysArgs, tran)
					For Each dr As DataRow In g

						intLineCounter = intLineCounter + 1

						With newOrderLine
							.AddNew()

							.LineNumber = intLineCounter
							.OrderId = order.ID

							' The product code is looked up twice, once for the product id and
							' once for its order unit type.
							.ProductId = prod.GetIdByCode(dr.NzStr(ImportFieldNames.Product))
							.OrderUnitTypeId = prod.GetOrderUnitTypeIdfromProductCode(dr.NzStr(ImportFieldNames.Product))
							' The column's text decides whether Quantity is set, and NzDec then
							' supplies the value. An empty cell leaves Quantity as AddNew left it.
							If Not String.IsNullOrEmpty(dr.NzStr(ImportFieldNames.Quantity)) Then
								.Quantity = dr.NzDec(ImportFieldNames.Quantity)
							End If

							If Not String.IsNullOrEmpty(dr.NzStr(ImportFieldNames.Price)) Then
								.PricePerUnit = dr.NzDec(ImportFieldNames.Price)
							End If

							If Not String.IsNullOrEmpty(dr.NzStr(ImportFieldNames.ProductComment)) Then
								.Comments = dr.NzStr(ImportFieldNames.ProductComment)
							End If

							result = .SaveRecord()

							If result.Result <> IMethodResult.MethodResultStatus.Success Then
								Return New MethodResult(IMethodResult.MethodResultStatus.OtherError, $"Error saving Order Lines: {result.ErrorMessage}")
							End If

						End With

					Next

				Next
				' Reached only when every group and line has saved successfully, so the import is
				' committed as a whole or not at all.
				tran.Commit()

				cn.Close()

			End Using
			' This fresh Success result replaces the last SaveRecord result, so callers never see
			' an intermediate save's message on success.
			result = New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' The exception message becomes the error text. A CDate or CDec failure on any row
			' ends the whole import here.
			result = New MethodResult(IMethodResult.MethodResultStatus.OtherError, ex.Message)
		End Try

		Return result
	End Function

	''' <summary>
	''' Only the presence of the Customer and PurchaseOrder columns is checked here; cell values are
	''' not checked. Any validation error returned by ValidateFieldsExist changes the status to
	''' ValidationFailure.
	''' </summary>
	Protected Overrides Function ValidateDataTable(ByVal dataTable As DataTable) As IMethodResult

		' These are the only columns required: Customer feeds the customer lookup and
		' PurchaseOrder is the grouping key. Every other column is optional.
		Dim requiredFields = New List(Of String) From {ImportFieldNames.Customer, ImportFieldNames.PurchaseOrder}
		Dim result = ValidateFieldsExist(dataTable, requiredFields, Nothing)
		If result.ValidationErrors.Count > 0 Then
			result.Result = IMethodResult.MethodResultStatus.ValidationFailure
		End If
		Return result
	End Function

	''' <summary>
	''' Each Shared field holds the exact column header used as the DataRow key by the import.
	''' Renaming a value changes which header the file must carry.
	''' </summary>
	Protected Class ImportFieldNames
		Implements ICustomFileImportFieldNames

		Public Shared Customer As String = "Customer"
		Public Shared RequiredBy As String = "RequiredBy"
		Public Shared OrderComment As String = "OrderComment"
		Public Shared DespatchDocComment As String = "DespatchDocComment"
		Public Shared DeliveryDocNumber As String = "DeliveryDocNumber"
		Public Shared PurchaseOrder As String = "PurchaseOrder"
		Public Shared CustomOrderNo As String = "CustomOrderNo"
		Public Shared OrderDate As String = "OrderDate"
		Public Shared PaymentTerms As String = "PaymentTerms"
		Public Shared ExportPermitNo As String = "ExportPermitNo"
		Public Shared Facility As String = "Facility"
		Public Shared Product As String = "Product"
		Public Shared Quantity As String = "Quantity"
		Public Shared Price As String = "Price"
		Public Shared ProductComment As String = "ProductComment"
		Public Shared ShipmentType As String = "ShipmentType"
		Public Shared DestinationPort As String = "DestinationPort"
		Public Shared LoadPort As String = "LoadPort"
		Public Shared ShippingCompany As String = "ShippingCompany"
		Public Shared Vessel As String = "Vessel"
		Public Shared Voyage As String = "Voyage"
		Public Shared BookingReferenceNo As String = "BookingReferenceNo"
		Public Shared ContainerReleaseNo As String = "ContainerReleaseNo"
		Public Shared DocumentCutOff As String = "DocumentCutOff"
		Public Shared TemperatureSetting As String = "TemperatureSetting"
		Public Shared VentSetting As String = "VentSetting"
		Public Shared HumiditySetting As String = "HumiditySetting"
		Public Shared FeederBookingRefNo As String = "FeederBookingRefNo"
		Public Shared FeederVesselName As String = "FeederVesselName"
		Public Shared FeederShippingCompany As String = "FeederShippingCompany"
		Public Shared FeederVoyage As String = "FeederVoyage"
		Public Shared ContainerDepot As String = "ContainerDepot"
		Public Shared WaybillNumber As String = "WaybillNumber"
		Public Shared Notification As String = "Notification"

		''' <summary>
		''' The fields from here on feed the Despatch record rather than the Order. ContainerType is
		''' the exception: it is read for both.
		''' </summary>
		Public Shared DespatchRef As String = "DespatchRef"
		Public Shared DespatchDate As String = "DespatchDate"
		Public Shared EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Shared LoadInspectionDate As String = "LoadInspectionDate"
		Public Shared DeliveryNote As String = "DeliveryNote"
		Public Shared ContainerNumber As String = "ContainerNumber"
		Public Shared ContainerType As String = "ContainerType"
		Public Shared SealNumber As String = "SealNumber"
		Public Shared TempRecorder1 As String = "TempRecorder1"
		Public Shared TempRecorder2 As String = "TempRecorder2"
		Public Shared EstDepartureDate As String = "EstDepartureDate"
		Public Shared GrossWeight As String = "GrossWeight"
		Public Shared ContainerTareWeight As String = "ContainerTareWeight"
		Public Shared DespatchDestinationPort As String = "DespatchDestinationPort"
		Public Shared DespatchBookingRefNumber As String = "DespatchBookingRefNumber"
		Public Shared DespatchTemperatureSetting As String = "DespatchTemperatureSetting"
		Public Shared DespatchVentSetting As String = "DespatchVentSetting"
		Public Shared DespatchHumiditySetting As String = "DespatchHumiditySetting"
		Public Shared USDASealNumber As String = "USDASealNumber"
		Public Shared USDACertNumber As String = "USDACertNumber"
		Public Shared SolicitationNumber As String = "SolicitationNumber"
		Public Shared SolicitationItem As String = "SolicitationItem"
		Public Shared SolicitationDescription As String = "SolicitationDescription"
		Public Shared MinTemp As String = "MinTemp"
		Public Shared MaxTemp As String = "MaxTemp"

	End Class

	''' <summary>
	''' Extends the base import options with a facility id.
	''' </summary>
	Public Class OrderImportOptions
		Inherits BaseCustomFileImportOptions

		Public Sub New()
			MyBase.New()
			' DestinationFacilityId is 0 unless the caller sets it.
			DestinationFacilityId = 0
		End Sub

		Public Property DestinationFacilityId As Integer

	End Class

End Class
