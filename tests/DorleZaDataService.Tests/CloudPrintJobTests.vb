Imports DorleZa.BusinessObjects
Imports NodePrintStandIn
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' A counter sale's tax invoice printed to a cloud printer over SOAP: PrintOrderTaxInvoice sends it through 019's
''' NodePrintWorker to the cloud print service's stand-in (stubs/NodePrint) on a free port, with the site's key that
''' the stand-in created for it.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub ACounterSalesTaxInvoicePrintsOnTheCloudPrinterAndAWrongApiKeyIsRefused()
        Dim args = _host.App.SysArgs
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        Dim dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), $"{_host.Catalog}nodeprint")
        Using cloud As New NodePrintServer($"http://127.0.0.1:{port}/", dataDir)
            Try
                ' The site's settings: cloud printing on, the service's url, and a key made for the till's account with the master key.
                Dim settings As New AppRegistry(args) With {.NodePrintApiUrl = $"http://127.0.0.1:{port}/", .NodePrintMasterApiKey = cloud.MasterKey}
                Dim errMsg As String = ""
                Dim siteKey As String = New NodePrintWorker(args).CreateChildApiKey("till@ph1.example", "till", errMsg)
                Assert.True(errMsg = "" AndAlso siteKey <> "", errMsg)
                settings.NodePrintApiKey = siteKey
                Registry.AppReg(args).EnableCloudPrinting = True

                ' A counter sale: an order of the customer with a line of its product, finalised (invoiced) by the tablet.
                Registry.AppReg(args).DefaultDespatchAddressType = 1
                Registry.AppReg(args).DefaultTransportCompany = InsertRow("TransportCompany", "TransportCompanyCode, TransportCompanyDescription", "TCP", "Own Truck")
                Registry.AppReg(args).DefaultCurrencyId = InsertRow("Currency", "CurrencyCode, CurrencyDescription", "CCP", "Dollar")
                Dim entityId = InsertRow("Entity", "EntityCode", "CP")
                InsertRow("EntityAddress", "EntityId, EntityAddressTypeId, CareOf", entityId, 1, "Counter")
                Dim customerId = InsertRow("Customer", "CustomerCode, CustomerDescription, EntityID, OrderTypeID", "CP", "Counter customer", entityId, 1)
                Dim productId = InsertRow("Product", "ProductCode, ProductDescription, FruitPerPack, Weight", "PRCP", "Counter product", 12, 5)
                InsertRow("ProductToCustomer", "ProductId, CustomerId", productId, customerId)
                Dim orderId As Integer
                Assert.Equal("", _host.Service.CreateNewOrder(orderId, customerId, Today, "", _host.FacilityId))
                InsertRow("OrderLine", "LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, PackDate", 1, orderId, productId, 2,
                       CInt(OrderUnitType.OrderUnitTypeIndex.Pack), 6.25, Today)
                Dim products As New DataTable("Products")
                For Each c In {"ProductId", "SupplierId", "PackDate", "UnitQuantity", "Price"}
                    products.Columns.Add(c, If(c = "PackDate", GetType(Date), If(c.EndsWith("Id"), GetType(Integer), GetType(Decimal))))
                Next
                products.Rows.Add(productId, -1, Today, 2D, 6.25D)
                Assert.True(_host.Service.FinaliseOrder(orderId, products))
                Dim printerId = InsertRow("Printer", "PrinterCode, PrinterDescription, NetworkShare, IsCloudPrinter, CloudPrinterId", "CLOUD", "Till cloud printer", "", True, 4711)

                Assert.True(_host.Service.PrintOrderTaxInvoice(orderId, printerId, printerId, 1, errMsg), errMsg)
                ' The invoice and the order's packing slip, both on the till's cloud printer.
                Dim printed As String() = IO.Directory.GetFiles(dataDir, "*-printer4711.pdf")
                Assert.Equal(2, printed.Length)
                Assert.All(printed, Sub(f) Assert.StartsWith("%PDF", IO.File.ReadAllText(f)))

                ' A key the service does not know is refused, and the service's answer is the call's error.
                settings.NodePrintApiKey = "not-a-key"
                Assert.False(_host.Service.PrintOrderTaxInvoice(orderId, printerId, printerId, 1, errMsg))
                Assert.Equal("Cloud print service error 401 (Unauthorized): {""message"":""API key not found""}", errMsg)
                Assert.Equal(2, IO.Directory.GetFiles(dataDir, "*.pdf").Length)
            Finally
                Registry.AppReg(args).EnableCloudPrinting = False
                IO.Directory.Delete(dataDir, True)
            End Try
        End Using
    End Sub

    ''' <summary>Inserts a row into the service's catalog and answers its identity.</summary>
    Private Function InsertRow(table As String, columns As String, ParamArray values() As Object) As Integer
        Return ServiceJobsFixture.InsertOn($"Data Source=127.0.0.1,1433;Initial Catalog={_host.Catalog};User ID=sa;Password=sa", table, columns, values)
    End Function

End Class
