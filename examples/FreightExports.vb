Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport

''' <summary>
''' 010's freight, ASN, purchase-order amendment, stock-on-hand and port container EDI exports, each doing what its
''' screen does: the settings and format rows the export reads, then the export of a despatch (or the stock) made here
''' for it as the despatch screen would have made it: a finalised despatch of one pallet of four cartons of APL-80C
''' (master.sql's Royal Gala, packed on packrun R2001) from facility FRT to customer FREIGHTCO, by carrier FRTCAR.
''' Each prints what it wrote, sent and marked.
''' </summary>
Public Module FreightExportExamples

    ''' <summary>
    ''' norrero-edi-export folder url smtp-port: the Norrero manifest of a despatch (NorreroEdiExport.ExportEdiFile)
    ''' written to FreightEditFolderPath, posted to the Norrero format's url and the consignment note e-mailed to the
    ''' carrier (ReportHelper.EmailConsignmentNote) through the mail server on 127.0.0.1 at the port; the despatch is
    ''' marked exported (ConsignmentRequiresUpdate).
    ''' </summary>
    Public Function NorreroEdiExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Directory.CreateDirectory(args(0))
        With Registry.AppReg(sysArgs)
            .FreightEditFolderPath = args(0)
            .OrganisationName = "Packhouse Ltd"
            .OrganisationAddressOne = "1 Packhouse Road"
            .OrganisationAddressThree = "Te Puke"
            .OrganisationPhone = "07 573 0000"
        End With
        MailSettings(sysArgs, args(2))
        Dim format As New FreightEdiExportFormat(sysArgs)
        format.OpenRecord(FreightEdiExportFormat.FreightEdiExportFormatIndex.Norrero).ThrowIfError()
        format.FreightEdiUrl = args(1)
        format.FreightEdiUsername = "packhouse"
        format.FreightEdiPassword = "packhouse"
        format.SaveRecord().ThrowIfError()
        Dim despatch As Despatch = FreightDespatch(sysArgs, "NOR")

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(0)))
        Dim exporter As IFreightEdiExport = New DorleZa.DataExport.NorreroEdiExport(sysArgs)
        Dim result As IMethodResult = exporter.ExportEdiFile(New FreightEdiExportArgs With {.despatchID = CInt(despatch.ID)}, FreightEdiExportArgs.ViewIndex.Despatch)
        Return Written(sysArgs, result, args(0), before, despatch, $"posted to {args(1)}, consignment note e-mailed to {despatch.LocalTransportCompany.EmailAddress}")
    End Function

    ''' <summary>
    ''' dalnonex-edi-export folder smtp-port: the Dalnonex order of a despatch (DalnonexEdiExporter.ExportEdiFile, format
    ''' Dalnonex Auckland) written to the format's export folder and e-mailed to the format's address through the mail
    ''' server on 127.0.0.1 at the port (no FTP url: no upload); the despatch is marked exported.
    ''' </summary>
    Public Function DalnonexEdiExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Directory.CreateDirectory(args(0))
        MailSettings(sysArgs, args(1))
        Dim format As New FreightEdiExportFormat(sysArgs)
        format.OpenRecord(FreightEdiExportFormat.FreightEdiExportFormatIndex.DalnoNexAuckland).ThrowIfError()
        format.ExportFolder = args(0)
        format.EmailAddress = "orders@dalnonex.test"
        format.FreightEdiUrl = ""
        format.SaveRecord().ThrowIfError()
        Dim despatch As Despatch = FreightDespatch(sysArgs, "DAL")

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(0)))
        Dim exporter As IFreightEdiExport = New DalnonexEdiExporter(sysArgs, FreightEdiExportFormat.FreightEdiExportFormatIndex.DalnoNexAuckland)
        Dim result As IMethodResult = exporter.ExportEdiFile(New FreightEdiExportArgs With {.despatchID = CInt(despatch.ID)}, FreightEdiExportArgs.ViewIndex.Despatch)
        Return Written(sysArgs, result, args(0), before, despatch, $"e-mailed to {format.EmailAddress}")
    End Function

    ''' <summary>
    ''' zenrolor-edi-export folder: the Zenrolor freight CSV of a despatch (ZenrolorEdiExporter.ExportEdiFile, despatches
    ''' only) written to the Zenrolor format's export folder, with the organisation's address code and the freight codes
    ''' of the customer (payee), both addresses and the product; the despatch is marked exported.
    ''' </summary>
    Public Function ZenrolorEdiExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Directory.CreateDirectory(args(0))
        Registry.AppReg(sysArgs).OrganisationAddressCode = "PH01"
        Dim format As New FreightEdiExportFormat(sysArgs)
        format.OpenRecord(FreightEdiExportFormat.FreightEdiExportFormatIndex.ZenroLorLogistics).ThrowIfError()
        format.ExportFolder = args(0)
        format.SaveRecord().ThrowIfError()
        Dim despatch As Despatch = FreightDespatch(sysArgs, "ZEN")

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(0)))
        Dim exporter As IFreightEdiExport = New ZenrolorEdiExporter(sysArgs)
        Dim result As IMethodResult = exporter.ExportEdiFile(New FreightEdiExportArgs With {.despatchID = CInt(despatch.ID), .ExportDespatches = True}, FreightEdiExportArgs.ViewIndex.Despatch)
        Return Written(sysArgs, result, args(0), before, despatch, "")
    End Function

    ''' <summary>
    ''' b2be-poa-export url user password fingerprint folder: the B2Be purchase order amendment of a despatch
    ''' (DespatchPOAExportFactory's B2Be exporter, ExportPOAFile) saved into the folder and sent over WinSCP's SFTP to the
    ''' server of the B2Be format's url; the despatch's EDI version goes up and it is marked exported.
    ''' </summary>
    Public Function B2bePoaExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Directory.CreateDirectory(args(4))
        With Registry.AppReg(sysArgs)
            .UseWinSCP = True
            .UseWinSCPSftp = True
            .PurchaseOrderFTPFingerPrint = args(3)
        End With
        Dim format As New EdiExportFormat(sysArgs)
        format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.B2BeExport).ThrowIfError()
        format.ExportUrl = args(0)
        format.ExportUsername = args(1)
        format.ExportPassword = args(2)
        format.ExportFolder = args(4)
        format.SaveRecord().ThrowIfError()
        Dim despatch As Despatch = FreightDespatch(sysArgs, "POA")

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(4)))
        Dim result As IMethodResult = DespatchPOAExportFactory.FetchExporterInstance(sysArgs, EdiExportFormat.EdiExportFormatIndex.B2BeExport).ExportPOAFile(CInt(despatch.ID))
        Return Written(sysArgs, result, args(4), before, despatch, $"sent to {args(0)}")
    End Function

    ''' <summary>
    ''' truecommerce-asn-export folder url: the TrueCommerce advance shipping notice of a despatch
    ''' (DespatchASNExportFactory.FetchExporterInstance, ExportASNFile) saved into the TrueCommerce format's export folder
    ''' and posted to its url. (B2Be's ASN, CreateASNFile, throws NotImplementedException as first written.)
    ''' </summary>
    Public Function TrueCommerceAsnExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Directory.CreateDirectory(args(0))
        With Registry.AppReg(sysArgs)
            .SSCCEanCode = "9421000"
        End With
        Dim format As New EdiExportFormat(sysArgs)
        format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.TrueCommerceExport).ThrowIfError()
        format.ExportUrl = args(1)
        format.ExportFolder = args(0)
        format.SaveRecord().ThrowIfError()
        Dim despatch As Despatch = FreightDespatch(sysArgs, "ASN")

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(0)))
        Dim result As IMethodResult = DespatchASNExportFactory.FetchExporterInstance(sysArgs, EdiExportFormat.EdiExportFormatIndex.TrueCommerceExport).ExportASNFile(CInt(despatch.ID))
        Return Written(sysArgs, result, args(0), before, despatch, $"posted to {args(1)}")
    End Function

    ''' <summary>
    ''' soh-edi-export format folder: the stock on hand EDI file (StockOnHandEDIExportFactory, 1 SyviVik or 2 SyviVik
    ''' with count; SyviVikSOHEDIExport.ExportEDIFile) of facility FRT's in-store stock, the table the stock screen
    ''' reads (vw_StockOnHandEDIExportList.ListAsDataTable), written to the folder; a pallet of four cartons is put in
    ''' store first.
    ''' </summary>
    Public Function SohEdiExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ' The factory answers Nothing for a format it has no exporter for.
        Dim exporter As IStockOnHandEDIExport = StockOnHandEDIExportFactory.FetchExporterInstance(sysArgs, CInt(args(0)))
        If exporter Is Nothing Then Throw New ArgumentException("format is 1 (SyviVik) or 2 (SyviVik with count): " & args(0))
        Directory.CreateDirectory(args(1))
        Dim records = FreightRecords(sysArgs)
        StockPallet(sysArgs, records, "88" & Now.ToString("MMddHHmmss"), PalletStatus.PalletStatusIndex.Instore, PackStatus.PackStatusIndex.Instore)
        Dim filter As New vw_StockOnHandEDIExportList.FilterArguments
        filter.FacilityId = records.FacilityId
        filter.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
        Dim stock As DataTable = New vw_StockOnHandEDIExportList(sysArgs, Nothing).ListAsDataTable(filter)

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(1)))
        Dim result As IMethodResult = exporter.ExportEDIFile(CInt(args(0)), stock, args(1))
        Return Written(sysArgs, result, args(1), before, Nothing, "")
    End Function

    ''' <summary>
    ''' port-vgm-edi smtp-port: the port container (verified gross mass) message of a container despatch
    ''' (PortEDIExportHelper.CreateAndSendEDI) e-mailed to PortEdiEmail through the mail server on 127.0.0.1 at the port,
    ''' with the sender, port and EDI entity settings; the container, its type, seal and weights, the order's shipping
    ''' line, booking, vent setting and marketer made with the despatch.
    ''' </summary>
    Public Function PortVgmEdi(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        MailSettings(sysArgs, args(0))
        With Registry.AppReg(sysArgs)
            .PortEdiUseSFTP = False
            .PortEdiEmail = "vgm@port.test"
            .SenderOrganisation = "Packhouse Ltd"
            .PortOriginCode = "NZTRG"
            .EDIEntity = "PACKHOUSE"
        End With
        Dim shippingLineId = PackingLine.Insert(sysArgs, "ShippingCompany", "ShippingCompanyName", "Ocean Line", "EDICode", "OCL")
        Dim marketerId = PackingLine.Insert(sysArgs, "Marketer", "MarketerCode", "MKT", "MarketerDescription", "Fruit Marketer", "PortCode", "FRUITMKT")
        Dim containerTypeId = PackingLine.Insert(sysArgs, "ContainerType", "ContainerTypeCode", "40RF", "ContainerTypeDescription", "40ft reefer", "ISOCode", "45R1", "CommodityCode", "0808")
        Dim despatch As Despatch = FreightDespatch(sysArgs, "VGM",
            {"ShippingCompanyId", shippingLineId, "MarketerId", marketerId, "BookingRefNo", "BK42", "CustomOrderNumber", "CO42", "VentSetting", 25},
            {"ContainerTypeId", containerTypeId, "ContainerNumber", "MSKU1234565", "SealNumber", "SEAL42", "GrossWeight", 24000D, "ContainerTareWeight", 3800D})

        Dim errMsg As String = ""
        If Not New PortEDIExportHelper(sysArgs).CreateAndSendEDI(CInt(despatch.ID), errMsg) Then
            Console.Error.WriteLine(errMsg)
            Return 1
        End If
        Console.WriteLine($"container {despatch.ContainerNumber} of {despatch.DespatchRef}: message e-mailed to {Registry.AppReg(sysArgs).PortEdiEmail}")
        Return 0
    End Function

#Region " Rows "

    ''' <summary>The records every despatch here names, found by code (made once on a catalog).</summary>
    Private Class Records
        Public ProductId, PackJobId, PlantingId, PalletTypeId, FacilityId, CustomerId, AddressId, CarrierId As Integer
    End Class

    ''' <summary>
    ''' A finalised despatch (reference prefix and time) of one order line and one pallet of four cartons, on an order of
    ''' FREIGHTCO (PO number PO and the reference), despatched from facility FRT to FREIGHTCO's delivery address by FRTCAR;
    ''' the order's and despatch's further columns and values as given.
    ''' </summary>
    Private Function FreightDespatch(ByVal sysArgs As ISystemArguments, ByVal prefix As String, Optional ByVal orderColumns() As Object = Nothing,
                                     Optional ByVal despatchColumns() As Object = Nothing) As Despatch
        Dim records = FreightRecords(sysArgs)
        Dim reference As String = prefix & Now.ToString("MMddHHmmss")
        Dim orderId = PackingLine.Insert(sysArgs, "Order", New Object() {"CustomerID", records.CustomerId, "OrderTypeID", 1, "OrderNumber", reference,
                                         "PONumber", "PO" & reference, "OrderDate", Today.ToString("yyyyMMdd"), "RequiredDate", Today.AddDays(2).ToString("yyyyMMdd")}.Concat(If(orderColumns, {})).ToArray())
        Dim despatchId = PackingLine.Insert(sysArgs, "Despatch", New Object() {"DespatchRef", reference, "DespatchDate", Today.ToString("yyyyMMdd"), "OrderID", orderId,
                                            "EntityAddressID", records.AddressId, "SourceFacilityId", records.FacilityId, "LocalTransportCompanyID", records.CarrierId,
                                            "Exported", 1}.Concat(If(despatchColumns, {})).ToArray())
        PackingLine.Insert(sysArgs, "OrderLine", "OrderID", orderId, "LineNumber", "1", "ProductID", records.ProductId, "DespatchId", despatchId, "Quantity", 4D, "PricePerUnit", 21.5D)
        Dim palletId = StockPallet(sysArgs, records, "88" & Now.ToString("MMddHHmmss"), PalletStatus.PalletStatusIndex.Despatched, PackStatus.PackStatusIndex.Despatched)
        PackingLine.Insert(sysArgs, "DespatchPallet", "DespatchId", despatchId, "PalletId", palletId)
        Using cmd = sysArgs.Db.GetSqlStringCommand("INSERT INTO [dbo].[DespatchPack] ([DespatchId], [PackId], [PalletId], [ProductId]) SELECT @DespatchId, [PackID], [PalletID], [ProductID] FROM [dbo].[Pack] WHERE [PalletID] = @PalletId")
            sysArgs.Db.AddInParameter(cmd, "DespatchId", DbType.Int32, despatchId)
            sysArgs.Db.AddInParameter(cmd, "PalletId", DbType.Int32, palletId)
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(despatchId).ThrowIfError()
        Return despatch
    End Function

    ''' <summary>A pallet of four cartons of APL-80C from packrun R2001 in facility FRT, of the given statuses.</summary>
    Private Function StockPallet(ByVal sysArgs As ISystemArguments, ByVal records As Records, ByVal palletNumber As String,
                                 ByVal palletStatus As PalletStatus.PalletStatusIndex, ByVal packStatus As PackStatus.PackStatusIndex) As Integer
        Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", palletNumber, "PalletStatusId", CInt(palletStatus), "PalletTypeId", records.PalletTypeId,
                                          "ProductId", records.ProductId, "FacilityId", records.FacilityId)
        For i As Integer = 1 To 4
            PackingLine.Insert(sysArgs, "Pack", "PackNumber", $"{palletNumber}{i:00}", "PackStatusID", CInt(packStatus), "ProductID", records.ProductId,
                               "PackJobID", records.PackJobId, "PlantingID", records.PlantingId, "PalletID", palletId, "FacilityId", records.FacilityId,
                               "Weight", 18.5D, "PackedOnDate", Today.ToString("yyyyMMdd"), "HarvestDate", Today.AddDays(-1).ToString("yyyyMMdd"))
        Next
        Return palletId
    End Function

    ''' <summary>
    ''' master.sql's records, and made once: the export carton APL-80C (GTIN 9421000000019, freight code FRUIT) packed on
    ''' packrun R2001, facility FRT of entity FRT (its address of the despatch address type, freight code PH01, phone), the
    ''' customer FREIGHTCO (freight payee FCPAY, delivery address FC01) and the carrier FRTCAR (e-mail).
    ''' </summary>
    Private Function FreightRecords(ByVal sysArgs As ISystemArguments) As Records
        ExampleRecords.Master(sysArgs, "examples/data")
        Dim addressType As Integer = Registry.AppReg(sysArgs).DefaultDespatchAddressType
        Dim records As New Records
        Dim product As New Product(sysArgs)
        If product.OpenRecordByFilterArguments(New Product.FilterArguments With {.ProductCode = "APL-80C"}).IsSuccessful Then
            records.ProductId = CInt(product.ID)
        Else
            product.OpenRecordByFilterArguments(New Product.FilterArguments With {.ProductCode = "APL-80"}).ThrowIfError()
            Dim freightCodeId = PackingLine.Insert(sysArgs, "ProductFreightCode", "ProductFreightCodeCode", "FRUIT", "ProductFreightCodeDescription", "Fresh fruit")
            records.ProductId = PackingLine.Insert(sysArgs, "Product", "ProduceId", product.ProduceId, "VarietyId", product.VarietyId, "GradeId", product.GradeId,
                                                   "ProductSizeId", product.ProductSizeId, "HandlingUnitId", product.HandlingUnitId, "ProductCode", "APL-80C",
                                                   "ProductDescription", "Royal Gala export carton 80", "FruitPerPack", 80, "Weight", 18.5D, "InwardsProduct", 0,
                                                   "ExternalProductCode", "9421000000019", "ExternalProductBarCode", "9421000000019", "ProductFreightCodeID", freightCodeId)
            Dim packrunId, palletTypeId As Integer
            Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT [PackrunId] FROM [dbo].[Packrun] WHERE [PackrunCode] = 'R2001'")
                packrunId = CInt(sysArgs.Db.ExecuteScalar(cmd))
            End Using
            Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT [PalletTypeID] FROM [dbo].[PalletType] WHERE [PalletTypeCode] = 'B'")
                palletTypeId = CInt(sysArgs.Db.ExecuteScalar(cmd))
            End Using
            PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunId, "ProductID", records.ProductId, "PackedOnDate", Today.ToString("yyyyMMdd"))
            PackingLine.Insert(sysArgs, "ProductToPalletType", "ProductId", records.ProductId, "PalletTypeId", palletTypeId, "UnitsPerPallet", 48, "GrossWeight", 920D, "NettWeight", 888D)
            Dim siteEntity = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "FRT", "EntityName", "Packhouse Freight Store")
            PackingLine.Insert(sysArgs, "EntityAddress", "EntityId", siteEntity, "EntityAddressTypeId", addressType, "StreetNumber", "1", "StreetRoad", "Packhouse Road",
                               "Suburb", "Te Puke", "CityTown", "Tauranga", "Country", "New Zealand", "FreightAddressCode", "PH01", "ExternalCode", "PH01")
            PackingLine.Insert(sysArgs, "EntityCommunication", "EntityId", siteEntity, "EntityCommunicationTypeId", 1, "Detail", "07 573 0000")
            PackingLine.Insert(sysArgs, "Facility", "FacilityCode", "FRT", "FacilityDescription", "Freight store", "EntityId", siteEntity, "EDIName", "FRT")
            Dim customerEntity = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "FREIGHTCO", "EntityName", "Freight Co Markets")
            PackingLine.Insert(sysArgs, "EntityAddress", "EntityId", customerEntity, "EntityAddressTypeId", addressType, "StreetNumber", "40", "StreetRoad", "Market Street",
                               "Suburb", "Otahuhu", "CityTown", "Auckland", "Country", "New Zealand", "FreightAddressCode", "FC01", "ExternalCode", "FC01")
            PackingLine.Insert(sysArgs, "Customer", "EntityID", customerEntity, "CustomerCode", "FREIGHTCO", "CustomerDescription", "Freight Co Markets",
                               "FreightPayeeCode", "FCPAY", "ExternalCustomerCode", "FREIGHTCO")
            PackingLine.Insert(sysArgs, "TransportCompany", "TransportCompanyCode", "FRTCAR", "TransportCompanyDescription", "Freight Carriers", "EmailAddress", "bookings@carrier.test")
        End If
        Using cmd = sysArgs.Db.GetSqlStringCommand(
            "SELECT j.[PackJobID], r.[PlantingId], t.[PalletTypeID], f.[FacilityId], c.[CustomerID], a.[EntityAddressId], tc.[TransportCompanyId] " &
            "FROM [dbo].[PackJob] j INNER JOIN [dbo].[Packrun] r ON r.[PackrunId] = j.[PackrunID], [dbo].[PalletType] t, [dbo].[Facility] f, " &
            "[dbo].[Customer] c INNER JOIN [dbo].[EntityAddress] a ON a.[EntityId] = c.[EntityID], [dbo].[TransportCompany] tc " &
            "WHERE j.[ProductID] = @ProductId AND t.[PalletTypeCode] = 'B' AND f.[FacilityCode] = 'FRT' AND c.[CustomerCode] = 'FREIGHTCO' AND tc.[TransportCompanyCode] = 'FRTCAR'")
            sysArgs.Db.AddInParameter(cmd, "ProductId", DbType.Int32, records.ProductId)
            Dim row As DataRow = sysArgs.Db.ExecuteDataSet(cmd).Tables(0).Rows(0)
            records.PackJobId = CInt(row("PackJobID"))
            records.PlantingId = CInt(row("PlantingId"))
            records.PalletTypeId = CInt(row("PalletTypeID"))
            records.FacilityId = CInt(row("FacilityId"))
            records.CustomerId = CInt(row("CustomerID"))
            records.AddressId = CInt(row("EntityAddressId"))
            records.CarrierId = CInt(row("TransportCompanyId"))
        End Using
        Return records
    End Function

    ''' <summary>The mail server (127.0.0.1 at the port, no SSL, no SendGrid, no backlog) and the user's sender address.</summary>
    Private Sub MailSettings(ByVal sysArgs As ISystemArguments, ByVal port As String)
        With Registry.AppReg(sysArgs)
            .SmtpServerAddress = "127.0.0.1"
            .SmtpServerPort = CInt(port)
            .SmtpServerUseSsl = False
            .UseSendGrid = False
            .UseEmailBacklog = False
        End With
        Dim user = CType(sysArgs.CoreApp.CurrentAppUser, AppUser)
        user.EmailAddress = "despatch@packhouse.test"
        user.SaveRecord().ThrowIfError()
    End Sub

    ''' <summary>The result; on success the files the job wrote to the folder, what else it did, and the despatch's exported flag.</summary>
    Private Function Written(ByVal sysArgs As ISystemArguments, ByVal result As IMethodResult, ByVal folder As String, ByVal before As HashSet(Of String),
                             ByVal despatch As Despatch, ByVal sent As String) As Integer
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(result.ErrorMessage)
            Return 1
        End If
        For Each file In Directory.GetFiles(folder).Where(Function(f) Not before.Contains(f))
            Console.WriteLine($"{Path.GetFileName(file)} written to {folder}:")
            Console.WriteLine(IO.File.ReadAllText(file))
        Next
        If sent <> "" Then Console.WriteLine(sent)
        If despatch IsNot Nothing Then
            despatch.OpenRecord(CInt(despatch.ID)).ThrowIfError()
            Console.WriteLine($"despatch {despatch.DespatchRef}: exported (ConsignmentRequiresUpdate) {despatch.ConsignmentRequiresUpdate}, EDI version {despatch.EdiVersionNumber}")
        End If
        Return 0
    End Function

#End Region

End Module
