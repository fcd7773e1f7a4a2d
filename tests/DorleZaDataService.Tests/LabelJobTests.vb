' Tests the hosted service's label, pallet card and inner label printing, the handhelds' pack scan
' and bin card receipt, and packaging receipts, all through the fixture's SOAP channel. Each test
' first makes its rows with business objects in the catalog that every test of the class shares.
' It then calls the service and reads the outcome back, either from the catalog or from a folder:
' the label printer process's LabelFolder, or a temporary folder named by a Driver printer's
' NetworkShare. Several calls finish printing after they answer, so NewFiles polls a folder until
' the expected number of files appears. NewLabels then deletes the labels it read, so no test that
' counts every file in LabelFolder sees them.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packing line's label and pallet card jobs, the handhelds' pack scan and bin receipt, receipt uploads and
''' packaging receipts over SOAP, each on rows made for it in the hosted service's catalog.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub PalletTypePrintJobFillsANewPalletOfTheChosenTypeLabelsItsPacksAndRefusesAProductWithoutUnits()
        Dim args = _host.App.SysArgs
        ' The printer listens on the fixture's label printer port, so the label type's jobs reach
        ' LabelFolder; the pack job uses this label type, and the station area below names this
        ' printer.
        Dim labels = NewStarNetLabelType()
        Dim job As PackJob = NewPackJob(CInt(labels.LabelType.ID))
        ' The code carries the product's id, which is new for each NewPackJob, so this pallet
        ' type's code differs from those of other tests in the shared catalog.
        Dim crates As New PalletType(args) With {.PalletTypeCode = $"C{job.ProductId}", .PalletTypeDescription = "Crate pallet"}
        HostedServiceFixture.Succeeded(crates.SaveRecord())
        ' The tablet prompts for the pallet type and quantity; the job prints its pack labels.
        job.PromptForPalletType = True
        job.PromptForPackQuantity = True
        job.PrintPackLabels = True
        HostedServiceFixture.Succeeded(job.SaveRecord())
        Dim area As New PrintingStationArea(args) With {.PrintingStationAreaName = "Outlet 2", .PrinterId = CInt(labels.Printer.ID)}
        HostedServiceFixture.Succeeded(area.SaveRecord())
        ' Files already in LabelFolder are noted, so NewLabels takes only the labels this call
        ' produces.
        Dim before As String() = IO.Directory.GetFiles(_host.LabelFolder)

        Dim errMsg As String = ""
        ' errMsg comes back filled through the channel and serves as the assertion's message on
        ' failure; the quantity argument 2 is matched by the two packs and two labels checked
        ' below.
        Assert.True(_host.Service.RequestPrintJobWithPalletType(CInt(area.ID), CInt(job.ID), 1, errMsg, 2, 0D, CInt(crates.ID)), errMsg)
        ' The job is given a new pallet of the chosen type, which two packs fill on a background task after the answer.
        HostedServiceFixture.Succeeded(job.OpenRecord(CInt(job.ID)))
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(job.PalletId))
        Assert.Equal(CInt(crates.ID), pallet.PalletTypeId)
        Dim packs As List(Of Pack) = Nothing
        ' Up to 60 polls at half-second intervals, about 30 seconds, because the packs are made
        ' after the call has answered; the loop exits early once two packs are on the pallet.
        For wait As Integer = 1 To 60
            packs = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = job.PalletId})
            If packs.Count >= 2 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Equal(2, packs.Count)
        ' Their labels, one StarNet job a pack, reach the station's printer.
        Dim sent As String() = NewLabels(before, 2)
        Assert.Equal(2, sent.Length)
        ' Each label starts with character 2 and then "1|1|", followed by the template's ID (not
        ' its EvdaniaLabelId "7") and two empty fields.
        Assert.All(sent, Sub(label) Assert.StartsWith(ChrW(2) & $"1|1|{labels.Template.ID}|||", label))

        ' A job that does not prompt, packing continuously a product with no units per pallet type, is refused.
        Dim unitless As PackJob = NewPackJob()
        ' Only the job differs from the first call: its new product has no ProductToPalletType row
        ' for the crate type, and its prompt flags are left unset.
        Assert.False(_host.Service.RequestPrintJobWithPalletType(CInt(area.ID), CInt(unitless.ID), 1, errMsg, 2, 0D, CInt(crates.ID)))
        Assert.Equal("No Product To Pallet Type record found.", errMsg)
    End Sub

    <Fact>
    Public Sub PackLabelsOfChosenPacksGoToThePrinterAndAnUnknownPrinterOrNoPacksAreRefused()
        Dim args = _host.App.SysArgs
        Dim labels = NewStarNetLabelType()
        Dim job As PackJob = NewPackJob(CInt(labels.LabelType.ID))
        Dim errMsg As String = "", first As Pack = Nothing, second As Pack = Nothing
        ' The packs are made directly through the business object, not by the service; CreatePacks
        ' fills first and second ByRef with the new instore packs.
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, first, PackStatus.PackStatusIndex.Instore))
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, second, PackStatus.PackStatusIndex.Instore))
        Dim before As String() = IO.Directory.GetFiles(_host.LabelFolder)

        ' The printer is named directly by its id instead of through a station area; the ids of
        ' the two packs give two labels.
        Assert.True(_host.Service.PrintPackLabels({CInt(first.ID), CInt(second.ID)}, CInt(labels.Printer.ID), 0, errMsg, 0, CInt(labels.LabelType.ID), "ICA7"), errMsg)
        Dim sent As String() = NewLabels(before, 2)
        Assert.Equal(2, sent.Length)
        Assert.All(sent, Sub(label) Assert.StartsWith(ChrW(2) & $"1|1|{labels.Template.ID}|||", label))

        ' An id with no printer row fails on opening the printer, before any pack is printed.
        Assert.False(_host.Service.PrintPackLabels({CInt(first.ID)}, 999999, 0, errMsg, 0, CInt(labels.LabelType.ID), ""))
        Assert.Equal("Error printing pack labels: Unable to open printer record.", errMsg)
        ' An empty id array is refused with its own message, even though the printer and label
        ' type are valid.
        Assert.False(_host.Service.PrintPackLabels({}, CInt(labels.Printer.ID), 0, errMsg, 0, CInt(labels.LabelType.ID), ""))
        Assert.Equal("Error printing pack labels: No packs selected for printing.", errMsg)
    End Sub

    <Fact>
    Public Sub PalletCardsPrintThroughTheUsersMappedPrinterAreRecordedAndAnUnmappedFormatRefused()
        Dim args = _host.App.SysArgs
        ' The folder is named after the catalog and removed in Finally, even when an assertion
        ' fails.
        Dim cards As String = IO.Path.Combine(IO.Path.GetTempPath(), $"{_host.Catalog}cards")
        IO.Directory.CreateDirectory(cards)
        Try
            ' A printer that names a folder, and two card formats (full and temp) that the device user 1 prints on it.
            Dim printer As New Printer(args) With {.PrinterCode = "PC1", .PrinterDescription = "Pallet cards", .NetworkShare = cards,
                .PrinterTypeId = PrinterType.PrinterTypeIndex.Driver}
            ' A Driver printer with a NetworkShare prints its cards as files in that folder, which
            ' the test reads back as text.
            HostedServiceFixture.Succeeded(printer.SaveRecord())
            ' Card type 2 goes with FULL1 and type 1 with TEMP1; the PrintPalletCards call below
            ' passes the same two numbers.
            Dim full As PalletCardFormat = NewCardFormat("FULL1", 2, CInt(printer.ID))
            Dim temp As PalletCardFormat = NewCardFormat("TEMP1", 1, CInt(printer.ID))
            ' The user's stored mapping is saved again unchanged, not refused as a duplicate of itself.
            Dim mapped As New PrinterPalletCardFormatMap.FilterArguments
            ' The "=" filter on the format id selects the map that NewCardFormat saved for FULL1
            ' and user 1.
            mapped.PalletCardFormatId("=") = CInt(full.ID)
            Dim map As New PrinterPalletCardFormatMap(args)
            HostedServiceFixture.Succeeded(map.OpenRecordByFilterArguments(mapped))
            HostedServiceFixture.Succeeded(map.SaveRecord())
            ' Two pallets, each holding a pack of a pack job.
            Dim job As PackJob = NewPackJob()
            Dim numbers As New List(Of String), palletIds As New List(Of Integer)
            For i As Integer = 1 To 2
                Dim errMsg As String = "", pack As Pack = Nothing, allowMixed As Boolean, palletId As Integer
                HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, pack, PackStatus.PackStatusIndex.Instore))
                ' CreateNewPallet answers the new pallet's number and fills allowMixed and
                ' palletId ByRef; the -1 passes no pallet type.
                numbers.Add(_host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId))
                palletIds.Add(palletId)
                Dim scanned As DataTable = Nothing, failed As Boolean
                ' Scanning the pack's LookupField puts the job's product on the pallet, which the
                ' card's Product line prints.
                Assert.True(_host.Service.ScanPacksToPallet(numbers.Last(), {pack.LookupField}, allowMixed, errMsg, scanned, True, "station1", False, failed), errMsg)
            Next

            Dim cardErr As String = ""
            ' PrintPalletCard answers "True" or "False" as text; its last argument 1 matches the
            ' AppUserId of the maps that NewCardFormat saves.
            Assert.True("True" = _host.Service.PrintPalletCard(cardErr, palletIds(0), 2, CInt(full.ID), 1), cardErr)
            ' The folder was empty before this print, so an empty before list is enough.
            Dim printed As String() = NewFiles(cards, {}, 1)
            ' Assert.Single both checks that exactly one file arrived and returns its text;
            ' printed(0) is that same text.
            Assert.Contains($"Pallet {numbers(0)}", Assert.Single(printed))
            Assert.Contains($"Product {job.Product.ProductCode}", printed(0))
            ' The print job is recorded against the pallet: its card type, format, printer and folder.
            Dim recorded = New TransPalletPrintJob(args).ListAsTransPalletPrintJobsByPalletId(palletIds(0), Constants.EmptyDateValue)
            Dim record As TransPalletPrintJob = Assert.Single(recorded)
            Assert.Equal((2, CInt(full.ID), CInt(printer.ID), cards), (record.PalletCardTypeId, record.PalletCardFormatId, record.PrinterId, record.NetworkShare))

            ' Both pallets on a full and a temp card: a print job each, both pallets on each.
            Dim names As String() = IO.Directory.GetFiles(cards)
            ' Because the layout repeats its detail band once per pallet line, each of the two
            ' printed files names both pallet numbers.
            Assert.True("True" = _host.Service.PrintPalletCards(cardErr, 2, 1, CInt(full.ID), CInt(temp.ID), palletIds.ToArray(), 1), cardErr)
            printed = NewFiles(cards, names, 2)
            Assert.Equal(2, printed.Length)
            Assert.All(printed, Sub(card) Assert.True(card.Contains($"Pallet {numbers(0)}") AndAlso card.Contains($"Pallet {numbers(1)}"), card))

            ' Format id 999999 has no map for user 1, so the call is refused when the map is
            ' opened and nothing is printed.
            Assert.Equal("False", _host.Service.PrintPalletCard(cardErr, palletIds(0), 2, 999999, 1))
            Assert.StartsWith("Error opening printer map for pallet card format and device user:", cardErr)
        Finally
            IO.Directory.Delete(cards, True)
        End Try
    End Sub

    <Fact>
    Public Sub InnerLabelsOfAPackJobPrintItsQuantityOnTheSecondaryPrinterAndAJobWithoutALabelTypeIsRefused()
        Dim args = _host.App.SysArgs
        Dim inner As String = IO.Path.Combine(IO.Path.GetTempPath(), $"{_host.Catalog}inner")
        IO.Directory.CreateDirectory(inner)
        Try
            ' A station area whose secondary printer names a folder, and a job of two inner labels of a label type that prints its packrun.
            Dim printer As New Printer(args) With {.PrinterCode = "PI1", .PrinterDescription = "Inner labels", .NetworkShare = inner,
                .PrinterTypeId = PrinterType.PrinterTypeIndex.Driver}
            HostedServiceFixture.Succeeded(printer.SaveRecord())
            ' The report layout has one label, bound to PackrunCode, with the format "Packrun
            ' {0}"; it is stored as base64 of its UTF-8 text.
            Dim layout = <Control Type="DevExpress.XtraReports.UI.XtraReport">
                             <Control Type="DevExpress.XtraReports.UI.DetailBand" Name="Detail">
                                 <Control Type="DevExpress.XtraReports.UI.XRLabel" Name="Run">
                                     <Binding Property="Text" DataMember="PackrunCode" FormatString="Packrun {0}"/>
                                 </Control>
                             </Control>
                         </Control>
            Dim labelType As New LabelType(args) With {.LabelTypeDescription = "Inner bag", .LayoutDefinition = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(layout.ToString()))}
            HostedServiceFixture.Succeeded(labelType.SaveRecord())
            Dim job As PackJob = NewPackJob()
            ' The layout goes in as the job's secondary label type, with two inner labels per
            ' print.
            job.SecondaryLabelTypeId = CInt(labelType.ID)
            job.InnerLabelQuantity = 2
            HostedServiceFixture.Succeeded(job.SaveRecord())
            ' The area names only a secondary printer, so the file that arrives in the inner
            ' folder shows that inner labels use that printer.
            Dim area As New PrintingStationArea(args) With {.PrintingStationAreaName = "Inner bags", .SecondaryPrinterId = CInt(printer.ID)}
            HostedServiceFixture.Succeeded(area.SaveRecord())
            Dim run As New Packrun(args)
            ' The packrun is opened so that the text printed for PackrunCode can be matched
            ' against its DescriptionField.
            HostedServiceFixture.Succeeded(run.OpenRecord(job.PackrunId))

            Dim errMsg As String = ""
            Assert.True(_host.Service.PrintInnerLabels(CInt(area.ID), CInt(job.ID), 1, False, errMsg), errMsg)
            Dim printed As String = Assert.Single(NewFiles(inner, {}, 1))
            ' Splitting on the phrase gives one piece more than the number of times it occurs: two
            ' occurrences give three pieces, and 3 − 1 = 2 matches InnerLabelQuantity.
            Assert.Equal(2, printed.Split({$"Packrun {run.DescriptionField}"}, StringSplitOptions.None).Length - 1)

            ' A fresh job from NewPackJob has no secondary label type, so the label type cannot be
            ' opened and the call fails.
            Assert.False(_host.Service.PrintInnerLabels(CInt(area.ID), CInt(NewPackJob().ID), 1, True, errMsg))
            Assert.StartsWith("Unable to open Label Type record:", errMsg)
        Finally
            IO.Directory.Delete(inner, True)
        End Try
    End Sub

    <Fact>
    Public Sub AHandHeldScansAPackOntoAPalletAndIsRefusedAnUnknownPack()
        Dim args = _host.App.SysArgs
        Dim errMsg As String = "", pack As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, pack, PackStatus.PackStatusIndex.Instore))
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "handheld1", -1, _host.FacilityId)

        ' The ReturnStructure is passed ByRef and comes back holding errMsg and returnData.
        Dim answer As New DorleZaDataService.PrintingService.ReturnStructure
        Assert.True("True" = _host.Service.ScanPackToPalletHandHeld(number, pack.LookupField, True, "handheld1", False, allowMixed, answer), answer.errMsg)
        Assert.Equal({pack.LookupField}, New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId}).Select(Function(p) p.LookupField))
        ' returnData holds a row for each pack now on the pallet, keyed by PackNumber.
        Assert.Equal({pack.LookupField}, answer.returnData.AsEnumerable().Select(Function(r) CStr(r("PackNumber"))))

        ' A new structure is used so that the NotEmpty check below cannot be satisfied by a
        ' message left over from the first call.
        answer = New DorleZaDataService.PrintingService.ReturnStructure
        Assert.Equal("False", _host.Service.ScanPackToPalletHandHeld(number, "NOPACK1", True, "handheld1", False, allowMixed, answer))
        Assert.NotEmpty(answer.errMsg)
    End Sub

    <Fact>
    Public Sub AHandHeldScansABinCardOntoAReceiptAndIsRefusedTheSameCardAgain()
        Dim args = _host.App.SysArgs
        ' A grower's planting harvested into bins, whose cards 127000-127009 were printed by the facility's packer (code 12).
        Dim grower As New Supplier(args) With {.SupplierCode = "G17", .DescriptionField = "Grower Seventeen"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        Dim block As New SupplierModule(args) With {.SupplierId = CInt(grower.ID), .SupplierModuleCode = "M17", .SupplierModuleDescription = "Block seventeen"}
        HostedServiceFixture.Succeeded(block.SaveRecord())
        Dim planting As New Planting(args)
        planting.AddNew()
        planting.PlantingCode = "PL-G17"
        planting.PlantedDate = Today.AddYears(-1)
        planting.SupplierModuleId = CInt(block.ID)
        HostedServiceFixture.Succeeded(planting.SaveRecord())
        Dim job As PackJob = NewPackJob()
        Dim bins As New PalletType(args) With {.PalletTypeCode = "BIN17", .PalletTypeDescription = "Field bin"}
        HostedServiceFixture.Succeeded(bins.SaveRecord())
        Dim harvest As New HarvestEvent(args) With {.HarvestEventDate = Today, .PlantingId = CInt(planting.ID), .ProductId = job.ProductId,
            .PalletTypeId = CInt(bins.ID), .FacilityId = _host.FacilityId}
        HostedServiceFixture.Succeeded(harvest.SaveRecord())
        Dim site As New Facility(args)
        HostedServiceFixture.Succeeded(site.OpenRecord(_host.FacilityId))
        ' Card numbers are the packer code 12 put ahead of 7000 to 7009, so the 127001 scanned
        ' below is the second card of this print job.
        HostedServiceFixture.Succeeded(New BinCardPrintJob(args) With {.HarvestEventId = CInt(harvest.ID), .PackerId = site.PackerId,
            .StartPalletNumber = 7000, .EndPalletNumber = 7009, .QuantityPrinted = 10, .PrintedDate = Today}.SaveRecord())
        Dim receiptId As Integer, receiptNumber As String = ""
        ' An empty answer means success; receiptId and receiptNumber are filled ByRef.
        Assert.Equal("", _host.Service.CreateNewReceipt(receiptId, CInt(grower.ID), Today, receiptNumber, _host.FacilityId, "", "", "", -1, -1, -1, Today, True))
        ' One scanned pack row with PickerId -1, that is, a pack with no picker.
        Dim scannedPacks As New DataTable("Packs")
        scannedPacks.Columns.Add("PackNumber", GetType(String))
        scannedPacks.Columns.Add("PickerId", GetType(Integer))
        scannedPacks.Rows.Add("FP7001", -1)

        Dim requiresUnits As Boolean = True, units As Decimal = 1D, requiresWeight As Boolean
        Dim answer As New DorleZaDataService.PrintingService.ReturnStructure
        ' requiresUnits, units and requiresWeight are passed ByRef; returnString carries the
        ' description of the harvest's product, the one NewPackJob made.
        Assert.True("True" = _host.Service.CreateReceiptedBinUnitsHandHeld(receiptId, "127001", False, -1, scannedPacks, 0D, requiresUnits, units, requiresWeight, answer), answer.errMsg)
        Assert.Equal("Apples 18kg", answer.returnString)
        Dim bin As New Pallet(args)
        HostedServiceFixture.Succeeded(bin.OpenRecordByPalletNumber("127001"))
        Assert.Equal(receiptId, bin.InwardsReceiptId)
        ' The bin is created on the receipt and holds the scanned pack FP7001.
        Assert.Equal({"FP7001"}, bin.Packs.Select(Function(p) p.LookupField))

        answer = New DorleZaDataService.PrintingService.ReturnStructure
        ' The same card scanned a second time is refused even without a pack table, because its
        ' bin already exists.
        Assert.Equal("False", _host.Service.CreateReceiptedBinUnitsHandHeld(receiptId, "127001", False, -1, Nothing, 0D, requiresUnits, units, requiresWeight, answer))
        Assert.Equal("Error scanning bin card: record already exists.", answer.errMsg)
    End Sub

    <Fact>
    Public Sub APackagingReceiptIsSavedWithItsMaterialsOneDeletedAndAnUnknownOneRefused()
        Dim args = _host.App.SysArgs
        Dim supplier As New PackagingMaterialSupplier(args) With {.PackagingMaterialSupplierCode = "PMS1", .PackagingMaterialSupplierDescription = "Carton Co"}
        HostedServiceFixture.Succeeded(supplier.SaveRecord())
        Dim cartons As New PackagingMaterial(args) With {.PackagingMaterialCode = "CTN18", .PackagingMaterialDescription = "Carton 18kg"}
        HostedServiceFixture.Succeeded(cartons.SaveRecord())
        Dim lids As New PackagingMaterial(args) With {.PackagingMaterialCode = "LID18", .PackagingMaterialDescription = "Carton lid"}
        HostedServiceFixture.Succeeded(lids.SaveRecord())
        ' The table is returned through the channel with each row completed, including a
        ' ReceiptNumber column read below.
        Dim lines As New DataTable("Materials")
        lines.Columns.Add("PackagingMaterialId", GetType(Integer))
        lines.Columns.Add("Quantity", GetType(Integer))
        lines.Rows.Add(CInt(cartons.ID), 100)
        lines.Rows.Add(CInt(lids.ID), 50)

        ' A receipt id of 0 makes a new receipt; the new id comes back ByRef.
        Dim receiptId As Integer = 0
        Assert.Equal("", _host.Service.SavePackagingMaterialReceipt(receiptId, _host.FacilityId, CInt(supplier.ID), Today, "PO77", "Dock 2", lines))
        Dim receipt As New PackagingMaterialReceipt(args)
        HostedServiceFixture.Succeeded(receipt.OpenRecord(receiptId))
        Assert.Equal((_host.FacilityId, CInt(supplier.ID), "PO77", "Dock 2"), (receipt.FacilityId, receipt.PackagingMaterialSupplierId, receipt.PoNumber, receipt.Comment))
        ' The answer is the receipt as saved: its number and a row a material.
        Assert.All(lines.AsEnumerable(), Sub(r) Assert.Equal(receipt.ReceiptNumber, CStr(r("ReceiptNumber"))))
        ' Quantities are sent as integers but read through CDec with the "0" format, so either 100
        ' or 100.00 compares as "100"; sorting makes the check independent of row order.
        Assert.Equal({$"{cartons.ID}:100", $"{lids.ID}:50"}, lines.AsEnumerable().Select(Function(r) $"{r("PackagingMaterialId")}:{CDec(r("Quantity")):0}").OrderBy(Function(s) s))

        ' The tablet's lists: the facility's recent receipts, the suppliers and the materials.
        Assert.Contains(receiptId, _host.Service.FetchPackagingMaterialReceiptList(_host.FacilityId).AsEnumerable().Select(Function(r) CInt(r("ID"))))
        ' Column 1 of the supplier and material lists holds their codes.
        Assert.Contains("PMS1", _host.Service.LoadPackagingMaterialSuppliers().AsEnumerable().Select(Function(r) CStr(r(1))))
        Assert.Contains("LID18", _host.Service.LoadPackagingMaterials().AsEnumerable().Select(Function(r) CStr(r(1))))

        Assert.Equal("", _host.Service.DeletePackagingMaterial(receiptId, CInt(lids.ID)))
        ' After one material is deleted, only the cartons line remains on the receipt.
        Assert.Equal({CInt(cartons.ID)}, _host.Service.LoadPackagingMaterialReceiptData(receiptId).AsEnumerable().Select(Function(r) CInt(r("PackagingMaterialId"))))
        ' Deleting the lids line a second time fails, because its line is no longer there.
        Assert.StartsWith("Error opening packaging material record:", _host.Service.DeletePackagingMaterial(receiptId, CInt(lids.ID)))
        ' An id with no receipt and no lines table gives a non-empty error instead of a saved
        ' receipt.
        Assert.NotEmpty(_host.Service.SavePackagingMaterialReceipt(999999, _host.FacilityId, CInt(supplier.ID), Today, "PO78", "", Nothing))
    End Sub

    ''' <summary>A StarNet printer (the label printer stand-in) and a fixed label type of a template.</summary>
    Private Function NewStarNetLabelType() As (Printer As Printer, Template As FixedLabelTemplate, LabelType As LabelType)
        Dim args = _host.App.SysArgs
        ' Six hex characters of a new Guid make the printer, template and label type codes
        ' distinct for each call within the shared catalog.
        Dim code As String = Guid.NewGuid().ToString("N").Substring(0, 6)
        ' Its IP address and port are those of the label printer process; its EvdaniaId "1" and
        ' the template's ID appear at the head of every label the tests check.
        Dim printer As New Printer(args) With {.PrinterCode = $"LP{code}", .PrinterDescription = $"Labels {code}", .NetworkShare = "",
            .PrinterTypeId = PrinterType.PrinterTypeIndex.iStar_Local, .EvdaniaId = "1", .IpAddress = "127.0.0.1", .Port = _host.LabelPrinterPort}
        HostedServiceFixture.Succeeded(printer.SaveRecord())
        Dim template As New FixedLabelTemplate(args) With {.FixedLabelTemplateDescription = $"Carton {code}", .EvdaniaLabelId = "7"}
        HostedServiceFixture.Succeeded(template.SaveRecord())
        Dim labelType As New LabelType(args) With {.LabelTypeDescription = $"Carton {code}", .FixedLabel = True, .FixedLabelTemplateId = CInt(template.ID)}
        HostedServiceFixture.Succeeded(labelType.SaveRecord())
        Return (printer, template, labelType)
    End Function

    ''' <summary>
    ''' A card format of a type whose layout prints a line a pallet line (its pallet and product), mapped to the
    ''' printer for the device user 1.
    ''' </summary>
    Private Function NewCardFormat(code As String, cardTypeId As Integer, printerId As Integer) As PalletCardFormat
        ' The detail band prints one line per pallet line, giving the pallet number and product
        ' code with the prefixes that the card tests search for.
        Dim layout = <Control Type="DevExpress.XtraReports.UI.XtraReport">
                         <Control Type="DevExpress.XtraReports.UI.DetailBand" Name="Detail">
                             <Control Type="DevExpress.XtraReports.UI.XRLabel" Name="Pallet">
                                 <Binding Property="Text" DataMember="PalletNumber" FormatString="Pallet {0}"/>
                             </Control>
                             <Control Type="DevExpress.XtraReports.UI.XRLabel" Name="Product">
                                 <Binding Property="Text" DataMember="ProductCode" FormatString="Product {0}"/>
                             </Control>
                         </Control>
                     </Control>
        Dim format As New PalletCardFormat(_host.App.SysArgs) With {.PalletCardFormatCode = code, .PalletCardFormatDescription = code,
            .PalletCardTypeId = cardTypeId, .LayoutDefinition = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(layout.ToString()))}
        HostedServiceFixture.Succeeded(format.SaveRecord())
        ' The map ties the format to the printer for user 1, the user that the card calls pass;
        ' without it the "Error opening printer map" refusal follows.
        HostedServiceFixture.Succeeded(New PrinterPalletCardFormatMap(_host.App.SysArgs) With {.PalletCardFormatId = CInt(format.ID), .PrinterId = printerId, .AppUserId = 1}.SaveRecord())
        Return format
    End Function

    ''' <summary>The labels that reach the label printer after those named in before (waiting for count of them), taken out of its folder.</summary>
    Private Function NewLabels(before As String(), count As Integer) As String()
        ' The read labels are deleted afterwards, so LabelFolder holds none of them when another
        ' test counts every file in it.
        Dim sent As String() = NewFiles(_host.LabelFolder, before, count)
        For Each f In IO.Directory.GetFiles(_host.LabelFolder).Except(before)
            IO.File.Delete(f)
        Next
        Return sent
    End Function

    ''' <summary>The text of the files that reach a folder after those named in before, waiting up to 30 s for count of them.</summary>
    Private Shared Function NewFiles(folder As String, before As String(), count As Integer) As String()
        Dim found As String() = {}
        For wait As Integer = 1 To 60
            ' Files are sorted by name so that the returned texts come in a stable order.
            found = IO.Directory.GetFiles(folder).Except(before).OrderBy(Function(f) f).ToArray()
            If found.Length >= count Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' After count is reached, or after about 30 s without it, the wait continues another half
        ' second and then the folder is listed again, so the answer can hold more than count
        ' files; the callers' Length checks catch any extra.
        Threading.Thread.Sleep(500)
        Return IO.Directory.GetFiles(folder).Except(before).OrderBy(Function(f) f).Select(Function(f) IO.File.ReadAllText(f)).ToArray()
    End Function

End Class
