Imports FPMGardeLinWebApiCommunication
Imports DorleZa.DataExport
Imports DorleZa.DataImport
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' The jobs that talk to the GardeLin/FPM web API (006) and the FreshPlatform quality API (012), each against its
''' stand-in (scripts/webapi-start gardelin|freshplatform). The jobs find the servers through what they read: the
''' GardeLinApiConnection row that gardelin-connect makes (code EXAMPLE) and AppRegistry's FreshPlatformApiUrl that
''' freshplatform-connect sets; gardelin-put and the data files in examples/data/ make the data a job works on.
''' </summary>
Public Module WebApi

    Private Const ConnectionCode As String = "EXAMPLE"

#Region " Settings and data "

    ''' <summary>
    ''' gardelin-connect &lt;api url&gt; &lt;key&gt; &lt;secret&gt; &lt;facility code&gt;...: the connection row EXAMPLE at that url
    ''' with the key the API issued (scripts/webapi-start gardelin prints it), and its facilities (made when missing).
    ''' </summary>
    Public Function GardeLinConnect(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim connection = FindConnection(sysArgs)
        If connection Is Nothing Then
            connection = New GardeLinApiConnection(sysArgs)
            connection.AddNew()
            connection.GardeLinApiConnectionCode = ConnectionCode
        End If
        connection.GardeLinApiUrl = args(0)
        connection.GardeLinApiKey = args(1)
        connection.GardeLinApiKeySecret = args(2)
        If Not Saved(connection.SaveRecord()) Then Return 1
        Registry.AppReg(sysArgs).DefaultGardeLinApiConnectionId = CInt(connection.ID)
        ' The settings the customer import reads: the entity type and the address type of the customers it makes.
        If Registry.AppReg(sysArgs).DefaultGardeLinEntityTypeId <= 0 Then
            Dim entityType As New EntityType(sysArgs)
            entityType.AddNew()
            entityType.EntityTypeDescription = "GardeLin customer"
            If Not Saved(entityType.SaveRecord()) Then Return 1
            Registry.AppReg(sysArgs).DefaultGardeLinEntityTypeId = CInt(entityType.ID)
            Dim addressType As New EntityAddressType(sysArgs)
            addressType.AddNew()
            addressType.EntityAddressTypeDescription = "Despatch"
            If Not Saved(addressType.SaveRecord()) Then Return 1
            Registry.AppReg(sysArgs).DefaultDespatchAddressType = CInt(addressType.ID)
        End If
        For Each code In args.Skip(3)
            Dim facility = ExampleFacility(sysArgs, code)
            If GardeLinApiConnectionFacility.GetItems(sysArgs, Nothing, CInt(connection.ID)).Any(Function(f) f.FacilityCode = code) Then Continue For
            Dim link As New GardeLinApiConnectionFacility(sysArgs)
            link.AddNew()
            link.GardeLinApiConnectionId = CInt(connection.ID)
            link.FacilityId = CInt(facility.ID)
            If Not Saved(link.SaveRecord()) Then Return 1
        Next
        Console.WriteLine($"GardeLinApiConnection {connection.ID} {ConnectionCode}: {connection.GardeLinApiUrl}, key {args(1)}, facilities {String.Join(" ", args.Skip(3))}")
        Return 0
    End Function

    ''' <summary>
    ''' gardelin-put &lt;file.json&gt;: the site's data on the API, as the site would have sent it: each member of the
    ''' file is a route under the API url and the JSON posted to it (signed in with the connection's key).
    ''' </summary>
    Public Function GardeLinPut(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim helper = NewHelper(sysArgs)
        For Each route As JProperty In JObject.Parse(IO.File.ReadAllText(args(0))).Properties()
            Dim response = helper.AuthenticatedPost(helper.WebApiUrl & "/" & route.Name, route.Value)
            Console.WriteLine($"POST {route.Name}: {CInt(response.StatusCode)} {WebApiCommunicationHelper.GetResponseErrorMessage(response)}")
            If Not response.IsSuccessStatusCode Then Return 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' freshplatform-connect &lt;api url&gt; &lt;facility&gt; &lt;assessment type id&gt; &lt;platform facility&gt; &lt;attribute type id&gt;...:
    ''' the quality settings that QualityManagerInterfaceFactory reads, and the facility's packrun report configuration
    ''' (type 1) with a filter per attribute type, which QualityManagerInterfaceFreshPlatform reads.
    ''' </summary>
    Public Function FreshPlatformConnect(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Registry.AppReg(sysArgs).FreshPlatformApiUrl = args(0)
        Registry.AppReg(sysArgs).UseFreshPlatformQuality = True
        Dim config As New FreshPlatformReportConfiguration(sysArgs)
        Dim existing As New FreshPlatformReportConfiguration.FilterArguments()
        existing.FreshPlatformReportTypeId("=") = FreshPlatformReportType.FreshPlatformReportTypeIndex.RejectAnalysis
        existing.Facilityid("=") = CInt(ExampleFacility(sysArgs, args(1)).ID)
        If config.OpenRecordByFilterArguments(existing).Result <> IMethodResult.MethodResultStatus.Success Then config.AddNew()
        config.FreshPlatformReportTypeId = FreshPlatformReportType.FreshPlatformReportTypeIndex.RejectAnalysis
        config.Facilityid = CInt(ExampleFacility(sysArgs, args(1)).ID)
        config.FreshPlatformAssessmentTypeId = CInt(args(2))
        config.FreshPlatformFacility = args(3)
        If Not Saved(config.SaveRecord()) Then Return 1
        For Each attributeTypeId In args.Skip(4)
            If config.FreshPlatformReportFilters.Any(Function(f) f.FreshPlatformReportAttributeTypeId = CInt(attributeTypeId)) Then Continue For
            Dim filter As New FreshPlatformReportFilter(sysArgs)
            filter.AddNew()
            filter.FreshPlatformReportConfigurationId = CInt(config.ID)
            filter.FreshPlatformReportFilterTypeId = FreshPlatformReportFilterType.FreshPlatformReportFilterTypeIndex.Packrun
            filter.FreshPlatformReportAttributeTypeId = CInt(attributeTypeId)
            If Not Saved(filter.SaveRecord()) Then Return 1
        Next
        Console.WriteLine($"FreshPlatformApiUrl {args(0)}, UseFreshPlatformQuality True; configuration {config.ID} of {args(1)}: assessment type {args(2)} at {args(3)}, attribute types {String.Join(" ", args.Skip(4))}")
        Return 0
    End Function

#End Region

#Region " Jobs "

    ''' <summary>gardelin-masterdata-import &lt;site&gt; &lt;PROD|MISC|SUPP|DISP|PALIND&gt;...: GardeLinWebApiMasterDataImport.ImportMasterData.</summary>
    Public Function GardeLinMasterDataImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim import As New GardeLinWebApiMasterDataImport(sysArgs)
        AddHandler import.MessageChanged, Sub(m) Console.WriteLine(m)
        AddHandler import.ProgressChanged, Sub(p, m) If m <> "" Then Console.WriteLine(m)
        Return Report(import.ImportMasterData(CInt(FindConnection(sysArgs).ID), args(0), New HashSet(Of String)(args.Skip(1))))
    End Function

    ''' <summary>
    ''' packrun-rejects &lt;facility&gt; [packrun code]: the packrun report's reject analysis
    ''' (PackRunReportHelper.CreateRejectAnalysisReport), its findings fetched from the quality platform; without a code
    ''' a new packrun of the facility is made (its code printed).
    ''' </summary>
    Public Function PackrunRejects(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim packrun As New Packrun(sysArgs)
        If args.Length < 2 OrElse packrun.OpenRecordByPackrunCode(args(1)).Result <> IMethodResult.MethodResultStatus.Success Then
            Dim payRun As New PaymentRun(sysArgs) With {.PaymentRunNumber = "QM" & Date.Now.ToString("HHmmss")}
            If Not Saved(payRun.SaveRecord()) Then Return 1
            packrun = New Packrun(sysArgs)
            packrun.AddNew()
            packrun.FacilityId = CInt(ExampleFacility(sysArgs, args(0)).ID)
            packrun.PaymentRunId = CInt(payRun.ID)
            If Not Saved(packrun.SaveRecord()) Then Return 1
            Console.WriteLine($"packrun {packrun.PackrunCode} made ({packrun.ID})")
        End If
        Dim rejects = New DorleZa.Reporting.PackRunReportHelper(sysArgs).CreateRejectAnalysisReport(True, CInt(packrun.ID), 0)
        For Each row As DataRow In rejects.Rows
            Console.WriteLine(String.Join(" | ", rejects.Columns.Cast(Of DataColumn).Select(Function(c) $"{c.ColumnName} {row(c)}")))
        Next
        Console.WriteLine($"{rejects.Rows.Count} reject rows")
        Return 0
    End Function

    ''' <summary>
    ''' gardelin-soh-export [pallet number]: SohWebApiExport.ExportSohData, each connection's facilities' stock on hand to
    ''' its API; with a number, an in-store pallet of it with two packs of SUP1's APL-80 is made first in the first facility
    ''' of the EXAMPLE connection (when missing).
    ''' </summary>
    Public Function GardeLinSohExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length > 0 Then ExampleStock(sysArgs, "examples/data", args(0), GardeLinApiConnectionFacility.GetItems(sysArgs, Nothing, CInt(FindConnection(sysArgs).ID)).First().FacilityCode)
        Dim export As New SohWebApiExport(sysArgs)
        AddHandler export.MessageChanged, Sub(m) Console.WriteLine(m)
        AddHandler export.ProgressChanged, Sub(p, m) Console.WriteLine(m)
        Return Report(export.ExportSohData())
    End Function

    ''' <summary>
    ''' gardelin-dispatch-export &lt;despatch id | facility&gt;: DispatchWebApiExport.ExportDispatchData through the EXAMPLE
    ''' connection; given a facility code, a sale's despatch of a new pallet of that facility is made first (ExampleDespatch).
    ''' </summary>
    Public Function GardeLinDispatchExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim despatchId As Integer
        If Not Integer.TryParse(args(0), despatchId) Then despatchId = ExampleDespatch(sysArgs, "examples/data", args(0))
        Return Report(New DispatchWebApiExport(sysArgs).ExportDispatchData(despatchId, CInt(FindConnection(sysArgs).ID)))
    End Function

    ''' <summary>
    ''' gardelin-packsummary-export [facility]: PackSummaryWebApiExport.ExportPackSummaries, the packrun summaries not yet
    ''' exported to each connection's API; given a facility, a packrun's summary and a pallet of it tipped onto a second
    ''' packrun are made first (ExamplePackrunSummary).
    ''' </summary>
    Public Function GardeLinPackSummaryExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length > 0 Then ExamplePackrunSummary(sysArgs, "examples/data", args(0))
        Dim export As New PackSummaryWebApiExport(sysArgs)
        AddHandler export.MessageChanged, Sub(m) Console.WriteLine(m)
        AddHandler export.ProgressChanged, Sub(p, m) Console.WriteLine(m)
        Return Report(export.ExportPackSummaries())
    End Function

    ''' <summary>
    ''' gardelin-inventory-import &lt;site&gt; &lt;facility&gt;: the transfer requests sent to the site, fetched from the API,
    ''' into the facility's inventory (WebApiInventoryImporter.ProcessImport, keeping their pack numbers).
    ''' </summary>
    Public Function GardeLinInventoryImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim errMsg As String = ""
        Dim requests = WebApiRequestHandler.GetWebApiRequestsByFilter(NewHelper(sysArgs), args(0),
            New WebApiRequestHandler.WebApiRequestQuery With {.Type = RequestType.Transfer, .Status = RequestStatus.SentToSite}, errMsg)
        If requests Is Nothing Then Console.Error.WriteLine(errMsg) : Return 1
        Console.WriteLine($"{requests.Count} transfer requests: {String.Join(" ", requests.Select(Function(r) r.Reference))}")
        SendingSiteRecords(sysArgs, "examples/data")
        Dim importer As New WebApiInventoryImporter(sysArgs)
        Return Report(importer.ProcessImport(requests, ExampleFacility(sysArgs, args(1)), False))
    End Function

    ''' <summary>
    ''' gardelin-dispatch-import &lt;facility&gt; &lt;destination facility&gt;: the dispatches kept on the API (as a sending
    ''' site's dispatch export posted them) received from the facility (WebApiDispatchJsonImporter.ProcessImport), the
    ''' destination facility being the answer to its prompt for each container. The receipts' supplier is the EXAMPLE
    ''' connection's default supplier, master.sql's SUP1 when it has none.
    ''' </summary>
    Public Function GardeLinDispatchImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        SendingSiteRecords(sysArgs, "examples/data")
        Dim connection = FindConnection(sysArgs)
        If connection.DefaultSupplierId <= 0 Then
            connection.DefaultSupplierId = CodeId(sysArgs, "Supplier", "SupplierCode", "SUP1")
            If Not Saved(connection.SaveRecord()) Then Return 1
        End If
        Dim helper = NewHelper(sysArgs)
        Dim response = helper.AuthenticatedGet(helper.GetUri(WebApiCommunicationHelper.ApiOperations.Dispatches))
        If Not response.IsSuccessStatusCode Then Console.Error.WriteLine(WebApiCommunicationHelper.GetResponseErrorMessage(response)) : Return 1
        Dim dispatches = JsonSerialisationHelper.GetJsonObject(Of List(Of DispatchJson))(response)
        Console.WriteLine($"{dispatches.Count} dispatches: {String.Join(" ", dispatches.Select(Function(d) d.DispatchNumber))}")
        Dim importer As New WebApiDispatchJsonImporter(sysArgs)
        AddHandler importer.MessageChanged, Sub(m) Console.WriteLine(m)
        Dim destinationId = CInt(ExampleFacility(sysArgs, args(1)).ID)
        Return Report(importer.ProcessImport(dispatches, ExampleFacility(sysArgs, args(0)), Function(container, defaultFacilityId) destinationId))
    End Function

#End Region

#Region " Helpers "

    Private Function FindConnection(ByVal sysArgs As ISystemArguments) As GardeLinApiConnection
        Return New GardeLinApiConnection(sysArgs).ListAsGardeLinApiConnections.FirstOrDefault(Function(c) c.GardeLinApiConnectionCode = ConnectionCode)
    End Function

    Private Function NewHelper(ByVal sysArgs As ISystemArguments) As WebApiCommunicationHelper
        Return New WebApiCommunicationHelper(sysArgs, CInt(FindConnection(sysArgs).ID))
    End Function

    ''' <summary>
    ''' The facility of that code, made when missing, with a packer of that code (pallets and packs are numbered by the
    ''' facility's packer; packing codes, two digits, are unique: the first free one of 20 and up here).
    ''' </summary>
    Friend Function ExampleFacility(ByVal sysArgs As ISystemArguments, ByVal code As String) As Facility
        Dim facility As New Facility(sysArgs)
        If facility.OpenRecordByFacilityCode(code).Result <> IMethodResult.MethodResultStatus.Success Then
            facility.AddNew()
            facility.FacilityCode = code
            facility.FacilityDescription = "Site " & code
        End If
        If facility.PackerId <= 0 Then
            Dim taken = sysArgs.Db.ExecuteDataSet(sysArgs.Db.GetSqlStringCommand("SELECT PackerPackingCode FROM Packer")).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString().Trim()).ToList()
            Dim packingCode = Enumerable.Range(20, 80).Select(Function(n) n.ToString()).First(Function(c) Not taken.Contains(c))
            Dim packer As New Packer(sysArgs) With {.PackerCode = code, .PackerDescription = code & " line", .PackerPackingCode = packingCode,
                .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
            If Saved(packer.SaveRecord()) Then facility.PackerId = CInt(packer.ID)
            Saved(facility.SaveRecord())
        End If
        Return facility
    End Function

    ''' <summary>
    ''' An in-store pallet of that number (bin pallet type B) in the facility with two packs of APL-80 from a planting of
    ''' SUP1's orchard ORCH1 (master.sql's records in dataFolder; the planting made when missing), as stock on hand; the
    ''' pallet is returned.
    ''' </summary>
    Public Function ExampleStock(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String, ByVal palletNumber As String, ByVal facilityCode As String) As Pallet
        ExampleRecords.Master(sysArgs, dataFolder)
        Dim facilityId = CInt(ExampleFacility(sysArgs, facilityCode).ID)
        Dim pallet As New Pallet(sysArgs)
        If pallet.OpenRecordByPalletNumber(palletNumber).IsSuccessful Then Return pallet
        Dim product As New Product(sysArgs)
        product.OpenRecordByProductCode("APL-80").ThrowIfError()
        Dim orchard = CInt(sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand("SELECT SupplierModuleId FROM SupplierModule WHERE SupplierModuleCode = 'ORCH1'")))
        Dim plantingId = sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand("SELECT MIN(PlantingId) FROM Planting WHERE SupplierModuleId = " & orchard))
        If IsDBNull(plantingId) Then
            Dim planting As New Planting(sysArgs)
            planting.AddNew()
            planting.SupplierModuleId = orchard
            planting.ProduceId = product.ProduceId
            planting.VarietyId = product.VarietyId
            planting.PlantedDate = Date.Today.AddYears(-3)
            planting.SaveRecord().ThrowIfError()
            plantingId = planting.ID
        End If
        pallet = ExampleRecords.PalletInStore(sysArgs, palletNumber, facilityId)
        pallet.PalletTypeId = CInt(sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand("SELECT PalletTypeID FROM PalletType WHERE PalletTypeCode = 'B'")))
        pallet.ProductId = CInt(product.ID)
        pallet.SaveRecord().ThrowIfError()
        For i As Integer = 1 To 2
            Dim pack As New Pack(sysArgs) With {.LookupField = palletNumber.Substring(Math.Max(0, palletNumber.Length - 6)) & "-" & i, .PalletId = CInt(pallet.ID),
                .FacilityId = facilityId, .ProductId = CInt(product.ID), .PlantingId = CInt(plantingId), .Weight = 18.5D,
                .HarvestDate = Date.Today.AddDays(-2), .PackedOnDate = Date.Today, .BestBeforeDate = Date.Today.AddDays(60),
                .DisplayUntilDate = Date.Today.AddDays(55), .PackStatusId = PackStatus.PackStatusIndex.Instore}
            pack.SaveRecord().ThrowIfError()
        Next
        Console.WriteLine($"pallet {palletNumber} ({pallet.ID}) in {facilityCode}: two packs of APL-80 from SUP1's orchard ORCH1")
        Return pallet
    End Function

    ''' <summary>
    ''' A sale (order type 1) to master.sql's FRESHCO (delivery address GardeLin code FRESHCO-DC), market EU, exporter MKT1,
    ''' shipped from the facility by FRT1 in a 40 ft reefer, of a new in-store pallet of the facility (ExampleStock) packed
    ''' on a packrun (type Standard, packing attribute STD): its order, order line, despatch, despatch pallet and packs;
    ''' the pallet made Despatched. Returns the despatch's id.
    ''' </summary>
    Public Function ExampleDespatch(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String, ByVal facilityCode As String) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim pallet = ExampleStock(sysArgs, dataFolder, "88" & stamp.Substring(4), facilityCode)
        Dim facilityId = pallet.FacilityId
        Dim today = Date.Today.ToString("yyyyMMdd")
        Dim packrunId = PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", "PR" & stamp, "FacilityId", facilityId, "StartDateTime", today,
            "PackrunTypeID", CodeId(sysArgs, "PackrunType", "PackrunTypeDescription", "Standard"), "PackingAttributeId", CodeId(sysArgs, "PackingAttribute", "PackingAttributeCode", "STD"))
        Dim packJobId = PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunId, "ProductID", pallet.ProductId)
        Dim orderId = PackingLine.Insert(sysArgs, "Order", "CustomerID", CodeId(sysArgs, "Customer", "CustomerCode", "FRESHCO"), "OrderTypeID", 1, "OrderNumber", "SO" & stamp,
            "PONumber", "PO" & stamp, "FacilityId", facilityId, "MarketId", CodeId(sysArgs, "Market", "MarketCode", "EU"), "MarketerId", CodeId(sysArgs, "Marketer", "MarketerCode", "MKT1"))
        Dim addressId = CInt(sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand("SELECT MIN(a.EntityAddressId) FROM EntityAddress a INNER JOIN Customer c ON c.EntityID = a.EntityId WHERE c.CustomerCode = 'FRESHCO'")))
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand($"UPDATE EntityAddress SET GardeLinCode = 'FRESHCO-DC' WHERE EntityAddressId = {addressId} AND GardeLinCode = ''"))
        Dim despatchId = PackingLine.Insert(sysArgs, "Despatch", "DespatchRef", "GD" & stamp, "DespatchDate", today, "OrderID", orderId, "EntityAddressID", addressId,
            "SourceFacilityId", facilityId, "LocalTransportCompanyID", CodeId(sysArgs, "TransportCompany", "TransportCompanyCode", "FRT1"),
            "ContainerTypeId", CodeId(sysArgs, "ContainerType", "ContainerTypeCode", "40RF"), "ContainerNumber", "MSKU" & stamp.Substring(3), "SealNumber", "S" & stamp,
            "TempRecorder1", "TR" & stamp, "EstDepartureDate", today, "EstimatedArrivalDate", Date.Today.AddDays(30).ToString("yyyyMMdd"))
        Dim lineId = PackingLine.Insert(sysArgs, "OrderLine", "OrderID", orderId, "ProductID", pallet.ProductId, "Quantity", 2D, "OrderUnitTypeID", 1, "PricePerUnit", 24D, "DespatchId", despatchId)
        PackingLine.Insert(sysArgs, "DespatchPallet", "DespatchId", despatchId, "PalletId", CInt(pallet.ID))
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT PackID FROM Pack WHERE PalletID = " & CInt(pallet.ID))
            For Each packId In sysArgs.Db.ExecuteDataSet(cmd).Tables(0).AsEnumerable().Select(Function(r) CInt(r(0))).ToList()
                sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand($"UPDATE Pack SET PackJobID = {packJobId}, PackStatusID = {CInt(PackStatus.PackStatusIndex.Despatched)} WHERE PackID = {packId}"))
                PackingLine.Insert(sysArgs, "DespatchPack", "DespatchId", despatchId, "PackId", packId, "PalletId", CInt(pallet.ID), "DispatchedOrderLineId", lineId, "ProductId", pallet.ProductId)
            Next
        End Using
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand($"UPDATE Pallet SET PalletStatusId = {CInt(PalletStatus.PalletStatusIndex.Despatched)} WHERE PalletId = {CInt(pallet.ID)}"))
        Console.WriteLine($"despatch GD{stamp} ({despatchId}) of order SO{stamp}: pallet {pallet.PalletNumber}")
        Return despatchId
    End Function

    ''' <summary>
    ''' A completed packrun (type Standard, packing attribute STD) of the facility that packed a new in-store pallet
    ''' (ExampleStock) on its pack job, with its summary (two packs, 37 kg), market EU on its QC lot; the pallet tipped onto
    ''' a second completed packrun; AppRegistry's PackrunTypeIds the Standard type. Returns the first packrun's id.
    ''' </summary>
    Public Function ExamplePackrunSummary(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String, ByVal facilityCode As String) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim pallet = ExampleStock(sysArgs, dataFolder, "87" & stamp.Substring(4), facilityCode)
        Dim plantingId = CInt(sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand("SELECT MIN(PlantingID) FROM Pack WHERE PalletID = " & CInt(pallet.ID))))
        Dim typeId = CodeId(sysArgs, "PackrunType", "PackrunTypeDescription", "Standard")
        Dim packrunIds As New List(Of Integer)
        For Each code In {"PR" & stamp, "RT" & stamp}
            packrunIds.Add(PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", code, "FacilityId", pallet.FacilityId, "PlantingId", plantingId,
                "StartDateTime", Date.Today.ToString("yyyyMMdd"), "PackrunTypeID", typeId, "PackrunStatusID", CInt(PackrunStatus.PackrunStatusIndex.Completed),
                "PackingAttributeId", CodeId(sysArgs, "PackingAttribute", "PackingAttributeCode", "STD")))
        Next
        Dim packJobId = PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunIds(0), "ProductID", pallet.ProductId, "PackedOnDate", Date.Today.ToString("yyyyMMdd"),
            "HarvestDate", Date.Today.AddDays(-2).ToString("yyyyMMdd"), "BestBeforeDate", Date.Today.AddDays(60).ToString("yyyyMMdd"))
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand($"UPDATE Pack SET PackJobID = {packJobId} WHERE PalletID = {CInt(pallet.ID)}"))
        PackingLine.Insert(sysArgs, "PackrunSummary", "PackrunID", packrunIds(0), "ProductID", pallet.ProductId, "Quantity", 2, "Weight", 37D)
        Dim lotId = PackingLine.Insert(sysArgs, "PackrunQCLot", "PackrunId", packrunIds(0), "LotNumber", "L" & stamp.Substring(4))
        PackingLine.Insert(sysArgs, "PackrunQCLotMarket", "PackrunQCLotId", lotId, "MarketId", CodeId(sysArgs, "Market", "MarketCode", "EU"))
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand($"UPDATE Pallet SET TippedPackrunId = {packrunIds(1)}, PalletStatusId = {CInt(PalletStatus.PalletStatusIndex.Tipped)} WHERE PalletId = {CInt(pallet.ID)}"))
        Registry.AppReg(sysArgs).PackrunTypeIds = New List(Of Object) From {typeId}
        Console.WriteLine($"packrun PR{stamp} ({packrunIds(0)}): summary of {pallet.PalletNumber}'s two packs; the pallet tipped onto packrun RT{stamp} ({packrunIds(1)})")
        Return packrunIds(0)
    End Function

    ''' <summary>
    ''' The records that the sending site's data (gardelin-transfer.json, gardelin-dispatches.json) names and that the
    ''' receiving site keeps itself: master.sql's product APL-80, season 2026, exporter MKT1, growing region HB and the
    ''' sending packhouse P1, a facility with its packer
    ''' (made when missing; a packer's packs need a facility of it); and CustomPlantingNumbers on, so that a planting the
    ''' importers make keeps the sending site's code, by which they look it up for the grower's next pallet.
    ''' </summary>
    Public Sub SendingSiteRecords(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String)
        ExampleRecords.Master(sysArgs, dataFolder)
        Registry.AppReg(sysArgs).CustomPlantingNumbers = True
        If CodeId(sysArgs, "Season", "SeasonCode", "2026") > 0 Then
            sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand("UPDATE Season SET StartDate = '20260101', EndDate = '20261231' WHERE SeasonCode = '2026'"))
        End If
        ' Product.FetchList (the importer's product cache) lists only products with an EDI reporting unit and a secondary
        ' label type (inner joins), which master.sql's APL-80 lacks: counted, with label type Standard.
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand(
            $"UPDATE Product SET EdiReportingUnitId = {CInt(EdiReportingUnit.EdiReportingUnitIndex.Count)}, SecondaryLabelTypeId = {CodeId(sysArgs, "LabelType", "LabelTypeDescription", "Standard")} WHERE ProductCode = 'APL-80'"))
        CodeId(sysArgs, "Marketer", "MarketerCode", "MKT1")
        CodeId(sysArgs, "GrowingRegion", "GrowingRegionCode", "HB")
        Dim site As New Facility(sysArgs)
        If site.OpenRecordByFacilityCode("P1").IsSuccessful Then Return
        Dim packer As New Packer(sysArgs) With {.PackerCode = "P1", .PackerDescription = "Line One", .PackerPackingCode = "12",
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        packer.SaveRecord().ThrowIfError()
        site.AddNew()
        site.FacilityCode = "P1"
        site.FacilityDescription = "Packhouse P1"
        site.PackerId = CInt(packer.ID)
        site.SaveRecord().ThrowIfError()
    End Sub

    ''' <summary>The id of the [dbo] row with that code (or description), the row made with only it when missing.</summary>
    Friend Function CodeId(ByVal sysArgs As ISystemArguments, ByVal table As String, ByVal codeColumn As String, ByVal code As String) As Integer
        Using cmd = sysArgs.Db.GetSqlStringCommand($"SELECT MIN({table}Id) FROM [dbo].[{table}] WHERE {codeColumn} = @code")
            sysArgs.Db.AddInParameter(cmd, "code", DbType.String, code)
            Dim id = sysArgs.Db.ExecuteScalar(cmd)
            If Not IsDBNull(id) Then Return CInt(id)
        End Using
        Return PackingLine.Insert(sysArgs, table, codeColumn, code)
    End Function

    Private Function Saved(ByVal result As IMethodResult) As Boolean
        If result.Result = IMethodResult.MethodResultStatus.Success Then Return True
        Console.Error.WriteLine(result.ErrorMessage & result.ToValidationString())
        Return False
    End Function

    Private Function Report(ByVal result As IMethodResult) As Integer
        Dim ok = result.Result = IMethodResult.MethodResultStatus.Success OrElse result.Result = IMethodResult.MethodResultStatus.Successful
        Console.WriteLine(If(ok, "done", $"failed ({CInt(result.Result)}): {result.ErrorMessage}"))
        Return If(ok, 0, 1)
    End Function

#End Region

End Module
