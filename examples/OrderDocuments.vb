Imports DorleZa.Reporting

''' <summary>
''' 016 order and despatch documents that only the DorleZa screens call: ReportHelper's e-mailed despatch and order
''' documents (through ReportEmailer, to the SMTP server of the settings), its order confirmation, order summary and
''' pick ticket, its export shipping documents, and the product inventory report (also as the web portal asks for
''' it), each on the despatch of despatch-documents (Documents.CustomerDespatch) or on stock made for it.
''' </summary>
Public Module OrderDocuments

    ''' <summary>
    ''' email-documents &lt;smtp server&gt; &lt;port&gt;: sets the SMTP server of the settings and the user's own
    ''' e-mail address (the sender), makes a despatch whose transport company, customer and order's marketer have
    ''' e-mail addresses, and e-mails its consignment note (to the transport company), export consignment note (to
    ''' the customer), delivery docket, bill of lading and the order's summary (to the marketer's order document
    ''' address); prints each result. Exit 1 if one is not sent.
    ''' </summary>
    Public Function EmailDocuments(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: email-documents <smtp server> <port>")
            Return 2
        End If
        With Registry.AppReg(sysArgs)
            .SmtpServerAddress = args(0)
            .SmtpServerPort = CInt(args(1))
            .SmtpServerUseSsl = False
        End With
        Dim user = CType(sysArgs.CoreApp.CurrentAppUser, AppUser)
        user.EmailAddress = "office@dorleza.test"
        user.SaveRecord().ThrowIfError()

        Dim despatchId As Integer = Documents.CustomerDespatch(sysArgs)
        Execute(sysArgs, "INSERT INTO [dbo].[DespatchPallet] (DespatchId, PalletId) SELECT DISTINCT DespatchId, PalletId FROM [dbo].[DespatchPack] WHERE DespatchId = @id", "id", despatchId)
        Execute(sysArgs, "UPDATE [dbo].[TransportCompany] SET EmailAddress = @value WHERE TransportCompanyId = (SELECT LocalTransportCompanyID FROM [dbo].[Despatch] WHERE DespatchID = @id)", "id", despatchId, "value", "freight@dorleza.test")
        Execute(sysArgs, "UPDATE [dbo].[Entity] SET Email = @value WHERE EntityId = (SELECT c.EntityID FROM [dbo].[Customer] c INNER JOIN [dbo].[Order] o ON o.CustomerID = c.CustomerID INNER JOIN [dbo].[Despatch] d ON d.OrderID = o.OrderID WHERE d.DespatchID = @id)", "id", despatchId, "value", "orders@freshmarket.test")
        Dim marketerId = PackingLine.Insert(sysArgs, "Marketer", "MarketerCode", "M" & despatchId, "MarketerDescription", "DorleZa Marketing", "DefaultOrderDocumentEmailAddress", "sales@dorleza.test")
        Execute(sysArgs, "UPDATE [dbo].[Order] SET MarketerId = @value WHERE OrderID = (SELECT OrderID FROM [dbo].[Despatch] WHERE DespatchID = @id)", "id", despatchId, "value", marketerId)

        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(despatchId).ThrowIfError()
        Dim results As New List(Of KeyValuePair(Of String, IMethodResult)) From {
            New KeyValuePair(Of String, IMethodResult)("consignment note", ReportHelper.EmailConsignmentNote(sysArgs, despatch, False)),
            New KeyValuePair(Of String, IMethodResult)("export consignment note", ReportHelper.EmailExportConsignmentNote(sysArgs, despatch, False, ReportHelper.ConsignmentNoteFormatIndex.Customer)),
            New KeyValuePair(Of String, IMethodResult)("delivery docket", ReportHelper.EmailDeliveryDocket(sysArgs, despatchId, ReportHelper.DeliveryDocketFormatIndex.Standard)),
            New KeyValuePair(Of String, IMethodResult)("bill of lading", ReportHelper.EmailBillofLading(sysArgs, ReportHelper.CreateBillofLading(sysArgs, despatchId), despatchId)),
            New KeyValuePair(Of String, IMethodResult)("order summary", CType(ReportHelper.EmailOrderDocument(sysArgs, ReportHelper.CreateOrderSummaryReport(sysArgs, despatch.OrderId), despatch.OrderId,
                                                                                                             "Order Summary", "Order Summary", "Please find attached the summary of order"), IMethodResult))}
        Console.WriteLine("despatch " & despatchId & ":")
        For Each result In results
            Console.WriteLine("{0}: {1}", result.Key, If(result.Value.IsSuccessful, "sent", result.Value.ErrorMessage))
        Next
        Return If(results.All(Function(r) r.Value.IsSuccessful), 0, 1)
    End Function

    ''' <summary>
    ''' order-documents &lt;folder&gt;: makes a despatch and writes its order's confirmation (printing its rows), the order's
    ''' summary, the despatch's sale confirmation and its pick ticket to the folder as text. Exit 1 if the pick ticket
    ''' finds no rows.
    ''' </summary>
    Public Function OrderDocumentsCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: order-documents <folder>")
            Return 2
        End If
        Dim despatchId As Integer = Documents.CustomerDespatch(sysArgs)
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(despatchId).ThrowIfError()
        IO.Directory.CreateDirectory(args(0))
        Console.WriteLine("despatch " & despatchId & ":")
        Dim confirmation As XtraReport = ReportHelper.CreateOrderConfirmationReport(sysArgs, despatch.OrderId, despatchId)
        Console.WriteLine("order confirmation: product, packs, price, nett weight (the report's rows)")
        For Each row As DataRow In CType(confirmation.DataSource, DataTable).Rows
            Console.WriteLine("{0}, {1:0}, {2:0.00}, {3:0.0}", row("ProductDescription"), row("PackQuantity"), row("PricePerUnit"), row("NettWeight"))
        Next
        Documents.Export(confirmation, IO.Path.Combine(args(0), "order-confirmation.txt"))
        Documents.Export(ReportHelper.CreateOrderSummaryReport(sysArgs, despatch.OrderId), IO.Path.Combine(args(0), "order-summary.txt"))
        Documents.Export(ReportHelper.CreateSalesConfirmationReport(sysArgs, despatch), IO.Path.Combine(args(0), "sale-confirmation.txt"))
        Dim pickTicket As XtraReport = ReportHelper.CreatePickTicketReport(sysArgs, despatchId)
        If pickTicket Is Nothing Then
            Console.Error.WriteLine("no pick ticket: the despatch has no rows")
            Return 1
        End If
        Documents.Export(pickTicket, IO.Path.Combine(args(0), "pick-ticket.txt"))
        Return 0
    End Function

    ''' <summary>
    ''' export-documents &lt;folder&gt;: makes a despatch of a grower's apples shipped on a vessel (the order's vessel, voyage,
    ''' booking, ports and market, the despatch's container and seal, the export permit, the order inspected today) with
    ''' the heat treatment settings and 7 inspection days, and writes its bill of lading, the order's heat treatment
    ''' certificate, statement of conformity (printing its rows) and declaration of conformity (the squash exporters'
    ''' layouts) to the folder as text.
    ''' </summary>
    Public Function ExportDocuments(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: export-documents <folder>")
            Return 2
        End If
        With Registry.AppReg(sysArgs)
            .HeatTreatmentDeclaration = "The wood packaging material has been heat treated to ISPM 15."
            .HeatTreatmentCertificateNumber = "HT-0042"
            .HeatTreatmentCoreTemperature = "56 C"
            .HeatTreatmentDurationOfTreatment = "30 minutes"
            .HeatTreatmentPalletMaterial = "Pinus radiata"
            .InspectionDays = "7"
        End With
        Dim despatchId As Integer = Documents.CustomerDespatch(sysArgs)
        ' What an export despatch carries besides: the product's produce, the packs' grower (a planting certified SMUT
        ' free), and the order's vessel, ports and market.
        Dim produceId = PackingLine.Insert(sysArgs, "Produce", "ProduceCode", "A" & despatchId, "ProduceDescription", "Apples")
        Dim supplierId = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "G" & despatchId, "SupplierDescription", "Valley Growers")
        Dim moduleId = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", supplierId, "SupplierModuleCode", "B" & despatchId, "SupplierModuleDescription", "Block 1")
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "ProduceId", produceId, "PlantingCode", "P" & despatchId, "SMUTCertNumber", "SM-3141")
        Execute(sysArgs, "UPDATE [dbo].[Product] SET ProduceId = @produce WHERE ProductId IN (SELECT ProductId FROM [dbo].[DespatchPack] WHERE DespatchId = @id)", "id", despatchId, "produce", produceId)
        Execute(sysArgs, "UPDATE [dbo].[Pack] SET PlantingID = @planting WHERE PackID IN (SELECT PackId FROM [dbo].[DespatchPack] WHERE DespatchId = @id)", "id", despatchId, "planting", plantingId)
        Dim vesselId = PackingLine.Insert(sysArgs, "Vessel", "VesselCode", "V" & despatchId, "VesselDescription", "Southern Star")
        Dim loadPortId = PackingLine.Insert(sysArgs, "Port", "PortCode", "NPE" & despatchId, "PortDescription", "Napier")
        Dim portId = PackingLine.Insert(sysArgs, "Port", "PortCode", "OSA" & despatchId, "PortDescription", "Osaka")
        Dim marketId = PackingLine.Insert(sysArgs, "Market", "MarketCode", "JP" & despatchId, "MarketDescription", "Japan")
        Execute(sysArgs, "UPDATE [dbo].[Order] SET VesselId = @vessel, Voyage = @voyage, BookingRefNo = @booking, ExportPermitNumber = @permit, OrderDate = @today, InspectionDate = @today, " &
                "LoadPortId = @loadPort, PortId = @port, MarketId = @market WHERE OrderID = (SELECT OrderID FROM [dbo].[Despatch] WHERE DespatchID = @id)",
                "id", despatchId, "vessel", vesselId, "voyage", "SS042", "booking", "BK-7781", "permit", "EP-5521", "today", Today.ToString("yyyyMMdd"),
                "loadPort", loadPortId, "port", portId, "market", marketId)
        Execute(sysArgs, "UPDATE [dbo].[Despatch] SET ContainerNumber = @container, SealNumber = @seal, BillofLadingComments = @comments WHERE DespatchID = @id",
                "id", despatchId, "container", "MSCU 123456-7", "seal", "S-998877", "comments", "Keep at 1 C")
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(despatchId).ThrowIfError()
        IO.Directory.CreateDirectory(args(0))
        Console.WriteLine("despatch " & despatchId & ":")
        Documents.Export(ReportHelper.CreateBillofLading(sysArgs, despatchId), IO.Path.Combine(args(0), "bill-of-lading.txt"))
        Documents.Export(ReportHelper.CreateHeatTreatmentCertificateReport(sysArgs, despatch.OrderId), IO.Path.Combine(args(0), "heat-treatment-certificate.txt"))
        Dim statement As XtraReport = ReportHelper.CreateStatementOfConformity(sysArgs, despatch.OrderId)
        Console.WriteLine("statement of conformity: grower, tonnes, pallets (the report's rows)")
        For Each row As DataRow In CType(statement.DataSource, DataTable).Rows
            Console.WriteLine("{0}, {1}, {2}", row("SupplierCode"), row("Weight"), row("PalletNumber"))
        Next
        Documents.Export(statement, IO.Path.Combine(args(0), "statement-of-conformity.txt"))
        ' The declaration of conformity is the squash exporters' document (their layout, AppRegistry's UseBrasaZaquashDocuments).
        Dim squashDocuments As Boolean = Registry.AppReg(sysArgs).UseBrasaZaquashDocuments
        Registry.AppReg(sysArgs).UseBrasaZaquashDocuments = True
        Try
            Documents.Export(ReportHelper.CreateDorrotiaDeclarationOfConformity(sysArgs, despatch.OrderId), IO.Path.Combine(args(0), "declaration-of-conformity.txt"))
        Finally
            Registry.AppReg(sysArgs).UseBrasaZaquashDocuments = squashDocuments
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' product-inventory-report &lt;folder&gt;: puts two growers' packs in store on pallets of a new facility, writes
    ''' CreateProductInventoryReport of the facility's stock, and the inventory report that the web portal gives a user
    ''' whose security group may see the first grower's stock only (WebPortalReportHelper.GetInventoryReport), to the
    ''' folder as text; prints each report's rows. Exit 1 if the portal gives no report.
    ''' </summary>
    Public Function ProductInventoryReport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: product-inventory-report <folder>")
            Return 2
        End If
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim facilityId = PackingLine.Insert(sysArgs, "Facility", "FacilityCode", "F" & stamp.Substring(4), "FacilityDescription", "Coolstore " & stamp)
        Dim produceId = PackingLine.Insert(sysArgs, "Produce", "ProduceCode", "A" & stamp.Substring(4), "ProduceDescription", "Apples")
        Dim unitId = PackingLine.Insert(sysArgs, "HandlingUnit", "HandlingUnitCode", "T" & stamp.Substring(4), "HandlingUnitDescription", "Tray carton")
        Dim productId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "RG80" & stamp, "ProductDescription", "Royal Gala 80s", "ProduceId", produceId, "HandlingUnitId", unitId, "Weight", 18.5D)
        Dim supplierIds As New List(Of Integer)
        For Each grower In {({"Hillside Orchards", 4}), ({"Riverbank Fruit", 3})}
            Dim supplierId = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "G" & supplierIds.Count & stamp, "SupplierDescription", CStr(grower(0)))
            Dim moduleId = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", supplierId, "SupplierModuleCode", "B" & supplierIds.Count & stamp, "SupplierModuleDescription", "Block 1")
            Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "ProduceId", produceId, "PlantingCode", "P" & supplierIds.Count & stamp)
            Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "8" & supplierIds.Count & stamp, "FacilityId", facilityId, "ProductId", productId, "PalletStatusId", CInt(PalletStatus.PalletStatusIndex.Instore))
            For i As Integer = 1 To CInt(grower(1))
                PackingLine.Insert(sysArgs, "Pack", "PackNumber", "8" & supplierIds.Count & stamp & i, "ProductID", productId, "PalletID", palletId, "PlantingID", plantingId,
                                   "PackStatusID", CInt(PackStatus.PackStatusIndex.Instore), "Weight", 18.5D)
            Next
            supplierIds.Add(supplierId)
        Next
        ' The web portal user: a security group granting the inventory of the first grower in the facility.
        Dim groupId = PackingLine.Insert(sysArgs, "SecurityGroup", "SecurityGroupCode", "W" & stamp, "SecurityGroupDescription", "Grower portal", "Enabled", 1)
        Dim grantId = PackingLine.Insert(sysArgs, "SecurityGroupFunctionality", "SecurityGroupId", groupId, "FunctionalityId", CInt(Functionality.FunctionalityIndex.Inventory))
        PackingLine.Insert(sysArgs, "SecurityGroupFunctionalityObject", "SecurityGroupFunctionalityId", grantId, "AttributeTypeId", CInt(AttributeType.AttributeTypeIndex.Supplier), "ObjectId", supplierIds(0))
        PackingLine.Insert(sysArgs, "SecurityGroupFunctionalityObject", "SecurityGroupFunctionalityId", grantId, "AttributeTypeId", CInt(AttributeType.AttributeTypeIndex.Facility), "ObjectId", facilityId)
        Dim aspUserId As Guid = Guid.NewGuid()
        PackingLine.Insert(sysArgs, "WebPortalUser", "SecurityGroupId", groupId, "Username", "grower" & stamp, "AccountStatus", 1, "ASPUserId", aspUserId.ToString())

        IO.Directory.CreateDirectory(args(0))
        Dim filter As New vw_ProductInventoryList.FilterArguments
        filter.FacilityId = facilityId
        Dim report As XtraReport = ReportHelper.CreateProductInventoryReport(sysArgs, filter, "Facility = Coolstore " & stamp)
        PrintRows("facility " & facilityId & ": product, grower, quantity (the report's rows)", report)
        Documents.Export(report, IO.Path.Combine(args(0), "product-inventory.txt"))
        Dim portalReport As XtraReport = WebPortalReportHelper.GetInventoryReport(sysArgs, New vw_ProductInventoryList.FilterArguments, "", New WebPortalSecurityObject(sysArgs, aspUserId), Functionality.FunctionalityIndex.Inventory)
        If portalReport Is Nothing Then
            Console.Error.WriteLine("the web portal gave no inventory report")
            Return 1
        End If
        PrintRows("web portal user grower" & stamp & ": product, grower, quantity (the report's rows)", portalReport)
        Documents.Export(portalReport, IO.Path.Combine(args(0), "web-portal-inventory.txt"))
        Return 0
    End Function

    Private Sub PrintRows(ByVal title As String, ByVal report As XtraReport)
        Console.WriteLine(title)
        For Each row As DataRow In CType(report.DataSource, DataTable).Rows
            Console.WriteLine("{0}, {1}, {2}", row("ProductCode"), row("SupplierDescription"), row("Quantity"))
        Next
    End Sub

    ''' <summary>Runs a statement of the examples' own, with the parameters given by name and value.</summary>
    Private Sub Execute(ByVal sysArgs As ISystemArguments, ByVal sql As String, ByVal ParamArray namesAndValues() As Object)
        Using cmd = sysArgs.Db.GetSqlStringCommand(sql)
            For i As Integer = 0 To namesAndValues.Length - 1 Step 2
                sysArgs.Db.AddInParameter(cmd, CStr(namesAndValues(i)), If(TypeOf namesAndValues(i + 1) Is Integer, DbType.Int32, DbType.String), namesAndValues(i + 1))
            Next
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
    End Sub

End Module
