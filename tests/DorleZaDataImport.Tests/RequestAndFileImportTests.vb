' Runs the dispatch request, customer, supplier, product and despatch-cost imports end to end,
' then reads back what each wrote through the business objects or direct SQL. Every test in the
' class shares one catalog through xUnit's class fixture, so rows written by one test stay visible
' to the others; the changed cases therefore use fresh codes and ids. Each test imports the
' shipped example file first, then writes a changed copy to a temp file to show a refused or
' repeated case, and deletes it afterwards. The file importers report through events, which
' ImportFile and ImportProductFile collect into a details list and a single error string.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports DorleZaExamples
Imports FPMGardeLinWebApiCommunication
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The GardeLin dispatch request import, the customer, supplier and product file importers and the despatch freight
''' cost importer, each through its entry point as the examples program's command calls it, on the example files
''' (examples/data) and a new catalog of the SQL Server stand-in (127.0.0.1:1433) holding the records they name.
''' </summary>
Public Class RequestAndFileImportTests
    Implements IClassFixture(Of RequestAndFileImportTests.Catalog)

    ''' <summary>One new catalog with the DorleZa tables and the records of master.sql and file-imports.sql.</summary>
    Public Class Catalog
        ''' <summary>
        ''' The catalog name ends in the first eight characters of a new GUID in "N" format (hex, no
        ''' hyphens), so each fixture instance gets its own catalog.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=FileImportTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        ''' <summary>
        ''' Order matters: the tables must exist before the user id is set and the master records
        ''' are loaded.
        ''' </summary>
        Public Sub New()
            ' ThrowIfError turns a failed install into an exception, which fails the fixture and
            ' with it every test of the class.
            DorleZaApplication.InstallAndRegister(App.SysArgs).ThrowIfError()
            ' Set on the shared SysArgs, so the fixture's loads and every test's writes run with
            ' user id 1.
            App.SysArgs.AppUserId = 1
            RequestAndFileImportExamples.FileImportRecords(App.SysArgs, DataFile("master.sql"))
        End Sub
    End Class

    ''' <summary>
    ''' The fixture's SysArgs; xUnit passes the same Catalog to each test instance's constructor.
    ''' </summary>
    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    <Fact>
    Public Sub DispatchRequestsBecomeAnOrderWithItsLineAndTheFacilitysDespatchOfTheAllocatedPalletAndAnUnknownProductWritesNothing()
        ' The example command answers 0 on success; its arguments are the request file and the
        ' code of the facility the despatch is sourced from, which is checked against PH1 below.
        Assert.Equal(0, RequestAndFileImportExamples.DispatchRequestImport(_sysArgs, {DataFile("dispatch-requests.json"), "PH1"}))

        Dim order As New Order(_sysArgs)
        ' The import keys the order by the GardeLin request id 5001 and connection id 1.
        order.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(5001, 1).ThrowIfError()
        ' Order number, version, PO number and customer code are joined into one string, so a
        ' failure shows all four at once.
        Assert.Equal("DR5001 2 PO-7731 FRESHCO", $"{order.OrderNumber} {order.VersionNo} {order.PoNumber} {order.Customer.CustomerCode}")
        Dim market As New Market(_sysArgs)
        ' Id throws when the lookup by code fails, so a missing SEA market fails here instead of
        ' comparing against a default id.
        Assert.Equal(Id(market.OpenRecordByMarketCode("SEA"), market.ID), order.MarketId)
        Dim vessel As New Vessel(_sysArgs)
        Assert.Equal(Id(vessel.OpenRecordByVesselCode("SOUTHSTAR"), vessel.ID), order.VesselId)
        ' Assert.Single asserts exactly one line and returns it.
        Dim line = Assert.Single(order.OrderLines)
        ' Quantity is formatted with no decimals and price with two, e.g. 96 and 32.50;
        ' RequestLineId 70011 ties the line back to its request line.
        Assert.Equal("APL-80 96 32.50 70011", $"{line.Product.ProductCode} {line.Quantity:0} {line.PricePerUnit:0.00} {line.RequestLineId}")
        Dim despatch = Assert.Single(order.Despatches)
        Dim site As New Facility(_sysArgs)
        site.OpenRecordByFacilityCode("PH1").ThrowIfError()
        ' The despatch ref is the request number plus "/01", and its source facility is PH1's id.
        Assert.Equal($"DR5001/01 {site.ID} FRESHCO-DC", $"{despatch.DespatchRef} {despatch.SourceFacilityId} {despatch.EntityAddress.GardeLinCode}")
        ' The request's pallet is allocated to the despatch, its four packs to the request's order line.
        Assert.Equal({"880000301"}, despatch.GetPalletsOnDespatchIncludingAllocated().AsEnumerable().Select(Function(r) CStr(r("PalletNumber"))))
        ' COUNT and MAX are joined into one string; with four packs all allocated to the single
        ' line, MAX(DespatchedOrderLineId) equals that line's id.
        Assert.Equal($"4 {line.ID}", Lookup("SELECT CAST(COUNT(*) AS VARCHAR(5)) + ' ' + CAST(MAX(DespatchedOrderLineId) AS VARCHAR(10)) FROM DespatchAllocatePack WHERE DespatchID = @id", CInt(despatch.ID)))

        ' A request whose line names a product that does not exist is refused whole: its order is rolled back too.
        Dim requests = JsonConvert.DeserializeObject(Of List(Of DispatchRequestJson))(File.ReadAllText(DataFile("dispatch-requests.json")))
        ' A fresh request id and number keep the refused request apart from DR5001, which is
        ' already in the catalog.
        requests(0).GardeLinId = 5002
        requests(0).DispatchRequestNumber = "DR5002"
        requests(0).DispatchRequestLines.First().Product.Code = "NOPE"
        ' The importer is called directly rather than through the example command, so the changed
        ' list is turned into a DataSet with CreateDataSetFromJson.
        Dim result = New DispatchRequestImporter(_sysArgs).ProcessImport(DataImportHelper.CreateDataSetFromJson(requests), site)
        Assert.False(result.IsSuccessful)
        Assert.Contains("could not find product : NOPE", result.ErrorMessage)
        ' Opening by request id 5002 fails, which shows that the order written before the bad line
        ' was found was rolled back.
        Assert.False(New Order(_sysArgs).OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(5002, 1).IsSuccessful)

        ' For a facility whose id is 0 the despatch is saved with source facility -1, and importing the request again finds it.
        requests = JsonConvert.DeserializeObject(Of List(Of DispatchRequestJson))(File.ReadAllText(DataFile("dispatch-requests.json")))
        requests(0).GardeLinId = 5003
        requests(0).DispatchRequestNumber = "DR5003"
        requests(0).UsePalletAllocation = False
        ' The same request list is imported twice, and both passes must succeed.
        For i As Integer = 1 To 2
            ' A Facility that was never opened has id 0.
            result = New DispatchRequestImporter(_sysArgs).ProcessImport(DataImportHelper.CreateDataSetFromJson(requests), New Facility(_sysArgs))
            Assert.True(result.IsSuccessful, result.ErrorMessage)
        Next
        Dim repeated As New Order(_sysArgs)
        repeated.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(5003, 1).ThrowIfError()
        ' Assert.Single shows that the second pass reused the existing despatch instead of adding
        ' one, and its source facility is -1.
        Assert.Equal(-1, Assert.Single(repeated.Despatches).SourceFacilityId)
    End Sub

    <Fact>
    Public Sub ACustomerFileWritesTheEntityCustomerAddressAndCommunicationsAndAnUnknownGroupWritesNothing()
        Dim details As New List(Of String)
        ' Nothing means the ImportError event never fired.
        Assert.Null(ImportFile(New CustomerFileImporter(_sysArgs), DataFile("customers.csv"), details))

        Dim customer As New Customer(_sysArgs)
        customer.OpenRecordByCustomerCode("GREENGRO").ThrowIfError()
        ' Payment method and branch are held only as ids here, so Lookup fetches their text; the
        ' two booleans print as False and True.
        Assert.Equal("Green Grocers Ltd BRAR 20M Account RETAIL False True",
                     $"{customer.CustomerDescription} {customer.CustomerGroup.CustomerGroupCode} {customer.PaymentTerms.PaymentTermsCode} " &
                     $"{Lookup("SELECT CustomerPaymentMethodDescription FROM CustomerPaymentMethod WHERE CustomerPaymentMethodId = @id", customer.CustomerPaymentMethodId)} " &
                     $"{Lookup("SELECT AccountingBranchCode FROM AccountingBranch WHERE AccountingBranchId = @id", customer.AccountingBranchId)} " &
                     $"{customer.ExportCustomer} {customer.PackagingChargesApplicable}")
        Assert.Equal("GREENGRO Customer 123-456-789", $"{customer.Entity.EntityCode} {customer.Entity.EntityType.EntityTypeDescription} {customer.Entity.GstRegistrationNo}")
        Dim address = Assert.Single(customer.Entity.EntityAddresss)
        Assert.Equal("Delivery 24 Cameron Road Tauranga", $"{address.EntityAddressType.EntityAddressTypeDescription} {address.StreetNumber} {address.StreetRoad} {address.CityTown}")
        ' Ordering by ID makes the comparison independent of collection order; the phone entry has
        ' the lower id.
        Assert.Equal({"Phone 07 578 1234", "Email orders@greengrocers.test"},
                     customer.Entity.EntityCommunications.OrderBy(Function(c) c.ID).Select(Function(c) $"{c.EntityCommunicationType.EntityCommunicationTypeDescription} {c.Detail}"))

        ' A customer group that does not exist fails the file's validation, before any record is made.
        Dim file = Path.GetTempFileName()
        Dim lines = IO.File.ReadAllLines(DataFile("customers.csv"))
        ' The new code GREEN2 keeps the check at the end clear of the GREENGRO record written
        ' above; the group is matched with its surrounding commas, so only that field changes.
        IO.File.WriteAllLines(file, {lines(0), lines(1).Replace("GREENGRO", "GREEN2").Replace(",BRAR,", ",NOPE,")})
        ' Cleared so that only this import's messages are checked.
        details.Clear()
        Assert.StartsWith("File validation failed", ImportFile(New CustomerFileImporter(_sysArgs), file, details))
        Assert.Contains(details, Function(d) d.StartsWith("Line 2: Error opening Customer Group 'NOPE'."))
        Assert.False(New Customer(_sysArgs).OpenRecordByCustomerCode("GREEN2").IsSuccessful)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ASupplierFileWritesTheSupplierWithItsBrandVarietyAddressAndBankAccount()
        Dim details As New List(Of String)
        Assert.Null(ImportFile(New SupplierFileImporter(_sysArgs), DataFile("suppliers.csv"), details))

        Dim supplier As New Supplier(_sysArgs)
        supplier.OpenRecordBySupplierCode("SUP3").ThrowIfError()
        ' The last part is a plain Lookup call rather than an interpolation hole, since Lookup
        ' already returns text.
        Assert.Equal("Ridge Orchards Ltd BOP MKT1 GROWER",
                     $"{supplier.SupplierDescription} {supplier.GrowingRegion.GrowingRegionCode} {supplier.Marketer.MarketerCode} " &
                     Lookup("SELECT AccountingBranchCode FROM AccountingBranch WHERE AccountingBranchId = @id", supplier.AccountingBranchId))
        ' Brand and variety links are stored in join tables and are read with SQL; Lookup returns
        ' only the first row's first column.
        Assert.Equal("DZ", Lookup("SELECT b.BrandCode FROM SupplierSpecificBrand s JOIN Brand b ON b.BrandId = s.BrandId WHERE s.SupplierId = @id", CInt(supplier.ID)))
        Assert.Equal("ROY", Lookup("SELECT v.VarietyCode FROM SupplierSpecificVariety s JOIN Variety v ON v.VarietyId = s.VarietyId WHERE s.SupplierId = @id", CInt(supplier.ID)))
        Assert.Equal("Postal PO Box 12", Lookup("SELECT t.EntityAddressTypeDescription + ' ' + a.POBox FROM EntityAddress a JOIN EntityAddressType t ON t.EntityAddressTypeId = a.EntityAddressTypeId WHERE a.EntityId = @id", supplier.EntityId))
        ' The four account parts are joined with spaces into one string.
        Assert.Equal("03 1234 0123456 00", Lookup("SELECT Bank + ' ' + Branch + ' ' + AccountNo + ' ' + Suffix FROM EntityBankAccount WHERE EntityId = @id", supplier.EntityId))
    End Sub

    <Fact>
    Public Sub ASupplierFileWithTwoBrandCodesInOneCellLinksBothBrands()
        ' Brand XB is inserted directly so the cell's second code names an existing brand.
        Using command = _sysArgs.Db.GetSqlStringCommand("INSERT INTO Brand (BrandCode, BrandDescription) VALUES ('XB', 'Extra')")
            _sysArgs.Db.ExecuteNonQuery(command)
        End Using
        Dim file = Path.GetTempFileName()
        Dim lines = IO.File.ReadAllLines(DataFile("suppliers.csv"))
        ' The cell "DZ; XB" holds two codes separated by a semicolon and a space, and the new code
        ' SUP4 keeps SUP3 untouched.
        IO.File.WriteAllLines(file, {lines(0), lines(1).Replace("SUP3", "SUP4").Replace(",DZ,ROY,", ",DZ; XB,ROY,")})
        Dim details As New List(Of String)
        Assert.Null(ImportFile(New SupplierFileImporter(_sysArgs), file, details))

        Dim supplier As New Supplier(_sysArgs)
        supplier.OpenRecordBySupplierCode("SUP4").ThrowIfError()
        ' COUNT, MIN and MAX in one string: 2 links with DZ first and XB last alphabetically, so
        ' both codes are linked and nothing else.
        Assert.Equal("2 DZ XB", Lookup("SELECT CAST(COUNT(*) AS VARCHAR(5)) + ' ' + MIN(b.BrandCode) + ' ' + MAX(b.BrandCode) FROM SupplierSpecificBrand s JOIN Brand b ON b.BrandId = s.BrandId WHERE s.SupplierId = @id", CInt(supplier.ID)))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub AProductFileWritesTheProductAndItsPalletTypeAndACountThatIsNoNumberWritesNothing()
        Dim details As New List(Of String)
        ' The product importer is driven through ImportProductFile, not the shared ImportFile
        ' helper.
        Assert.Null(ImportProductFile(DataFile("products.csv"), details))

        Dim product As New Product(_sysArgs)
        product.OpenRecordByProductCode("APL-80DZ").ThrowIfError()
        ' The weight is formatted with two decimals, so 18.5 in the file prints as 18.50.
        Assert.Equal("ROY RED HAND TRAYFC Pack APL-80 80 18.50",
                     $"{product.Variety.VarietyCode} {product.ProductColour.ProductColourCode} " &
                     $"{Lookup("SELECT PickingMethodCode FROM PickingMethod WHERE PickingMethodId = @id", product.PickingMethodId)} " &
                     $"{product.ProductFreightCode.ProductFreightCodeCode} {product.OrderUnitType.OrderUnitTypeCode} {product.DowngradeProduct.ProductCode} " &
                     $"{product.FruitPerPack} {product.Weight:0.00}")
        ' UnitsPerPallet is cast to INT before VARCHAR, so 48 reads without decimals.
        Assert.Equal("B 48", Lookup("SELECT t.PalletTypeCode + ' ' + CAST(CAST(p.UnitsPerPallet AS INT) AS VARCHAR(10)) FROM ProductToPalletType p JOIN PalletType t ON t.PalletTypeID = p.PalletTypeId WHERE p.ProductId = @id", CInt(product.ID)))

        ' A count that is not a number fails the file's validation, before any product is made.
        Dim file = Path.GetTempFileName()
        Dim lines = IO.File.ReadAllLines(DataFile("products.csv"))
        ' The Count field 80 becomes "eighty", matched as ",DZ,80,18.5," so only that field
        ' changes; APL-80DX is a code no earlier import wrote.
        IO.File.WriteAllLines(file, {lines(0), lines(1).Replace("APL-80DZ,", "APL-80DX,").Replace(",DZ,80,18.5,", ",DZ,eighty,18.5,")})
        details.Clear()
        Assert.StartsWith("File validation failed", ImportProductFile(file, details))
        ' Here the whole details entry must match; the handler's TrimEnd removes trailing
        ' whitespace, so the exact comparison works.
        Assert.Contains("Line 2: The entered value for Count must be numeric.", details)
        Assert.False(New Product(_sysArgs).OpenRecordByProductCode("APL-80DX").IsSuccessful)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ADespatchCostFileSetsTheDespatchsFreightCostOnceAndReportsADespatchItCannotFind()
        Dim message As String = Nothing
        ' Call is needed to invoke a method on a New expression as a statement; BeginFileImport
        ' sets message through its argument, and Nothing means no error.
        Call New DespatchCostImporter(_sysArgs, DataFile("despatch-costs.csv")).BeginFileImport(message)
        Assert.Null(message)
        Dim despatch As New Despatch(_sysArgs)
        despatch.OpenRecordByDespatchRef("FC3001/01").ThrowIfError()
        ' DespatchCost's PackTypeId is joined to ProductFreightCode, which is where the row's
        ' freight code lands.
        Assert.Equal("TRAYFC", Lookup("SELECT f.ProductFreightCodeCode FROM DespatchCost c JOIN ProductFreightCode f ON f.ProductFreightCodeId = c.PackTypeId WHERE c.DespatchId = @id", CInt(despatch.ID)))
        Assert.Equal(412.5D, CDec(Lookup("SELECT Cost FROM DespatchCost WHERE DespatchId = @id", CInt(despatch.ID))))

        ' A second file updates that cost in place, and a despatch that does not exist is reported.
        Dim file = Path.GetTempFileName()
        ' The refs use a hyphen (FC3001-01) while the stored ref uses a slash, yet the cost below
        ' is updated, so the importer matches the hyphen form to the stored despatch.
        IO.File.WriteAllLines(file, {"Despatch Ref,Freight Code,Cost", "FC3001-01,TRAYFC,420", "FC3001-09,TRAYFC,10"})
        Call New DespatchCostImporter(_sysArgs, file).BeginFileImport(message)
        ' message holds the unknown despatch's error even though the row before it succeeded.
        Assert.Equal("Could not open despatch FC3001-09.", message)
        ' Still one DespatchCost row: the second file updated the cost instead of adding a row.
        Assert.Equal("1", Lookup("SELECT COUNT(*) FROM DespatchCost WHERE DespatchId = @id", CInt(despatch.ID)))
        Assert.Equal(420D, CDec(Lookup("SELECT Cost FROM DespatchCost WHERE DespatchId = @id", CInt(despatch.ID))))
        IO.File.Delete(file)
    End Sub

    ''' <summary>As the example does it: the file, then ImportFile; the details it reports and its error (Nothing when none).</summary>
    Private Function ImportFile(ByVal importer As GenericFileImporter, ByVal file As String, ByVal details As List(Of String)) As String
        ' Stays Nothing unless ImportError fires; each event overwrites it, so only the last error
        ' is returned.
        Dim importError As String = Nothing
        ' Handlers must be attached before ImportFile runs, since the events fire during the
        ' import; TrimEnd strips trailing whitespace so the asserts can compare exactly.
        AddHandler importer.UpdateDetails, Sub(message) details.Add(message.TrimEnd())
        AddHandler importer.ImportError, Sub(message) importError = message
        importer.FilePath = file
        importer.ImportFile()
        Return importError
    End Function

    ''' <summary>
    ''' Same pattern as ImportFile, for the product importer, whose entry point is
    ''' ImportProductFile.
    ''' </summary>
    Private Function ImportProductFile(ByVal file As String, ByVal details As List(Of String)) As String
        Dim importError As String = Nothing
        Dim importer As New ProductFileImporter(_sysArgs) With {.FilePath = file}
        AddHandler importer.UpdateDetails, Sub(message) details.Add(message.TrimEnd())
        AddHandler importer.ImportError, Sub(message) importError = message
        importer.ImportProductFile()
        Return importError
    End Function

    ''' <summary>The id a lookup opened (the opened result thrown when it failed).</summary>
    Private Shared Function Id(ByVal opened As IMethodResult, ByVal value As Object) As Integer
        ' Thrown before the value is read, so a failed open never yields a default id.
        opened.ThrowIfError()
        Return CInt(value)
    End Function

    ''' <summary>The first column of the first row a query finds, as text; @id takes the given value.</summary>
    Private Function Lookup(ByVal sql As String, ByVal id As Integer) As String
        Using command = _sysArgs.Db.GetSqlStringCommand(sql)
            ' The id is bound as an Int32 parameter named @id, so every query passed in must use
            ' that name.
            _sysArgs.Db.AddInParameter(command, "@id", DbType.Int32, id)
            ' Convert.ToString turns a missing or DBNull result into an empty string instead of
            ' throwing.
            Return Convert.ToString(_sysArgs.Db.ExecuteScalar(command))
        End Using
    End Function

    Private Shared Function DataFile(ByVal name As String) As String
        ' Every example file is resolved under the examples program's data folder.
        Return Path.Combine(ExampleFiles.DataFolder(), name)
    End Function

End Class
