Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports FPMGardeLinWebApiCommunication
Imports System.Data.Common
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' 'Return' statement in a Function, Get, or Operator must return a value
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' 'Return' statement in a Function, Get, or Operator must return a value
''' <summary>
''' Exports one dispatch through a GardeLin connection. Order types 2 and 3 go as pallet transfer
''' requests. Types 1 and 3, and type 2 in some settings, go as sales dispatches.
''' _palletIndicatorData and _originalPalletHelper are set during an export and read while the JSON
''' is built, so one instance should run one export at a time.
''' </summary>
Public Class DispatchWebApiExport
    Public Event ExportError(errorMessage As String)
    Public Event ExportComplete()


    Private _sysArgs As ISystemArguments
    Private _trans As DbTransaction

    Private _dataExporter As SohPalletHandler
    Private _dispatch As Despatch
    Private _palletIndicatorData As DataTable
    Private _originalPalletHelper As OriginalPalletDataHelper


    Public Property ExportDispatchId As Integer
    Public Property GardeLinApiConnectionId As Integer

    Public ReadOnly Property Despatch As Despatch
        Get
            ' The record is created on first use and reopened whenever its ID differs from
            ' ExportDispatchId, so setting ExportDispatchId switches the dispatch on the next
            ' read.
            If _dispatch Is Nothing Then
                _dispatch = New Despatch(_sysArgs, _trans)
                _dispatch.AddNew()
            End If
            If _dispatch.ID <> ExportDispatchId Then
                _dispatch.OpenRecord(ExportDispatchId)
            End If
            Return _dispatch
        End Get
    End Property

    Public Sub New(sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub


    Public Sub New(sysArgs As ISystemArguments, trans As DbTransaction)
        _sysArgs = sysArgs
        _trans = trans
    End Sub

    Public Function ExportDispatchData(dispatchId As Integer, gardeLinConnectionId As Integer) As IMethodResult
        ExportDispatchId = dispatchId
        GardeLinApiConnectionId = gardeLinConnectionId
        Return ExportDispatchData()
    End Function


    Public Function ExportDispatchData() As IMethodResult
        Dim sendTransfersToGardeLin As Boolean = Registry.AppReg(_sysArgs).SendTransfersToGardeLin

        ' A dispatch id of zero ends the export before either event is raised.
        If ExportDispatchId = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoAction, "Export dispatch must be specified")
        End If

        ' Order type 2 passes this check without a connection, and so does every type when
        ' transfers are sent to GardeLin.
        If Not sendTransfersToGardeLin AndAlso Despatch.Order.OrderTypeId <> OrderType.OrderTypeIndex.Transfer AndAlso GardeLinApiConnectionId <= 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoAction, "GardeLin Api Connection must be specified")
        End If

        Dim methodResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Dim apiHelper As New WebApiCommunicationHelper(_sysArgs, GardeLinApiConnectionId)


        If Despatch.Order.OrderTypeId = OrderType.OrderTypeIndex.Transfer OrElse Despatch.Order.OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer Then
            'transfer data
            Dim transferNo = Despatch.Order.OrderNumber

            If Despatch.Order.GardeLinRequestId <= 0 AndAlso Registry.AppReg(_sysArgs).AppendSiteCodeToDespatchNumber Then
                'if the despatch is not linked to a request 
                'and appended site code to despatch number is enabled append the source facility to the number.
                transferNo = Despatch.SourceFacility.FacilityCode & transferNo
            End If


            ' This also reloads _palletIndicatorData with onlySendFromMarketer False, which
            ' CreateTransferPallets reads next.
            Dim transferPalletData As DataTable = FetchTransferPalletData()

            Dim dataExporter As New SohWebApiExport(_sysArgs)
            Dim pallets = dataExporter.CreateTransferPallets(transferPalletData, _palletIndicatorData)
            Dim suppliers = dataExporter.GetTransferSuppliers(transferPalletData)


            Dim postJson As New PalletTransferJson With {
                .Site = New SiteJson With {
                .Code = Despatch.Order.Facility.FacilityCode,
                .Description = Despatch.Order.Facility.FacilityDescription
                },
                .TransferData = New PalletTransferDataJson With {
                    .Suppliers = suppliers,
                    .TransferData = pallets
                }
            }

            Dim webApiRequest = WebApiRequestHandler.GetWebApiRequest(apiHelper, Despatch.Order.Facility.FacilityCode, transferNo, "")

            ' An existing request is updated only when its Reference equals transferNo, including
            ' any site-code prefix added above.
            If webApiRequest IsNot Nothing AndAlso webApiRequest.Reference = transferNo Then
                webApiRequest.PalletTransfer = postJson
                methodResult = WebApiRequestHandler.UpdateRequest(apiHelper, Despatch.Order.Facility.FacilityCode, webApiRequest)
            Else
                ' Only a negative connection id skips sending. Zero still falls through to the
                ' branches below.
                If GardeLinApiConnectionId < 0 Then
                    'do nothing as no reference to a request was found.
                    methodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Despatch.Order.OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer Then
                    methodResult = WebApiRequestHandler.SendRequest(apiHelper, RequestType.SaleAndTransfer, RequestStatus.SentToSite, Despatch.Order.Facility.FacilityCode, transferNo, postJson)
                ElseIf Despatch.Order.Facility.EnableSiteToSiteTransfers Then
                    methodResult = WebApiRequestHandler.SendRequest(apiHelper, RequestType.Transfer, RequestStatus.SentToSite, Despatch.Order.Facility.FacilityCode, transferNo, postJson)
                Else
                    methodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
            End If
        End If

        ' Order type 3 runs both branches. When the connection id is above zero, this branch's
        ' result replaces the transfer result. With a connection id of zero or less nothing is
        ' sent here and the earlier result stands.
        If Despatch.Order.OrderTypeId = OrderType.OrderTypeIndex.Sale _
            OrElse Despatch.Order.OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer _
            OrElse (Despatch.Order.OrderTypeId = OrderType.OrderTypeIndex.Transfer AndAlso Not Despatch.Order.Facility.EnableSiteToSiteTransfers AndAlso sendTransfersToGardeLin) Then

            If GardeLinApiConnectionId > 0 Then
                Dim dispatchData As New DataTable
                ' FetchDispatchData must run before CreateDispatchJson because it fills
                ' _palletIndicatorData and _originalPalletHelper, which CreatePallets and
                ' CreatePalletLine read. For order type 3 it replaces the indicators loaded by the
                ' transfer branch.
                methodResult = FetchDispatchData(dispatchData)
                If methodResult.Result = IMethodResult.MethodResultStatus.Success Then

                    ' Exceptions while building the JSON are not caught in this method, so neither
                    ' event is raised. CStr, CDate and CDec throw on DBNull, so every column they
                    ' read must hold a value (a pallet's original pallet number and temperature
                    ' recorder may be empty: a pallet made from none, no recorder kept for it).
                    methodResult = DispatchHandler.ExportDispatches(CreateDispatchJson(dispatchData), apiHelper)
                End If
            End If
        End If

        ' Exactly one of the two events is raised for each call that reaches this point.
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ExportError(methodResult.ErrorMessage)
        Else
            RaiseEvent ExportComplete()
        End If

        Return methodResult

    End Function
    Private Function CreateDispatchJson(dispatchData As DataTable) As IEnumerable(Of DispatchJson)
        Dim jsonRecords As New List(Of DispatchJson)

        ' The view is filtered to one DespatchId, so there is normally one group. Header fields
        ' come from the first row of each group.
        For Each g In dispatchData.AsEnumerable.GroupBy(Function(dr) dr("DespatchRef"))

            Dim firstRow = g.First
            Dim dispatchRef As Object = g.Key
            ' This follows the same prefix rule as transfers, using the row's SourceFacility. For
            ' example, "A1" and "1234" give "A11234".
            If firstRow.NzInt("GardeLinRequestId") <= 0 AndAlso Registry.AppReg(_sysArgs).AppendSiteCodeToDespatchNumber Then
                dispatchRef = firstRow("SourceFacility") & dispatchRef
            End If
            Dim json As New DispatchJson With {
                .DispatchNumber = dispatchRef,
                .DispatchDate = CDate(firstRow("DespatchDate")),
                .DispatchTypeDescription = CStr(firstRow("OrderTypeDescription")),
                .CustomerRef = CStr(firstRow("CustomerRef")),
                .Customer = New CustomerJson With {.Code = CStr(firstRow("CustomerCode"))},
                .Market = New MarketJson With {.Code = CStr(firstRow("MarketCode"))},
                .Carrier = New CarrierJson With {.Code = CStr(firstRow("TransportCompanyCode"))},
                .Exporter = New ExporterJson With {.Code = CStr(firstRow("MarketerCode"))},
                .Site = New SiteJson With {.Code = CStr(firstRow("FacilityCode"))},
                .DispatchContainers = CreateDispatchContainers(g),
                .BookingRefNumber = CStr(firstRow("BookingRefNo")),
                .DeliveryAddressCode = CStr(firstRow("DeliveryAddressCode")),
                .WaybillNumber = CStr(firstRow("WaybillNumber")),
                .ImportPermit = CStr(firstRow("ExportPermitNumber")),
                .DispatchRequestId = firstRow.NzInt("GardeLinRequestId"),
                .ReleaseNumber = CStr(firstRow("ContainerReleaseNo")),
                .HumiditySetting = CDec(firstRow("HumiditySetting")),
                .DeliveryDate = CDate(firstRow("EstimatedArrivalDate")),
                .InvoiceLines = CreateInvoiceLines(g),
                .Shipment = CreateShipment(firstRow)
            }
            jsonRecords.Add(json)
        Next

        Return jsonRecords
    End Function

    Private Function CreateDispatchContainers(dispatchData As IEnumerable(Of DataRow)) As IEnumerable(Of DispatchContainerJson)
        Dim jsonRecords As New List(Of DispatchContainerJson)

        ' Container settings come from the first row of each container group.
        For Each g In dispatchData.GroupBy(Function(dr) dr("ContainerNumber"))
            Dim firstRow = g.First
            Dim json As New DispatchContainerJson With {
                .ContainerNumber = CStr(g.Key),
                .ContainerTypeCode = CStr(firstRow("ContainerTypeCode")),
                .SealNumber = CStr(firstRow("SealNumber")),
                .TempRecorder = CStr(firstRow("TempRecorder")),
                .TemperatureSetting = CDec(firstRow("TemperatureSetting")),
                .VentSetting = CInt(firstRow("VentSetting")),
                .HumiditySetting = CDec(firstRow("HumiditySetting")),
                .Pallets = CreatePallets(g)
            }
            jsonRecords.Add(json)
        Next

        Return jsonRecords
    End Function

    Private Function CreatePallets(palletData As IEnumerable(Of DataRow)) As IEnumerable(Of PalletJson)
        Dim jsonRecords As New List(Of PalletJson)

        For Each palletRows In palletData.GroupBy(Function(dr) dr("PalletNumber"))
            Dim firstRow = palletRows.First

            Dim palletLines As New List(Of PalletLineJson)

            Dim json As New PalletJson With {
                .PalletNumber = CStr(palletRows.Key),
                .AlternatePalletNumber = CStr(firstRow("AlternatePalletNumber")),
                .PalletType = New PalletTypeJson With {.Code = CStr(firstRow("PalletTypeCode"))},
                .Site = New SiteJson With {.Code = CStr(firstRow("SourceFacility"))},
                .OriginalPalletNumber = firstRow.NzStr("OriginalPalletNumber"),
                .AvailableMarkets = CStr(firstRow("AvailableMarkets")),
                .TempRecorder = firstRow.NzStr("TempRecorderSeperated")
            }


            For Each dr In palletRows
                palletLines.Add(CreatePalletLine(dr))
            Next
            json.PalletLines = palletLines
            jsonRecords.Add(json)

            json.PalletIndicators = CreatePalletIndicator(CStr(palletRows.Key)) 'the palletnumber is the value in the key

        Next

        Return jsonRecords
    End Function

    Private Function CreatePalletLine(row As DataRow) As PalletLineJson

        ' For kilogram rows, Quantity already equals Weight after PopulateQuantities.
        ' OriginalPallets needs _originalPalletHelper, which only FetchDispatchData creates.
        Dim palletLine = New PalletLineJson With {
            .Quantity = If(CBool(row("SendToGardeLinAsKg")), row.NzDec("Weight"), row.NzDec("Quantity")),
            .ProductLine = New ProductLineJson With {
                .ProductLineCode = CStr(row("ProductLineCode")),
                .Product = New ProductJson With {.Code = CStr(row("ProductCode"))},
                .ProductionRun = CreateProductionRun(row),
                .Supplier = New SupplierJson With {.Code = CStr(row("SupplierCode"))},
                .HarvestDate = CDate(row("HarvestDate")),
                .PackDate = CDate(row("PackedOnDate")),
                .BestBeforeDate = CDate(row("BestBeforeDate")),
                .Packhouse = New PackhouseJson With {.Code = CStr(row("PackerCode"))},
                .PrepackRetipProductionRun = CreatePrepackRetipProductionRun(row)
            },
            .OriginalPallets = _originalPalletHelper.CreateOriginalPallets(row.NzInt("PalletId"), row.NzInt("ProductId"), row.NzInt("PlantingId"), CDate(row("HarvestDate")), CDate(row("PackedOnDate"))),
            .RequestLineId = row.NzInt("GardeLinRequestLineId")
        }
        Return palletLine
    End Function

    Private Function CreatePrepackRetipProductionRun(row As DataRow) As ProductionRunJson
        ' When the prepack retip planting code is missing or empty, an empty ProductionRunJson is
        ' sent rather than Nothing. DataTable column names are matched without regard to case, so
        ' the two spellings find the same column.
        If (Not row.Table.Columns.Contains("PrepackRetipPlantingCode")) Or String.IsNullOrEmpty(row.NzStr("PrePackRetipPlantingCode")) Then
            Return New ProductionRunJson()
        End If
        Return CreateProductionRun(row, "PrePackRetipPlantingCode", "PrePackRetipGrowerCode")
    End Function


    Private Function CreateProductionRun(row As DataRow, Optional plantingField As String = "PlantingCode", Optional growerField As String = "GrowerCode") As ProductionRunJson
        ' The grower code is appended only for a negative PackrunId. For example, PackrunCode
        ' "PR1" with grower "G7" gives "PR1G7". For the prepack retip run only planting and grower
        ' come from the prepack fields; the other values come from the row's main columns.
        Return New ProductionRunJson With {
            .ProductionRunCode = row("PackrunCode") & If(row.NzInt("PackrunId") < 0, row(growerField), String.Empty),
            .ProductionRunTypeCode = CStr(row("PackrunTypeDescription")),
            .StartDateTime = CDate(row("StartDateTime")),
            .PackingAttribute = CStr(row("PackingAttributeCode")),
            .ProductionArea = CreateProductionArea(row, plantingField, growerField)
        }
    End Function


    ''' <summary>
    ''' Code and Description both carry the planting code.
    ''' </summary>
    Private Function CreateProductionArea(row As DataRow, plantingField As String, growerField As String) As ProductionAreaJson
        Return New ProductionAreaJson With {
            .Code = CStr(row(plantingField)),
            .Description = CStr(row(plantingField)),
            .GrowerCode = CStr(row(growerField)),
            .VarietyCode = CStr(row("VarietyCode"))
        }
    End Function

    Private Function CreatePalletIndicator(PalletNumber As String) As IEnumerable(Of PalletIndicatorJson)
        Dim IndicatorList As New List(Of PalletIndicatorJson)
        For Each row As DataRow In _palletIndicatorData.AsEnumerable.Where(Function(w) w("PalletNumber") = PalletNumber)

            Dim palletIndicator As New PalletIndicatorJson With {.Code = CType(row("PalletIndicatorCode"), String),
            .PalletIndicatorType = New PalletIndicatorTypeJson With {.Code = CType(row("PalletIndicatorTypeCode"), String)
            }}
            IndicatorList.Add(palletIndicator)
        Next
        Return IndicatorList
    End Function


    ''' <summary>
    ''' The caller's table is replaced through ByRef. The steps run in order: original supplier,
    ''' grower suffix, quantities, indicators, then the original pallet cache. A failed supplier
    ''' step returns its result and skips the rest, and any exception becomes a failed result.
    ''' </summary>
    Private Function FetchDispatchData(ByRef dispatchData As DataTable) As IMethodResult
        Try
            Dim filters As New vw_DespatchWebApiData.FilterArguments
            filters.DespatchId("=") = ExportDispatchId

            dispatchData = New vw_DespatchWebApiData(_sysArgs, _trans).ListAsDataTable(filters)
            Dim methodResult As IMethodResult = (New DespatchOriginalSupplierHelper(_sysArgs, _trans)).SetOriginalSupplier(dispatchData)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

            PopulateSupplierSuffix(dispatchData)
            PopulateQuantities(dispatchData)
            PopulatePalletIndicators(ExportDispatchId, True)

            _originalPalletHelper = New OriginalPalletDataHelper(_sysArgs)
            _originalPalletHelper.InitCache()

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Function FetchTransferPalletData() As DataTable
        Dim filters As New vw_TransferWebApiData.FilterArguments
        filters.DespatchId("=") = ExportDispatchId
        PopulatePalletIndicators(ExportDispatchId, False)
        Return New vw_TransferWebApiData(_sysArgs, _trans).ListAsDataTable(filters)

    End Function

    Private Sub PopulateQuantities(table As DataTable)
        For Each palletGroup In table.AsEnumerable.GroupBy(Function(dr) dr("PalletNumber"))
            'Many Orders are being seen where the dispatch has been based on current stock so the demand and actual dispatched quantity will be 
            'different we should then use the actual dispatched quantity in the stock transaction to add to fruit statement.

            'get actual dispatched weight and quantities for pallet group
            Dim palletWeight = palletGroup.Sum(Function(dr) CDec(dr("Weight")))
            Dim rowsFrom3a = palletGroup.Where(Function(gr) gr("CountUnitsAtPalletLevel") = True)
            ' At least half the pallet's rows must count units at pallet level. The division is
            ' not integer, so 3 rows need 2 flagged. Each flagged row then gets its weight as a
            ' share of the whole pallet weight, rounded to 4 places. The last flagged row takes 1
            ' minus the others, so the flagged rows always sum to exactly 1 and that row also
            ' absorbs any share held by unflagged rows. Example: weights 300, 200 and 500, all
            ' flagged, give 0.3, 0.2 and 0.5.
            If rowsFrom3a.Count >= palletGroup.Count / 2 Then
                'if majority of records on pallet are set to count from 3a then calculate the portion each line makes up 
                'by dividing the line weight with the total weight of the pallet
                Dim totalQuantity As Decimal = 1 'total of quantities for records counting from 3a
                ' A pallet weight of zero makes the Decimal division throw DivideByZeroException
                ' when two or more rows are flagged, and FetchDispatchData's Catch turns it into a
                ' failed result. With one flagged row this loop is skipped and that row gets 1.
                For i = 0 To rowsFrom3a.Count - 2
                    rowsFrom3a(i)("Quantity") = Math.Round(CDec(rowsFrom3a(i)("Weight")) / palletWeight, 4)
                    totalQuantity -= rowsFrom3a(i)("Quantity")
                Next
                rowsFrom3a.Last()("Quantity") = totalQuantity 'make last value the difference between 1 and the total quantity 
            End If
            ' This runs after the pallet-level split, so a kilogram row's weight replaces any
            ' fraction just given to it.
            For Each productLine In palletGroup.Where(Function(gr) gr("SendToGardeLinAsKg") = True)
                'actual dispatched weight and quantity will be set at production to be the same 
                'so we can therefore safely set the quantity as as the weight for records of products 
                'that uses KG as the unit.

                productLine("Quantity") = productLine("Weight")
            Next
        Next
    End Sub

    ''' <summary>
    ''' This appends the connection's supplier suffix to every row's GrowerCode, which then appears
    ''' in production run and production area codes. Nothing changes when there is no connection, it
    ''' cannot be opened, or the suffix is empty.
    ''' </summary>
    Private Sub PopulateSupplierSuffix(table As DataTable)
        If GardeLinApiConnectionId <= 0 Then Exit Sub
        'converting _dataExporter.GardeLinApiConnection from a call to a public property 
        'with implicit creation of variable to a locally defined and assigned variable
        'prevents subsequent calls to return the previously opened record instead of fetching
        'a new one.
        'The previously opened record can potentially be returned if the connectionId is the same but the trans is different.
        Dim apiConnection = New GardeLinApiConnection(_sysArgs, _trans)
        If apiConnection.OpenRecord(GardeLinApiConnectionId).Result <> IMethodResult.MethodResultStatus.Success Then Exit Sub
        If String.IsNullOrEmpty(apiConnection.SupplierSuffix) Then Exit Sub
        For Each row As DataRow In table.Rows
            row("GrowerCode") = String.Concat(row("GrowerCode"), apiConnection.SupplierSuffix)
        Next
        apiConnection = Nothing
    End Sub

    Private Sub PopulatePalletIndicators(dispatchId As Integer, onlySendFromMarketer As Boolean)
        ' Each call replaces the whole table. Sales exports pass True and transfers pass False.
        _palletIndicatorData = New PalletIndicator(_sysArgs, _trans).FetchListByDespatchId(dispatchId, onlySendFromMarketer)

    End Sub
    Private Function CreateShipment(dispatchRow As DataRow) As ShipmentJson
        If Not Registry.AppReg(_sysArgs).UseExportFieldsOnOrder Then Return Nothing
        ' A missing or empty Voyage sends no shipment. Dispatches linked to a
        ' request send no shipment.
        If String.IsNullOrEmpty(dispatchRow.NzStr("Voyage")) Then Return Nothing
        If dispatchRow.NzInt("GardeLinRequestId") > 0 Then Return Nothing

        ' ShipmentNumber uses the raw DespatchRef without any site prefix, e.g. "1234_Ship".
        ' LoadStartDate and EstimatedDepartureDate both take EstDepartureDate.
        Dim shipment As New ShipmentJson With {
            .ShipmentNumber = String.Concat(dispatchRow("DespatchRef"), "_Ship"),
            .LoadStartDate = CDate(dispatchRow("EstDepartureDate")),
            .CutOffDate = CDate(dispatchRow("CutOff")),
            .EstimatedDepartureDate = CDate(dispatchRow("EstDepartureDate")),
            .EstimatedArrivalDate = CDate(dispatchRow("EstimatedArrivalDate")),
            .LoadPort = New PortJson With {.Code = CStr(dispatchRow("LoadPortCode"))},
            .DestinationPort = New PortJson With {.Code = CStr(dispatchRow("DestinationPortCode"))},
            .ShippingCompany = New ShippingCompanyJson With {.Code = CStr(dispatchRow("ShippingCompanyName"))},
            .Carrier = New CarrierJson With {.Code = CStr(dispatchRow("TransportCompanyCode"))},
            .Voyage = CreateVoyage(dispatchRow),
            .DocumentCutOffDate = CDate(dispatchRow("DocumentCutOff")),
            .ShipmentTypeCode = CStr(dispatchRow("ShipmentTypeCode"))
        }


        Return shipment
    End Function

    Private Function CreateVoyage(dispatchRow As DataRow) As VoyageJson
        Return New VoyageJson With {
                .Code = CStr(dispatchRow("Voyage")),
                .Description = CStr(dispatchRow("Voyage")),
                .Vessel = New VesselJson With {
                    .Code = CStr(dispatchRow("VesselCode")),
                    .Description = CStr(dispatchRow("VesselDescription"))
                }
            }
    End Function

    Private Function CreateInvoiceLines(dispatchData As IEnumerable(Of DataRow)) As IEnumerable(Of SalesInvoiceLineJson)
        Dim invoiceLines As New List(Of SalesInvoiceLineJson)
        ' Returns an empty list, not Nothing, when invoice sync is off.
        If Not Registry.AppReg(_sysArgs).SyncInvoiceDataToGardeLin Then Return invoiceLines

        ' There is one line per product code. Price, exchange rate and currency come from that
        ' product's first row, so differing values on later rows are not sent.
        For Each g In dispatchData.GroupBy(Function(dr) dr("ProductCode"))
            Dim firstRow = g.First
            Dim invoiceLine As New SalesInvoiceLineJson With {
                .Product = New ProductJson With {
                .Code = CStr(firstRow("ProductCode"))
                },
                .PricePerUnit = firstRow.NzDec("PricePerUnit"),
                .ExchangeRate = firstRow.NzDec("ExchangeRate"),
                .CurrencyCode = CStr(firstRow("CurrencyCode"))
            }
            invoiceLines.Add(invoiceLine)
        Next

        Return invoiceLines
    End Function
End Class
#Enable Warning BC42106 ' 'Return' statement in a Function, Get, or Operator must return a value
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' 'Return' statement in a Function, Get, or Operator must return a value
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
