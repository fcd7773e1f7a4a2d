Imports DorleZa.DataImport
Imports FPMGardeLinWebApiCommunication
Imports Newtonsoft.Json

''' <summary>
''' 011's GardeLin dispatch request import and its customer, supplier and product file importers, and 008's despatch
''' freight cost importer, each handed its file as its screen would hand it and showing what the importer reports.
''' The records their files name come from master.sql and file-imports.sql beside the file (run once).
''' </summary>
Public Module RequestAndFileImportExamples

    ''' <summary>
    ''' dispatch-request-import file facility: GardeLin dispatch requests (the web API's JSON of DispatchRequestJson)
    ''' made into a DispatchRequestDataSet by DataImportHelper.CreateDataSetFromJson, then DispatchRequestImporter's
    ''' ProcessImport into orders, their despatch from the facility and their lines, with carrier FRT1 (master.sql) as
    ''' the default transport company of the settings. Each request's delivery address
    ''' code is given to a despatch address of its customer when no address has it (as the GardeLin sync gives it), and
    ''' each pallet a request allocates is made in store in the facility (four packs of the request's first product)
    ''' when missing. Prints the orders written, their lines, despatch and the pallets on it.
    ''' </summary>
    Public Function DispatchRequestImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        FileImportRecords(sysArgs, args(0))
        Dim site As Facility = ExampleRecords.FacilityWithPacker(sysArgs, args(1))
        Dim carrier As New TransportCompany(sysArgs)
        carrier.OpenRecordByTransportCompanyCode("FRT1").ThrowIfError()
        Registry.AppReg(sysArgs).DefaultTransportCompany = CInt(carrier.ID)
        Dim requests = JsonConvert.DeserializeObject(Of List(Of DispatchRequestJson))(IO.File.ReadAllText(args(0)))
        For Each request In requests
            Dim address As New EntityAddress(sysArgs)
            Dim customer As New Customer(sysArgs)
            If address.OpenRecordByGardeLinCode(request.DeliveryAddressCode).IsSuccessful OrElse
               Not customer.OpenRecordByCustomerCode(request.Customer.Code).IsSuccessful Then Continue For
            address.AddNew()
            address.EntityId = customer.EntityId
            address.EntityAddressTypeId = Registry.AppReg(sysArgs).DefaultDespatchAddressType
            address.GardeLinCode = request.DeliveryAddressCode
            address.StreetRoad = request.DeliveryAddressCode
            address.SaveRecord().ThrowIfError()
        Next

        For Each palletNumber In requests.Where(Function(r) r.UsePalletAllocation).SelectMany(Function(r) r.DispatchRequestPallets).Select(Function(p) p.PalletNumber)
            Dim pallet As Pallet = ExampleRecords.PalletInStore(sysArgs, palletNumber, CInt(site.ID))
            If pallet.ProductId > 0 Then Continue For
            Dim product As New Product(sysArgs)
            product.OpenRecordByProductCode(requests.First().DispatchRequestLines.First().Product.Code).ThrowIfError()
            For i As Integer = 1 To 4
                Dim pack As New Pack(sysArgs) With {.LookupField = palletNumber & i.ToString("00"), .PalletId = CInt(pallet.ID), .FacilityId = CInt(site.ID),
                    .ProductId = CInt(product.ID), .PackedOnDate = DateTime.Today, .BestBeforeDate = DateTime.Today.AddDays(30), .PackStatusId = PackStatus.PackStatusIndex.Instore}
                pack.SaveRecord().ThrowIfError()
            Next
            pallet.ProductId = CInt(product.ID)
            pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
            pallet.SaveRecord().ThrowIfError()
        Next

        Dim importer As New DispatchRequestImporter(sysArgs)
        AddHandler importer.MessageChanged, Sub(message) Console.WriteLine(message)
        Dim result As IMethodResult = importer.ProcessImport(DataImportHelper.CreateDataSetFromJson(requests), site)
        If Not result.IsSuccessful Then Console.WriteLine(result.ErrorMessage)
        For Each request In requests
            Dim order As New Order(sysArgs)
            If Not order.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(request.GardeLinId, request.GardeLinConnectionId).IsSuccessful Then Continue For
            Console.WriteLine($"order {order.OrderNumber} version {order.VersionNo} for {order.Customer.CustomerCode}, PO {order.PoNumber}, market {order.MarketId}, vessel {order.VesselId} voyage {order.Voyage}: " &
                              String.Join(", ", order.OrderLines.Select(Function(line) $"line {line.LineNumber} {line.Product.ProductCode} x {line.Quantity} at {line.PricePerUnit}")))
            For Each despatch In order.Despatches
                Console.WriteLine($"  despatch {despatch.DespatchRef} on {despatch.DespatchDate:yyyy-MM-dd} from facility {despatch.SourceFacilityId} to address {despatch.EntityAddressId}, " &
                                  "pallets " & String.Join(" ", despatch.GetPalletsOnDespatchIncludingAllocated().AsEnumerable().Select(Function(r) r("PalletNumber"))))
            Next
        Next
        Return If(result.IsSuccessful, 0, 1)
    End Function

    ''' <summary>
    ''' customer-file-import file: the customer file (entity, customer, three addresses and five communications a
    ''' line) through CustomerFileImporter.ImportFile; prints what it reports and the customers written.
    ''' </summary>
    Public Function CustomerFileImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Return EntityFileImport(sysArgs, New CustomerFileImporter(sysArgs), args(0),
            "SELECT c.CustomerCode AS Code, c.CustomerDescription AS Name, e.EntityCode, " &
            "(SELECT COUNT(*) FROM EntityAddress a WHERE a.EntityId = e.EntityId) AS Addresses, " &
            "(SELECT COUNT(*) FROM EntityCommunication m WHERE m.EntityId = e.EntityId) AS Communications " &
            "FROM Customer c JOIN Entity e ON e.EntityId = c.EntityID WHERE e.EntityCode = @code")
    End Function

    ''' <summary>
    ''' supplier-file-import file: the supplier file (entity, supplier, three addresses, five communications and a
    ''' bank account a line) through SupplierFileImporter.ImportFile; prints what it reports and the suppliers written.
    ''' </summary>
    Public Function SupplierFileImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Return EntityFileImport(sysArgs, New SupplierFileImporter(sysArgs), args(0),
            "SELECT s.SupplierCode AS Code, s.SupplierDescription AS Name, e.EntityCode, " &
            "(SELECT COUNT(*) FROM EntityAddress a WHERE a.EntityId = e.EntityId) AS Addresses, " &
            "(SELECT COUNT(*) FROM EntityCommunication m WHERE m.EntityId = e.EntityId) AS Communications, " &
            "(SELECT COUNT(*) FROM EntityBankAccount b WHERE b.EntityId = e.EntityId) AS BankAccounts " &
            "FROM Supplier s JOIN Entity e ON e.EntityId = s.EntityId WHERE e.EntityCode = @code")
    End Function

    ''' <summary>The screen's part of a generic file import: the file, the importer's messages, then the records of each entity code in the file.</summary>
    Private Function EntityFileImport(ByVal sysArgs As ISystemArguments, ByVal importer As GenericFileImporter, ByVal file As String, ByVal writtenSql As String) As Integer
        FileImportRecords(sysArgs, file)
        Dim failed As Boolean = False
        AddHandler importer.UpdateDetails, Sub(message) Console.Write(message & If(message.EndsWith(vbNewLine), "", vbNewLine))
        AddHandler importer.ImportError, Sub(message)
                                             Console.WriteLine(message)
                                             failed = True
                                         End Sub
        importer.FilePath = file
        importer.ImportFile()
        For Each code In IO.File.ReadAllLines(file).Skip(1).Select(Function(line) line.Split(","c)(0)).Distinct()
            Using command = sysArgs.Db.GetSqlStringCommand(writtenSql)
                sysArgs.Db.AddInParameter(command, "@code", DbType.String, code)
                For Each row As DataRow In sysArgs.Db.ExecuteDataSet(command).Tables(0).Rows
                    Console.WriteLine(String.Join(", ", row.Table.Columns.Cast(Of DataColumn).Select(Function(c) $"{c.ColumnName} {row(c)}")))
                Next
            End Using
        Next
        Return If(failed, 1, 0)
    End Function

    ''' <summary>
    ''' product-file-import file: the product file (53 product columns, then up to five pallet types of five columns)
    ''' through ProductFileImporter.ImportProductFile; prints what it reports and the products written with their
    ''' pallet types.
    ''' </summary>
    Public Function ProductFileImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        FileImportRecords(sysArgs, args(0))
        Dim failed As Boolean = False
        Dim importer As New ProductFileImporter(sysArgs) With {.FilePath = args(0)}
        AddHandler importer.UpdateDetails, Sub(message) Console.Write(message & If(message.EndsWith(vbCrLf), "", vbNewLine))
        AddHandler importer.ImportError, Sub(message)
                                             Console.WriteLine(message)
                                             failed = True
                                         End Sub
        importer.ImportProductFile()
        For Each code In IO.File.ReadAllLines(args(0)).Skip(1).Select(Function(line) line.Split(","c)(0)).Distinct()
            Dim product As New Product(sysArgs)
            If Not product.OpenRecordByProductCode(code).IsSuccessful Then Continue For
            Using command = sysArgs.Db.GetSqlStringCommand(
                "SELECT t.PalletTypeCode, p.UnitsPerPallet FROM ProductToPalletType p JOIN PalletType t ON t.PalletTypeID = p.PalletTypeId WHERE p.ProductId = @id")
                sysArgs.Db.AddInParameter(command, "@id", DbType.Int32, CInt(product.ID))
                Dim palletTypes = sysArgs.Db.ExecuteDataSet(command).Tables(0).AsEnumerable().Select(Function(r) $"{r("PalletTypeCode")} x {r("UnitsPerPallet")}")
                Console.WriteLine($"product {product.ProductCode} {product.ProductDescription}: variety {product.VarietyId}, grade {product.GradeId}, size {product.ProductSizeId}, " &
                                  $"freight code {product.ProductFreightCodeId}, weight {product.Weight}, pallet types {String.Join(" ", palletTypes)}")
            End Using
        Next
        Return If(failed, 1, 0)
    End Function

    ''' <summary>
    ''' despatch-cost-import file: despatch freight costs (despatch ref with '-' for '/', freight code, cost) through
    ''' DespatchCostImporter.BeginFileImport; prints what it reports and the costs of the despatches it names.
    ''' </summary>
    Public Function DespatchCostImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        FileImportRecords(sysArgs, args(0))
        Dim message As String = ""
        Dim importer As New DespatchCostImporter(sysArgs, args(0))
        importer.BeginFileImport(message)
        If message <> "" Then Console.WriteLine(message)
        For Each ref In IO.File.ReadAllLines(args(0)).Skip(1).Select(Function(line) line.Split(","c)(0).Replace("-", "/")).Distinct()
            Using command = sysArgs.Db.GetSqlStringCommand(
                "SELECT d.DespatchRef, f.ProductFreightCodeCode, c.Cost FROM DespatchCost c JOIN Despatch d ON d.DespatchID = c.DespatchId " &
                "JOIN ProductFreightCode f ON f.ProductFreightCodeId = c.PackTypeId WHERE d.DespatchRef = @ref")
                sysArgs.Db.AddInParameter(command, "@ref", DbType.String, ref)
                For Each row As DataRow In sysArgs.Db.ExecuteDataSet(command).Tables(0).Rows
                    Console.WriteLine($"despatch {row("DespatchRef")}: freight code {row("ProductFreightCodeCode")} cost {row("Cost")}")
                Next
            End Using
        Next
        Return If(message = "", 0, 1)
    End Function

    ''' <summary>
    ''' The records the file import examples' files name: master.sql's, then file-imports.sql beside the file, run
    ''' once (on a catalog without freight code TRAYFC).
    ''' </summary>
    Public Sub FileImportRecords(ByVal sysArgs As ISystemArguments, ByVal file As String)
        Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(file))
        ExampleRecords.Master(sysArgs, folder)
        If New ProductFreightCode(sysArgs).OpenRecordByProductFreightCodeCode("TRAYFC").IsSuccessful Then Return
        Dim script As String = IO.File.ReadAllText(IO.Path.Combine(folder, "file-imports.sql"))
        For Each statement In Text.RegularExpressions.Regex.Split(script, "^GO\s*$", Text.RegularExpressions.RegexOptions.Multiline)
            If statement.Contains("INSERT") OrElse statement.Contains("UPDATE") Then sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand(statement))
        Next
    End Sub

End Module
