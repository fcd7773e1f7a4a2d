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
        Dim lineId = PackingLine.Insert(sysArgs, "OrderLine", "OrderID", orderId, "ProductID", productId, "Quantity", 6D, "OrderUnitTypeID", 1, "PricePerUnit", 24D, "Amount", 144D, "DespatchId", despatchId)
        Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "9" & stamp, "PalletTypeId", palletTypeId, "ProductId", productId)
        For i As Integer = 1 To 6
            Dim packId = PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & i.ToString("000"), "ProductID", productId, "PalletID", palletId, "Weight", 12.5D)
            PackingLine.Insert(sysArgs, "DespatchPack", "DespatchId", despatchId, "PackId", packId, "PalletId", palletId, "DispatchedOrderLineId", lineId, "ProductId", productId)
        Next

        Using cmd = sysArgs.Db.GetSqlStringCommand("IF NOT EXISTS (SELECT * FROM GSTRate WHERE StartDate <= GETDATE() AND EndDate >= GETDATE()) INSERT INTO GSTRate (StartDate, Rate) VALUES ('20000101', 15)")
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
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
    ''' packout-report &lt;packrun id&gt; &lt;file&gt;: the combined packout report of the settings' PackoutReportFormatId,
    ''' loaded for the packrun in its final mode, written to the file as text.
    ''' </summary>
    Public Function PackoutReport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: packout-report <packrun id> <file>")
            Return 2
        End If
        Dim report = CombinedPackoutReportFactory.LoadCombinePackoutReport(sysArgs, "Packout", True, False, "")
        Dim packruns As New DataTable()
        packruns.Columns.Add("PackrunID", GetType(Integer))
        packruns.Rows.Add(CInt(args(0)))
        DirectCast(report, XtraReport).DataSource = packruns
        report.LoadReport(CombinedPackoutReportFactory.ReportMode.Final)
        Export(DirectCast(report, XtraReport), args(1))
        Return 0
    End Function

    Private Sub Export(ByVal report As XtraReport, ByVal file As String)
        report.CreateDocument()
        report.ExportToText(file)
        Console.WriteLine(file & ": " & IO.File.ReadAllLines(file).Length & " lines")
    End Sub

End Module
