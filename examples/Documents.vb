Imports DorleZa.Reporting

''' <summary>
''' 016 documents: a despatch's consignment note, delivery docket and sales invoice from ReportHelper, and the
''' packout report that CombinedPackoutReportFactory picks, each exported as text by the XtraReports stand-in.
''' </summary>
Public Module Documents

    ''' <summary>
    ''' despatch-documents &lt;folder&gt;: makes a despatch of a customer's order (its delivery address, the source
    ''' facility, a transport company, one pallet of 6 cartons on an order line with the customer group's product
    ''' description) and the GST rate of today unless one is set, and writes its consignment note,
    ''' delivery docket and sales invoice (ReportHelper, the layouts the settings pick) to the folder as text.
    ''' </summary>
    Public Function DespatchDocuments(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: despatch-documents <folder>")
            Return 2
        End If
        Dim despatchId As Integer = CustomerDespatch(sysArgs)
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(despatchId).ThrowIfError()
        IO.Directory.CreateDirectory(args(0))
        Console.WriteLine("despatch " & despatchId & ":")
        Export(ReportHelper.CreateConsignmentNoteReport(sysArgs, despatchId), IO.Path.Combine(args(0), "consignment-note.txt"))
        Export(ReportHelper.CreateDeliveryDocket(sysArgs, despatchId), IO.Path.Combine(args(0), "delivery-docket.txt"))
        Export(ReportHelper.CreateSalesInvoiceReport(sysArgs, despatch), IO.Path.Combine(args(0), "sales-invoice.txt"))
        Return 0
    End Function

    ''' <summary>
    ''' The despatch of despatch-documents: a customer's order (its delivery address, the source facility, a transport
    ''' company, one pallet of 6 cartons on an order line with the customer group's product description) and the GST
    ''' rate of today unless one is set. Returns its id.
    ''' </summary>
    Public Function CustomerDespatch(ByVal sysArgs As ISystemArguments) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim customerEntityId = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "C" & stamp, "EntityName", "Fresh Market Ltd")
        Dim addressId = PackingLine.Insert(sysArgs, "EntityAddress", "EntityId", customerEntityId, "StreetNumber", "12", "StreetRoad", "Market Road", "Suburb", "Epping", "CityTown", "Sydney", "Region", "NSW", "PostalCode", "2121", "Country", "Australia")
        Dim groupId = PackingLine.Insert(sysArgs, "CustomerGroup", "CustomerGroupCode", "G" & stamp.Substring(4), "CustomerGroupDescription", "Supermarkets", "VendorNumber", "V100")
        Dim customerId = PackingLine.Insert(sysArgs, "Customer", "EntityID", customerEntityId, "CustomerGroupID", groupId, "CustomerCode", "C" & stamp, "CustomerDescription", "Fresh Market Ltd")
        Dim orderId = PackingLine.Insert(sysArgs, "Order", "CustomerID", customerId, "OrderTypeID", 1, "OrderNumber", "O" & stamp, "PONumber", "PO" & stamp)
        Dim facilityEntityId = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "F" & stamp, "EntityName", "Packhouse One")
        PackingLine.Insert(sysArgs, "EntityAddress", "EntityId", facilityEntityId, "StreetNumber", "1", "StreetRoad", "Orchard Lane", "Suburb", "Hastings", "CityTown", "Hastings", "Region", "HB", "PostalCode", "4120", "Country", "New Zealand")
        Dim facilityId = PackingLine.Insert(sysArgs, "Facility", "FacilityCode", "F" & stamp.Substring(4), "FacilityDescription", "Packhouse One", "EntityId", facilityEntityId)
        Dim transportId = PackingLine.Insert(sysArgs, "TransportCompany", "TransportCompanyCode", "T" & stamp.Substring(4), "TransportCompanyDescription", "Road Freight Ltd")
        Dim palletTypeId = PackingLine.Insert(sysArgs, "PalletType", "PalletTypeCode", "CHEP" & stamp.Substring(6), "PalletTypeDescription", "Chep Pallet", "TareWeight", 25D)
        Dim unitId = PackingLine.Insert(sysArgs, "HandlingUnit", "HandlingUnitCode", "CTN" & stamp.Substring(4), "HandlingUnitDescription", "Carton")
        Dim gradeId = PackingLine.Insert(sysArgs, "Grade", "GradeCode", "C1" & stamp.Substring(6), "GradeDescription", "Class 1")
        Dim productId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "P" & stamp, "ProductDescription", "Apples 12.5 kg", "HandlingUnitId", unitId, "GradeId", gradeId, "Weight", 12.5D, "FruitPerPack", 80)
        PackingLine.Insert(sysArgs, "CustomerGroupProductDefinition", "CustomerGroupId", groupId, "ProductId", productId, "CustomerProductNumber", "FM-APL-12", "CustomerProductDescription", "Apples 12.5 kg carton")
        Dim despatchId = PackingLine.Insert(sysArgs, "Despatch", "DespatchRef", "D" & stamp, "DespatchDate", Today.ToString("yyyyMMdd"), "OrderID", orderId, "EntityAddressID", addressId, "SourceFacilityId", facilityId, "LocalTransportCompanyID", transportId, "Truck", "TRK 1", "Driver", "Sam")
        Dim lineId = PackingLine.Insert(sysArgs, "OrderLine", "OrderID", orderId, "ProductID", productId, "Quantity", 6D, "OrderUnitTypeID", 1, "PricePerUnit", 24D, "Amount", 144D, "DespatchId", despatchId, "IsOrderedProduct", 1)
        Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "9" & stamp, "PalletTypeId", palletTypeId, "ProductId", productId)
        For i As Integer = 1 To 6
            Dim packId = PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & i.ToString("000"), "ProductID", productId, "PalletID", palletId, "Weight", 12.5D)
            PackingLine.Insert(sysArgs, "DespatchPack", "DespatchId", despatchId, "PackId", packId, "PalletId", palletId, "DispatchedOrderLineId", lineId, "ProductId", productId)
        Next

        Using cmd = sysArgs.Db.GetSqlStringCommand("IF NOT EXISTS (SELECT * FROM GSTRate WHERE StartDate <= GETDATE() AND EndDate >= GETDATE()) INSERT INTO GSTRate (StartDate, Rate) VALUES ('20000101', 15)")
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
        Return despatchId
    End Function

    ''' <summary>
    ''' packout-report &lt;file&gt;: makes a packout packrun of a grower's planting (packs of two export sizes and of
    ''' a reject grade packed on it, two bins of the grower's fruit tipped into it) and writes the combined packout
    ''' report of the settings' PackoutReportFormatId (CombinedPackoutReportFactory), loaded for the packrun in its
    ''' final mode, to the file as text; prints the report's rows.
    ''' </summary>
    Public Function PackoutReport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: packout-report <file>")
            Return 2
        End If
        Dim packrunId As Integer = PackoutPackrun(sysArgs)
        Dim report = CombinedPackoutReportFactory.LoadCombinePackoutReport(sysArgs, "Packout", True, False, "")
        Dim packruns As New DataTable()
        packruns.Columns.Add("PackrunID", GetType(Integer))
        packruns.Rows.Add(packrunId)
        DirectCast(report, XtraReport).DataSource = packruns
        report.LoadReport(CombinedPackoutReportFactory.ReportMode.Final)
        Console.WriteLine("packrun " & packrunId & ": grade, size, packs, kg, tipped kg, bins (the report's rows)")
        For Each row As DataRow In CType(DirectCast(report, XtraReport).DataSource, DataTable).Rows
            Console.WriteLine(String.Join(", ", {"GradeDescription", "ProductSizeCode", "PackedQuantity", "PackedWeight", "TippedWeight", "Units"}.Select(Function(c) row(c).ToString())))
        Next
        Export(DirectCast(report, XtraReport), args(0))
        Return 0
    End Function

    ''' <summary>
    ''' A packout packrun as the packing line leaves it: its grower's planting and facility, 10 packs of Royal Gala 80s
    ''' and 6 of 100s (export, marketable) and 3 bins of juice fruit (reject) packed on its pack jobs, and two bins of
    ''' 400 kg tipped into it. Returns its id.
    ''' </summary>
    Friend Function PackoutPackrun(ByVal sysArgs As ISystemArguments) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim entityId = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "G" & stamp, "EntityName", "Hillside Orchards Ltd")
        Dim supplierId = PackingLine.Insert(sysArgs, "Supplier", "EntityId", entityId, "SupplierCode", "G" & stamp, "SupplierDescription", "Hillside Orchards")
        Dim moduleId = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", supplierId, "SupplierModuleCode", "B" & stamp, "SupplierModuleDescription", "Block 1")
        Dim produceId = PackingLine.Insert(sysArgs, "Produce", "ProduceCode", "A" & stamp.Substring(4), "ProduceDescription", "Apples")
        Dim varietyId = PackingLine.Insert(sysArgs, "Variety", "ProduceId", produceId, "VarietyCode", "R" & stamp.Substring(4), "VarietyDescription", "Royal Gala")
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "ProduceId", produceId, "VarietyId", varietyId, "PlantingCode", "P" & stamp)
        Dim facilityId = PackingLine.Insert(sysArgs, "Facility", "FacilityCode", "F" & stamp.Substring(4), "FacilityDescription", "Packhouse One")
        Dim exportId = PackingLine.Insert(sysArgs, "Grade", "GradeCode", "E" & stamp.Substring(4), "GradeDescription", "Export", "Marketable", 1)
        Dim juiceId = PackingLine.Insert(sysArgs, "Grade", "GradeCode", "J" & stamp.Substring(4), "GradeDescription", "Juice", "Marketable", 0)
        Dim unitId = PackingLine.Insert(sysArgs, "HandlingUnit", "HandlingUnitCode", "T" & stamp.Substring(4), "HandlingUnitDescription", "Tray carton")
        Dim binUnitId = PackingLine.Insert(sysArgs, "HandlingUnit", "HandlingUnitCode", "B" & stamp.Substring(4), "HandlingUnitDescription", "Field bin")
        Dim packrunId = PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", "R" & stamp, "PackrunTypeID", CInt(DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Packout), "PlantingId", plantingId,
                                           "FacilityId", facilityId, "StartDateTime", Today.ToString("yyyyMMdd"), "EndDateTime", Today.ToString("yyyyMMdd"), "Inweight", 800D)
        For Each packed In {({"80", "Count 80", "75", exportId, 10}), ({"100", "Count 100", "65", exportId, 6}), ({"JUICE", "Juice", "0", juiceId, 3})}
            Dim sizeId = PackingLine.Insert(sysArgs, "ProductSize", "ProduceId", produceId, "ProductSizeCode", CStr(packed(0)), "ProductSizeDescription", CStr(packed(1)), "MMCountMin", CInt(packed(2)))
            Dim productId = PackingLine.Insert(sysArgs, "Product", "ProductCode", CStr(packed(0)) & stamp, "ProductDescription", "Royal Gala " & CStr(packed(1)), "ProduceId", produceId,
                                               "VarietyId", varietyId, "GradeId", CInt(packed(3)), "ProductSizeId", sizeId, "HandlingUnitId", unitId, "Weight", 18.5D, "TCE", 1D)
            Dim jobId = PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunId, "ProductID", productId, "PackedOnDate", Today.ToString("yyyyMMdd"))
            For i As Integer = 1 To CInt(packed(4))
                PackingLine.Insert(sysArgs, "Pack", "PackNumber", CStr(packed(0)) & stamp & i.ToString("00"), "ProductID", productId, "PackJobID", jobId, "PlantingID", plantingId,
                                   "PackStatusID", CInt(PackStatus.PackStatusIndex.Instore), "Weight", 18.5D, "PackedOnDate", Today.ToString("yyyyMMdd"))
            Next
        Next
        Dim binProductId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "BIN" & stamp, "ProductDescription", "Royal Gala field bin", "ProduceId", produceId,
                                              "VarietyId", varietyId, "HandlingUnitId", binUnitId, "InwardsProduct", 1)
        Dim binTypeId = PackingLine.Insert(sysArgs, "PalletType", "PalletTypeCode", "BIN" & stamp.Substring(6), "PalletTypeDescription", "Field bin", "IsBinPalletType", 1)
        For i As Integer = 1 To 2
            Dim binId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "7" & stamp & i, "PalletTypeId", binTypeId, "PalletStatusId", CInt(PalletStatus.PalletStatusIndex.Tipped),
                                           "TippedPackrunId", packrunId, "ProductId", binProductId)
            PackingLine.Insert(sysArgs, "Pack", "PackNumber", "7" & stamp & i, "ProductID", binProductId, "PalletID", binId, "PlantingID", plantingId,
                               "PackStatusID", CInt(PackStatus.PackStatusIndex.Tipped), "Weight", 400D)
        Next
        Return packrunId
    End Function

    Friend Sub Export(ByVal report As XtraReport, ByVal file As String)
        report.CreateDocument()
        report.ExportToText(file)
        Console.WriteLine(file & ": " & IO.File.ReadAllLines(file).Length & " lines")
    End Sub

End Module
