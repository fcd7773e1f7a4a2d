' Tests the service's palletising, pack scanning, bin filling, pallet weight, temperature,
' receipt, picker sync, rework, label printing, bin print and tipping calls over the fixture's
' channel, and also some business object calls (pallet pack list, pack job list, pack deletion).
' Each test makes its own rows in the shared catalog, most of them starting from NewPackJob.
' Failure shows up in one of four ways: a Boolean with a ByRef message, a "True"/"False" string, a
' returned message that is empty on success, or a FaultException; the tests check whichever one
' each call uses. A Registry setting a test turns on is turned back off in Finally, and
' NextReceiptNumber is set at the start of each test that reads it. Calls that finish on a
' background task are polled for up to about 30 seconds.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packing line's jobs over SOAP, each on rows made for it in the hosted service's catalog.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub PalletisingCreatesAPalletChangesItsTypeAndRefusesAnUnknownNumberOrType()
        Dim allowMixed As Boolean, palletId As Integer
        ' The -1 passes no pallet type; the answer is the pallet's number, and its id comes back
        ' ByRef.
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        Dim pallet As New Pallet(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        Assert.Equal(number, pallet.PalletNumber)
        Assert.Equal(_host.FacilityId, pallet.FacilityId)

        Dim errMsg As String = "", packs As DataTable = Nothing, foundId As Integer
        ' GetScannedPallet answers "True" or "False" as text and returns the pallet's id and pack
        ' table ByRef.
        Assert.True("True" = _host.Service.GetScannedPallet(number, allowMixed, errMsg, packs, foundId), errMsg)
        Assert.Equal(palletId, foundId)
        Assert.Equal("False", _host.Service.GetScannedPallet("999999999", allowMixed, errMsg, packs, foundId))
        Assert.StartsWith("Error fetching pallet:", errMsg)

        ' Its pallet type changed by code, and an unknown code refused.
        Dim bins As New PalletType(_host.App.SysArgs) With {.PalletTypeCode = "B1", .PalletTypeDescription = "Bulk bin"}
        HostedServiceFixture.Succeeded(bins.SaveRecord())
        ' The type is given by its code, "B1", and is resolved to the row saved just before.
        Assert.True(_host.Service.UpdatePalletType(number, "B1", errMsg), errMsg)
        ' The pallet is reopened to read the type that the service wrote to its row.
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        Assert.Equal(CInt(bins.ID), pallet.PalletTypeId)
        Assert.False(_host.Service.UpdatePalletType(number, "NOTYPE", errMsg))
        Assert.NotEmpty(errMsg)
        ' errMsg is cleared so that the NotEmpty check below proves the unknown-pallet call set
        ' its own message.
        errMsg = ""
        Assert.False(_host.Service.UpdatePalletType("999999999", "B1", errMsg))
        Assert.NotEmpty(errMsg)
    End Sub

    <Fact>
    Public Sub ScanningPacksOntoAPalletMovesThemAndRefusesAnUnknownPack()
        Dim args = _host.App.SysArgs
        ' Two instore packs of a pack job, on no pallet, and a new pallet.
        Dim job As PackJob = NewPackJob()
        Dim errMsg As String = "", first As Pack = Nothing, second As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, first, PackStatus.PackStatusIndex.Instore))
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, second, PackStatus.PackStatusIndex.Instore))
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)

        Dim palletPacks As DataTable = Nothing, failedRepalletisation As Boolean
        ' ScanPackToPallet answers as text, while ScanPacksToPallet below answers as a Boolean, so
        ' the two are asserted differently.
        Assert.True("True" = _host.Service.ScanPackToPallet(number, first.LookupField, allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation), errMsg)
        Assert.True(_host.Service.ScanPacksToPallet(number, {second.LookupField}, allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation), errMsg)
        Dim onPallet = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId})
        ' Both sides are sorted, so the comparison does not depend on listing order.
        Assert.Equal({first.LookupField, second.LookupField}.OrderBy(Function(n) n), onPallet.Select(Function(p) p.LookupField).OrderBy(Function(n) n))
        ' The answer lists the packs just scanned; the pallet's lines roll up its two packs.
        Assert.Equal({second.LookupField}, palletPacks.AsEnumerable().Select(Function(r) CStr(r("PackNumber"))))
        Dim lines = New PalletLine(args).ListAsPalletLinesByPalletId(palletId, Torvovia.Interfaces.Constants.EmptyDateValue)
        ' Two packs of one product make a single pallet line of Quantity 2.
        Assert.Equal(2D, Assert.Single(lines).Quantity)

        Assert.Equal("False", _host.Service.ScanPackToPallet(number, "NOPACK1", allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation))
        Assert.NotEmpty(errMsg)
    End Sub

    <Fact>
    Public Sub BinFillingAddsAWeighedPackToABinDeletesItAndRefusesAnUnknownBin()
        Dim args = _host.App.SysArgs
        Dim job As PackJob = NewPackJob()
        Dim allowMixed As Boolean, binId As Integer
        ' The bin is an ordinary pallet made by CreateNewPallet; its number is what
        ' AddPackToPallet takes.
        Dim bin As String = _host.Service.CreateNewPallet(allowMixed, binId, "filler1", -1, _host.FacilityId)

        Dim errMsg As String = ""
        ' The pack is added with weight 12.5 and is recorded against the given job, as the tuple
        ' below checks.
        Assert.True(_host.Service.AddPackToPallet(bin, CInt(job.ID), 12.5D, errMsg, "", False), errMsg)
        Dim pack As Pack = Assert.Single(New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = binId}))
        Assert.Equal((CInt(job.ID), 12.5D), (pack.PackJobId, pack.Weight))
        ' The pack is deleted by its LookupField, the same number the handhelds scan.
        Assert.True(_host.Service.DeletePack(pack.LookupField, errMsg), errMsg)
        Assert.Empty(New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = binId}))

        Assert.False(_host.Service.AddPackToPallet("NOBIN1", CInt(job.ID), 12.5D, errMsg, "", False))
        Assert.NotEmpty(errMsg)
        ' Only the False answer is checked; errMsg still holds the text of the previous failure.
        Assert.False(_host.Service.DeletePack("NOPACK1", errMsg))
    End Sub

    <Fact>
    Public Sub PalletWeightIsSpreadOverThePacksLessTheTaresAndAnUnknownPalletRefused()
        Dim args = _host.App.SysArgs
        ' An instore pallet of an inwards product whose produce requires inwards weights, on a pallet type of tare 20, with two packs.
        Dim job As PackJob = NewPackJob()
        Dim produce As New Produce(args) With {.ProduceCode = $"W{job.ProductId}", .DescriptionField = "Kiwifruit",
            .PaymentMethodId = PaymentMethod.PaymentMethodIndex.Kg, .RequiresInwardsWeights = True}
        HostedServiceFixture.Succeeded(produce.SaveRecord())
        ' The product is opened from its row before changing, so the saved values are current when
        ' it is saved again.
        HostedServiceFixture.Succeeded(job.Product.OpenRecord(job.ProductId))
        job.Product.InwardsProduct = True
        job.Product.ProduceId = CInt(produce.ID)
        HostedServiceFixture.Succeeded(job.Product.SaveRecord())
        Dim type As New PalletType(args) With {.PalletTypeCode = $"T{job.ProductId}", .PalletTypeDescription = "Bin", .TareWeight = 20D}
        HostedServiceFixture.Succeeded(type.SaveRecord())
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "scale1", CInt(type.ID), _host.FacilityId)
        Dim errMsg As String = ""
        For i As Integer = 1 To 2
            ' The PalletId set before CreatePacks places each new pack on the pallet; Nothing is
            ' passed for the pack that would come back ByRef.
            HostedServiceFixture.Succeeded(New Pack(args) With {.PalletId = palletId}.CreatePacks(job, errMsg, Nothing, PackStatus.PackStatusIndex.Instore))
        Next
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
        pallet.ProductId = job.ProductId
        pallet.PalletTypeId = CInt(type.ID)
        HostedServiceFixture.Succeeded(pallet.SaveRecord())

        ' Gross 100 less the type's tare of 20 leaves 80, which is split over the two packs as 40
        ' each.
        Assert.Equal("", _host.Service.UpdatePalletWeight(number, 100D, Nothing))
        Dim packs = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId})
        Assert.Equal({40D, 40D}, packs.Select(Function(p) p.Weight))
        ' A weight that does not split into whole kilograms keeps its fraction on the pallet's packs.
        Assert.Equal("", _host.Service.UpdatePalletWeight(number, 100.5D, Nothing))
        ' 100.5 less tare 20 is 80.5, and the packs' total keeps the half kilogram.
        Assert.Equal(80.5D, pallet.PackWeight(True))
        ' The failure message for an unknown pallet includes the pallet number it was given.
        Assert.StartsWith("Error opening pallet NOPAL1:", _host.Service.UpdatePalletWeight("NOPAL1", 100D, Nothing))
    End Sub

    <Fact>
    Public Sub APalletsPackListCountsItsOwnPacksBesideThoseOfItsSourcePalletOnce()
        Dim args = _host.App.SysArgs
        Dim job As PackJob = NewPackJob()
        Dim errMsg As String = "", allowMixed As Boolean, sourceId As Integer, palletId As Integer
        ' Only the pallet ids are needed here, so the pallet numbers returned are discarded.
        _host.Service.CreateNewPallet(allowMixed, sourceId, "station1", -1, _host.FacilityId)
        _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        ' Two packs go on the source pallet and two on the pallet itself, in that order.
        For Each id As Integer In {sourceId, sourceId, palletId, palletId}
            HostedServiceFixture.Succeeded(New Pack(args) With {.PalletId = id}.CreatePacks(job, errMsg, Nothing, PackStatus.PackStatusIndex.Instore))
        Next
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        pallet.SourcePalletId = sourceId
        HostedServiceFixture.Succeeded(pallet.SaveRecord())

        Dim row As DataRow = Assert.Single(pallet.GetPalletPackList().AsEnumerable())
        ' Its own two packs plus the source's two give 4; the single row shows the packs are
        ' neither doubled nor split by pallet.
        Assert.Equal((job.ProductId, 4), (CInt(row("ProductId")), CInt(row("Quantity"))))
    End Sub

    <Fact>
    Public Sub PalletTemperaturesAreListedWrittenAndRemovedAndAnUnknownPalletRefused()
        Dim args = _host.App.SysArgs
        ' A pallet of a product on a pallet type whose temperature set holds one type, "Pulp".
        Dim tempSet As New TemperatureSet(args) With {.Code = "TS1", .Description = "Coolstore"}
        HostedServiceFixture.Succeeded(tempSet.SaveRecord())
        Dim pulp As New TemperatureType(args) With {.Code = "PULP", .Description = "Pulp", .Initial = "P", .SortOrder = 1}
        HostedServiceFixture.Succeeded(pulp.SaveRecord())
        HostedServiceFixture.Succeeded(New TemperatureSetToTemperatureType(args) With {.TemperatureSetId = CInt(tempSet.ID), .TemperatureTypeId = CInt(pulp.ID)}.SaveRecord())
        ' The pallet type points at the temperature set, so a pallet of this type is offered the
        ' set's one temperature type.
        Dim type As New PalletType(args) With {.PalletTypeCode = "TMP", .PalletTypeDescription = "Chilled", .TemperatureSetId = CInt(tempSet.ID)}
        HostedServiceFixture.Succeeded(type.SaveRecord())
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", CInt(type.ID), _host.FacilityId)
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        pallet.ProductId = NewPackJob().ProductId
        HostedServiceFixture.Succeeded(pallet.SaveRecord())

        ' The setting is written to the shared catalog, which the service reads, so
        ' EnableTemperatures answers True only after this line.
        Registry.AppReg(args).EnableTemperatures = True
        Try
            Assert.True(_host.Service.EnableTemperatures())
            ' The set's type to enter, a value written, then amended, then removed.
            Dim temps As DataTable = _host.Service.GetPalletTemperatureDt(number)
            Assert.Equal({"Pulp"}, temps.AsEnumerable().Select(Function(r) CStr(r("Description"))))
            ' A DBNull id marks a temperature type that has no stored value yet on this pallet.
            Assert.True(IsDBNull(temps.Rows(0)("PalletTemperatureId")))
            temps.Rows(0)("TemperatureValues") = 1.5D
            Assert.Equal("", _host.Service.CreatePalletTemperatures(number, temps))
            ' The table is fetched again so its row carries the stored id; sending 0.5 with that
            ' id leaves a single row of 0.5, not two.
            temps = _host.Service.GetPalletTemperatureDt(number)
            Assert.Equal(1.5D, CDec(temps.Rows(0)("TemperatureValues")))
            temps.Rows(0)("TemperatureValues") = 0.5D
            Assert.Equal("", _host.Service.CreatePalletTemperatures(number, temps))
            Dim stored = New PalletTemperature(args).ListAsPalletTemperaturesByPalletId(palletId, Torvovia.Interfaces.Constants.EmptyDateValue)
            Assert.Equal({0.5D}, stored.Select(Function(t) t.TemperatureValues))
            ' Sending a DBNull value for a stored row removes that row.
            temps.Rows(0)("TemperatureValues") = DBNull.Value
            Assert.Equal("", _host.Service.CreatePalletTemperatures(number, temps))
            Assert.Empty(New PalletTemperature(args).ListAsPalletTemperaturesByPalletId(palletId, Torvovia.Interfaces.Constants.EmptyDateValue))

            ' For an unknown pallet, GetPalletTemperatureDt throws a fault, whereas
            ' CreatePalletTemperatures below answers with a message.
            Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.GetPalletTemperatureDt("NOPAL1"))
            ' The row is reset to a new 1.0 reading, so the refusal comes from the pallet number
            ' and not from the row.
            temps.Rows(0)("PalletTemperatureId") = DBNull.Value
            temps.Rows(0)("TemperatureValues") = 1D
            Assert.StartsWith("Error opening pallet NOPAL1:", _host.Service.CreatePalletTemperatures("NOPAL1", temps))
        Finally
            Registry.AppReg(args).EnableTemperatures = False
        End Try
    End Sub

    <Fact>
    Public Sub BinReceiptingCreatesAReceiptWithTheNextReceiptNumberAndRefusesOneWithoutSupplier()
        ' The receipt takes the number "500", and the counter then moves to "501", as checked
        ' below.
        Registry.AppReg(_host.App.SysArgs).NextReceiptNumber = "500"
        Dim grower As New Supplier(_host.App.SysArgs) With {.SupplierCode = "G1", .DescriptionField = "Grower One"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        Dim receiptId As Integer, receiptNumber As String = ""
        ' The truck, a name and the external load reference L77 are passed; the -1 arguments pass
        ' no ids.
        Dim errors As String = _host.Service.CreateNewReceipt(receiptId, CInt(grower.ID), Today, receiptNumber, _host.FacilityId, "TRK1", "Dan", "L77", -1, -1, -1, Today, True)
        Assert.True(String.IsNullOrEmpty(errors), errors)
        Assert.Equal("500", receiptNumber)
        Dim receipt As New InwardsReceipt(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(receipt.OpenRecord(receiptId))
        Assert.Equal("TRK1", receipt.Truck)
        Assert.Equal("L77", receipt.ExternalLoadRef)
        Assert.Equal("501", Registry.AppReg(_host.App.SysArgs).NextReceiptNumber.ToString())
        ' A supplier of -1 makes receipt creation fail with the message given for the receipt
        ' type.
        Assert.Equal("Could not create Inwards Receipt: Supplier must be specified for receipt type 'From Supplier'.",
            _host.Service.CreateNewReceipt(receiptId, -1, Today, receiptNumber, _host.FacilityId, "", "", "", -1, -1, -1, Today, True))

        ' A handheld's offline receipt data is staged, unprocessed, against its receipt; an unknown receipt's against none.
        Assert.Equal("", _host.Service.UploadReceiptData("<Receipt><Bin>B1</Bin></Receipt>", "500"))
        Assert.Equal("", _host.Service.UploadReceiptData("<Receipt />", "NORECEIPT"))
        Dim staged = New OfflineReceiptSyncStaging(_host.App.SysArgs).ListAsOfflineReceiptSyncStagings()
        ' The list holds every staging row in the catalog; ordered by ID, the first upload comes
        ' first.
        Assert.Equal({(receiptId, "<Receipt><Bin>B1</Bin></Receipt>"), (-1, "<Receipt />")},
            staged.OrderBy(Function(r) CInt(r.ID)).Select(Function(r) (r.InwardsReceiptId, r.SerializedXmlData)))
        Assert.All(staged, Sub(r) Assert.Equal(OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncUnprocessed, CType(r.OfflineReceiptSyncStatusId, OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex)))
    End Sub

    <Fact>
    Public Sub PickerBinsSyncMakesTheSheetsReceiptAndReportsABinWithoutAPrintedBinCard()
        Registry.AppReg(_host.App.SysArgs).NextReceiptNumber = "700"
        Dim grower As New Supplier(_host.App.SysArgs) With {.SupplierCode = "G7", .DescriptionField = "Grower Seven"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        ' A picker sheet not yet synced: its receipt header, then one bin on it.
        Dim receiptDt As New DataTable("Receipt")
        ' Every column is text, including the ids.
        For Each c In {"Number", "SupplierId", "FacilityId", "ExternalLoadNumber", "TransportCompanyId", "IntendedRunTypeId"}
            receiptDt.Columns.Add(c, GetType(String))
        Next
        ' "<Unsynced>" in Number marks a sheet whose receipt has not yet been made.
        receiptDt.Rows.Add("<Unsynced>", grower.ID.ToString(), _host.FacilityId.ToString(), "SHEET7", "-1", "-1")
        Dim noPallets As DataTable = Nothing
        Assert.Equal("", _host.Service.SyncPickerBins(receiptDt, Nothing, Today, noPallets, Nothing))
        ' The table comes back through the channel with the new receipt's number, 700, in place of
        ' "<Unsynced>".
        Assert.Equal("700", receiptDt.Rows(0)("Number"))
        Dim receipt As New InwardsReceipt(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(receipt.OpenRecordByInwardsReceiptNumber("700"))
        Assert.Equal(CInt(grower.ID), receipt.SupplierId)
        Assert.Equal("SHEET7", receipt.ExternalLoadNumber)

        ' The synced sheet's bin 1299999: no bin card was printed for it, so it is reported back and not made.
        Dim palletDt As New DataTable("Pallets")
        For Each c In {"PalletNumber", "Packs", "PalletWeight", "PickRateId", "Success", "ErrorMsg", "ProductDescription"}
            palletDt.Columns.Add(c, GetType(String))
        Next
        ' Only the first four columns are given; Success and ErrorMsg are filled in by the call.
        palletDt.Rows.Add("1299999", "1", "0", "-1")
        ' The receipt table now holds 700, so this call finds the synced receipt and works only on
        ' the bin.
        Assert.Equal("", _host.Service.SyncPickerBins(receiptDt, Nothing, Today, palletDt, Nothing))
        Assert.Equal("False", palletDt.Rows(0)("Success"))
        Assert.StartsWith("Error opening print job for bin card 1299999:", CStr(palletDt.Rows(0)("ErrorMsg")))
        Dim bin As New Pallet(_host.App.SysArgs)
        Assert.NotEqual(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success, bin.OpenRecordByPalletNumber("1299999").Result)
        ' An unknown sheet's receipt is refused.
        receiptDt.Rows(0)("Number") = "NORECEIPT"
        ' The answer names the unknown receipt number, with no error detail after it.
        Assert.Equal("Error opening inwards receipt NORECEIPT", _host.Service.SyncPickerBins(receiptDt, Nothing, Today, palletDt, Nothing))
    End Sub

    <Fact>
    Public Sub AScannedBinCardMakesItsBinOnTheReceiptAndThePickersStatsCountItsPacks()
        Dim args = _host.App.SysArgs
        ' A grower's planting harvested into bins, whose cards 125000-125009 were printed by the facility's packer (code 12).
        Dim grower As New Supplier(args) With {.SupplierCode = "G9", .DescriptionField = "Grower Nine"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        Dim block As New SupplierModule(args) With {.SupplierId = CInt(grower.ID), .SupplierModuleCode = "M9", .SupplierModuleDescription = "Block nine"}
        HostedServiceFixture.Succeeded(block.SaveRecord())
        Dim planting As New Planting(args)
        planting.AddNew()
        planting.PlantingCode = "PL-G9"
        planting.PlantedDate = Today.AddYears(-1)
        planting.SupplierModuleId = CInt(block.ID)
        HostedServiceFixture.Succeeded(planting.SaveRecord())
        Dim job As PackJob = NewPackJob()
        Dim bins As New PalletType(args) With {.PalletTypeCode = "BIN9", .PalletTypeDescription = "Field bin"}
        HostedServiceFixture.Succeeded(bins.SaveRecord())
        Dim harvest As New HarvestEvent(args) With {.HarvestEventDate = Today, .PlantingId = CInt(planting.ID), .ProductId = job.ProductId,
            .PalletTypeId = CInt(bins.ID), .FacilityId = _host.FacilityId}
        HostedServiceFixture.Succeeded(harvest.SaveRecord())
        Dim site As New Facility(args)
        HostedServiceFixture.Succeeded(site.OpenRecord(_host.FacilityId))
        ' The packer code 12 put ahead of 5000 to 5009 gives cards 125000 to 125009; 125001 is
        ' inside this range, but 126001, that is 12 followed by 6001, is outside it.
        HostedServiceFixture.Succeeded(New BinCardPrintJob(args) With {.HarvestEventId = CInt(harvest.ID), .PackerId = site.PackerId,
            .StartPalletNumber = 5000, .EndPalletNumber = 5009, .QuantityPrinted = 10, .PrintedDate = Today}.SaveRecord())
        ' Two of its packs picked by Ann at rate A.
        Dim crew As New PickerGroup(args) With {.PickerGroupCode = "CREW9", .PickerGroupDescription = "Crew nine"}
        HostedServiceFixture.Succeeded(crew.SaveRecord())
        Dim ann As New Picker(args) With {.PickerCode = "ANN", .FirstName = "Ann", .LastName = "Lee", .PayrollCode = "901", .PickerGroupId = CInt(crew.ID)}
        HostedServiceFixture.Succeeded(ann.SaveRecord())
        Dim rateA As New PickRate(args) With {.PickRateCode = "A", .PickRateDescription = "Rate A"}
        HostedServiceFixture.Succeeded(rateA.SaveRecord())
        Dim receiptId As Integer, receiptNumber As String = ""
        Assert.Equal("", _host.Service.CreateNewReceipt(receiptId, CInt(grower.ID), Today, receiptNumber, _host.FacilityId, "", "", "", -1, -1, -1, Today, True))
        Dim scannedPacks As New DataTable("Packs")
        scannedPacks.Columns.Add("PackNumber", GetType(String))
        scannedPacks.Columns.Add("PickerId", GetType(Integer))
        ' Each scanned pack carries Ann's picker id, which the stats below count.
        scannedPacks.Rows.Add("FP9001", CInt(ann.ID))
        scannedPacks.Rows.Add("FP9002", CInt(ann.ID))

        Dim errMsg As String = "", requiresUnits As Boolean = True, units As Decimal = 2D, binDetail As DataTable = Nothing
        Dim requiresWeight As Boolean, product As String = ""
        ' Unlike the handheld call, this call returns its message, units, bin detail and product
        ' through ByRef parameters instead of a ReturnStructure.
        Assert.True("True" = _host.Service.CreateReceiptedBinUnits(errMsg, requiresUnits, units, binDetail, requiresWeight, receiptId,
            "125001", False, CInt(rateA.ID), scannedPacks, 0D, product, Nothing, "scanner1"), errMsg)
        Assert.Equal("Apples 18kg", product)
        Dim bin As New Pallet(args)
        HostedServiceFixture.Succeeded(bin.OpenRecordByPalletNumber("125001"))
        Assert.Equal(receiptId, bin.InwardsReceiptId)
        Assert.Equal({"FP9001", "FP9002"}, bin.Packs.Select(Function(p) p.LookupField).OrderBy(Function(n) n))
        ' The same card again, and a card of no print job, are refused.
        Assert.Equal("False", _host.Service.CreateReceiptedBinUnits(errMsg, requiresUnits, units, binDetail, requiresWeight, receiptId,
            "125001", False, CInt(rateA.ID), Nothing, 0D, product, Nothing, "scanner1"))
        Assert.Equal("Error scanning bin card: record already exists.", errMsg)
        Assert.Equal("False", _host.Service.CreateReceiptedBinUnits(errMsg, requiresUnits, units, binDetail, requiresWeight, receiptId,
            "126001", False, CInt(rateA.ID), Nothing, 0D, product, Nothing, "scanner1"))
        Assert.StartsWith("Error opening print job for bin card 126001:", errMsg)

        ' Today's stats of Ann's crew: her two packs at rate A.
        Dim stats As DataTable = _host.Service.FetchPickerStats(crew.ID.ToString())
        Dim row As DataRow = Assert.Single(stats.AsEnumerable())
        Assert.Equal(("Ann Lee", "ANN", "CREW9", "A", 2), (CStr(row("PickerName")), CStr(row("PickerCode")), CStr(row("PickerGroupCode")), CStr(row("PickRateCode")), CInt(row("PackCount"))))
        Assert.Empty(_host.Service.FetchPickerStats("999999").Rows)
    End Sub

    <Fact>
    Public Sub ReworkOpensRunsAddsAnInstorePackAndPalletAndRefusesUnknownPacks()
        Dim runId As Integer = _host.Service.CreateReworkRun()
        Dim run As New ReworkRun(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(run.OpenRecord(runId))
        Assert.Equal("1", run.ReworkRunCode)
        Assert.False(run.Completed)
        ' An unknown pack number makes WastePack throw a fault instead of answering.
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.WastePack(runId, "NOPACK1"))

        ' An instore pack joins the run, not yet processed; the same pack again, and an unknown one, are refused.
        Dim errMsg As String = "", pack As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(_host.App.SysArgs).CreatePacks(NewPackJob(), errMsg, pack, PackStatus.PackStatusIndex.Instore))
        ' A pack that is in store and not yet on the run is accepted, and the call answers True.
        Assert.True(_host.Service.AddPackToReworkRun(pack.LookupField, runId))
        Dim onRun = New ReworkRunPack(_host.App.SysArgs).ListAsReworkRunPacksByReworkRunId(runId, Torvovia.Interfaces.Constants.EmptyDateValue)
        Assert.Equal({CInt(pack.ID)}, onRun.Select(Function(p) p.PackId))
        Assert.Equal(ReworkResult.ReworkResultIndex.Unprocessed, CType(onRun(0).ReworkResultId, ReworkResult.ReworkResultIndex))
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.AddPackToReworkRun(pack.LookupField, runId))
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.AddPackToReworkRun("NOPACK1", runId))
        ' After the two refusals, the run still holds exactly its one pack.
        Assert.Single(New ReworkRunPack(_host.App.SysArgs).ListAsReworkRunPacksByReworkRunId(runId, Torvovia.Interfaces.Constants.EmptyDateValue))

        ' An instore pallet's two packs join a second run; a pallet not in store is refused.
        Dim secondRunId As Integer = _host.Service.CreateReworkRun()
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        Dim job As PackJob = NewPackJob()
        For i As Integer = 1 To 2
            HostedServiceFixture.Succeeded(New Pack(_host.App.SysArgs) With {.PalletId = palletId}.CreatePacks(job, errMsg, Nothing, PackStatus.PackStatusIndex.Instore))
        Next
        ' Adding a pallet adds its packs; the comparison below sorts both sides by pack id.
        Assert.True(_host.Service.AddPalletToReworkRun(number, secondRunId))
        Dim palletPackIds = New Pack(_host.App.SysArgs).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId}).Select(Function(p) CInt(p.ID)).OrderBy(Function(i) i)
        Assert.Equal(palletPackIds, New ReworkRunPack(_host.App.SysArgs).ListAsReworkRunPacksByReworkRunId(secondRunId, Torvovia.Interfaces.Constants.EmptyDateValue).Select(Function(p) p.PackId).OrderBy(Function(i) i))
        Dim pallet As New Pallet(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        ' Once the pallet is Tipped it is no longer in store, so the same pallet is refused on a
        ' second add.
        pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Tipped
        HostedServiceFixture.Succeeded(pallet.SaveRecord())
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.AddPalletToReworkRun(number, secondRunId))
    End Sub

    <Fact>
    Public Sub LabelPrintingMakesThePacksOfAPrintJobAndSendsTheirLabelsToTheStationsPrinter()
        Dim args = _host.App.SysArgs
        Dim printer As New Printer(args) With {.PrinterCode = "LP1", .PrinterDescription = "Outlet 1 labels", .NetworkShare = "",
            .PrinterTypeId = PrinterType.PrinterTypeIndex.iStar_Local, .EvdaniaId = "1", .IpAddress = "127.0.0.1", .Port = _host.LabelPrinterPort}
        HostedServiceFixture.Succeeded(printer.SaveRecord())
        Dim template As New FixedLabelTemplate(args) With {.FixedLabelTemplateDescription = "Carton", .EvdaniaLabelId = "7"}
        HostedServiceFixture.Succeeded(template.SaveRecord())
        Dim labelType As New LabelType(args) With {.LabelTypeDescription = "Carton", .FixedLabel = True, .FixedLabelTemplateId = CInt(template.ID)}
        HostedServiceFixture.Succeeded(labelType.SaveRecord())
        Dim job As PackJob = NewPackJob(CInt(labelType.ID))
        Dim area As New PrintingStationArea(args) With {.PrintingStationAreaName = "Outlet 1", .PrinterId = CInt(printer.ID)}
        HostedServiceFixture.Succeeded(area.SaveRecord())

        Dim errMsg As String = ""
        ' The pack quantity argument 2 gives the two packs checked below.
        Assert.True(_host.Service.RequestPrintJob(CInt(area.ID), CInt(job.ID), 1, errMsg, 2, 0D), errMsg)
        Dim packs = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PackJobId = CInt(job.ID)})
        Assert.Equal(2, packs.Count)
        Assert.All(packs, Sub(p) Assert.Equal(job.ProductId, p.ProductId))
        ' The labels go out on a background task after the answer, one StarNet job a pack: the printer's
        ' number, an online label, the label template, then the pack's label fields (its grade, count, packrun's
        ' start as pack date, packrun, net weight among them).
        For wait As Integer = 1 To 60
            ' This counts every file in LabelFolder, so it expects no labels left over from
            ' earlier tests; NewLabels deletes those it reads.
            If IO.Directory.GetFiles(_host.LabelFolder).Length >= packs.Count Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Dim sent As String() = IO.Directory.GetFiles(_host.LabelFolder).Select(Function(f) IO.File.ReadAllText(f)).ToArray()
        Assert.Equal(packs.Count, sent.Length)
        Dim run As New Packrun(args)
        HostedServiceFixture.Succeeded(run.OpenRecord(job.PackrunId))
        For Each label In sent
            Assert.StartsWith(ChrW(2) & $"1|1|{template.ID}|||", label)
            ' The trailing character 3 is trimmed, and the first five "|" fields are skipped: the
            ' character 2 with "1", then "1", the template id, and two empty fields; for example
            ' "…|1|1|7|||CHOICE|N/A/1|…" leaves CHOICE first.
            Dim fields As String() = label.TrimEnd(ChrW(3)).Split("|"c).Skip(5).ToArray()
            ' The count: the size code of the product's size (none: the -1 row, N/A) and the fruit per pack.
            Assert.Equal({"CHOICE", "N/A/1"}, fields.Take(2))
            ' The pack date is the packrun's start, written as day/month/two-digit year.
            Assert.Contains(run.StartDateTime.ToString("dd/MM/yy"), fields)
            ' "18" is the product's net weight as set by NewPackJob.
            Assert.Contains("18", fields)
        Next

        Assert.False(_host.Service.RequestPrintJob(999999, CInt(job.ID), 1, errMsg, 1, 0D))
        Assert.NotEmpty(errMsg)
    End Sub

    <Fact>
    Public Sub BinPrintJobFillsANewPalletOfThePackJobAndRefusesAPausedJob()
        Dim args = _host.App.SysArgs
        ' A pack job whose bins (a pallet type) hold three packs of its product.
        Dim job As PackJob = NewPackJob()
        Dim bins As New PalletType(args) With {.PalletTypeCode = $"B{job.ProductId}", .PalletTypeDescription = "Field bin"}
        HostedServiceFixture.Succeeded(bins.SaveRecord())
        ' The product's units per pallet for this bin type, together with the job's own
        ' UnitsPerPallet of 3, are what the three packs below match.
        HostedServiceFixture.Succeeded(New ProductToPalletType(args) With {.ProductId = job.ProductId, .PalletTypeId = CInt(bins.ID), .UnitsPerPallet = 3D}.SaveRecord())
        job.PalletTypeId = CInt(bins.ID)
        job.UnitsPerPallet = 3
        HostedServiceFixture.Succeeded(job.SaveRecord())
        ' A station area without a printer: the bin's card goes to the user's pallet card printer, of which there is none.
        Dim area As New PrintingStationArea(args) With {.PrintingStationAreaName = "Bin line"}
        HostedServiceFixture.Succeeded(area.SaveRecord())

        Dim errMsg As String = ""
        Assert.True(_host.Service.RequestBinPrintJob(CInt(area.ID), CInt(job.ID), 1, errMsg, 0D), errMsg)
        ' The job is given a new pallet, which its packs fill on a background task after the answer.
        HostedServiceFixture.Succeeded(job.OpenRecord(CInt(job.ID)))
        ' A PalletId above zero shows that the service gave the job a pallet and wrote it to the
        ' job's row.
        Assert.True(job.PalletId > 0)
        Dim packs As List(Of Pack) = Nothing
        For wait As Integer = 1 To 60
            packs = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = job.PalletId})
            If packs.Count >= 3 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Equal(3, packs.Count)
        Assert.All(packs, Sub(p) Assert.Equal(CInt(job.ID), p.PackJobId))
        ' The count comes from the job's packs; an id with no job answers 0 rather than failing.
        Assert.Equal(3, _host.Service.LoadPackjobPackCount(CInt(job.ID)))
        Assert.Equal(0, _host.Service.LoadPackjobPackCount(999999))

        job.Paused = True
        HostedServiceFixture.Succeeded(job.SaveRecord())
        ' Once the job is paused, the bin print is refused with a message and no pallet is made.
        Assert.False(_host.Service.RequestBinPrintJob(CInt(area.ID), CInt(job.ID), 1, errMsg, 0D))
        Assert.Equal("Cannot print label, packjob is currently paused.", errMsg)
    End Sub

    <Fact>
    Public Sub TippingListsAnInstoreBinTipsItOntoThePackrunAndListsItTipped()
        Dim args = _host.App.SysArgs
        ' An instore bin of a grower's inwards product in trays, two packs of the packrun's planting.
        Dim grower As New Supplier(args) With {.SupplierCode = "G5", .DescriptionField = "Grower Five"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        Dim block As New SupplierModule(args) With {.SupplierId = CInt(grower.ID), .SupplierModuleCode = "M5", .SupplierModuleDescription = "Block five"}
        HostedServiceFixture.Succeeded(block.SaveRecord())
        Dim planting As New Planting(args)
        planting.AddNew()
        planting.PlantingCode = "PL-G5"
        planting.PlantedDate = Today.AddYears(-1)
        planting.SupplierModuleId = CInt(block.ID)
        HostedServiceFixture.Succeeded(planting.SaveRecord())
        Dim trays As New HandlingUnit(args) With {.HandlingUnitCode = "TRAY5", .DescriptionField = "Tray"}
        HostedServiceFixture.Succeeded(trays.SaveRecord())
        ' Passing the planting makes the packrun one of that planting, and through its block one
        ' of grower G5.
        Dim job As PackJob = NewPackJob(plantingId:=CInt(planting.ID))
        Dim product As New Product(args)
        HostedServiceFixture.Succeeded(product.OpenRecord(job.ProductId))
        product.InwardsProduct = True
        product.HandlingUnitId = CInt(trays.ID)
        HostedServiceFixture.Succeeded(product.SaveRecord())
        Dim bins As New PalletType(args) With {.PalletTypeCode = "BIN5", .PalletTypeDescription = "Field bin"}
        HostedServiceFixture.Succeeded(bins.SaveRecord())
        Dim allowMixed As Boolean, binId As Integer
        ' The bin's type is given at creation; the status and product are set on its row just
        ' below.
        Dim bin As String = _host.Service.CreateNewPallet(allowMixed, binId, "scale1", CInt(bins.ID), _host.FacilityId)
        Dim errMsg As String = ""
        For i As Integer = 1 To 2
            HostedServiceFixture.Succeeded(New Pack(args) With {.PalletId = binId}.CreatePacks(job, errMsg, Nothing, PackStatus.PackStatusIndex.Instore))
        Next
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(binId))
        pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
        pallet.ProductId = job.ProductId
        HostedServiceFixture.Succeeded(pallet.SaveRecord())

        Dim isPrepackRetip As Boolean
        ' The -1 and True arguments are passed as the call takes them; isPrepackRetip comes back
        ' ByRef.
        Dim forTipping As DataTable = _host.Service.GetBinsForTipping(-1, _host.FacilityId, True, job.PackrunId, isPrepackRetip)
        ' The list gives this bin two rows, as many as it has packs.
        Assert.Equal({bin, bin}, forTipping.AsEnumerable().Where(Function(r) CInt(r("PalletId")) = binId).Select(Function(r) CStr(r("PalletNumber"))))
        Assert.False(isPrepackRetip)

        ' An empty answer means the bin was tipped.
        Assert.Equal("", _host.Service.TipBin(bin, job.PackrunId, 0D, False, "scale1"))
        HostedServiceFixture.Succeeded(pallet.OpenRecord(binId))
        Assert.Equal(PalletStatus.PalletStatusIndex.Tipped, CType(pallet.PalletStatusId, PalletStatus.PalletStatusIndex))
        Assert.Equal(job.PackrunId, pallet.TippedPackrunId)
        Dim tippedPacks = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = binId})
        Assert.Equal({CInt(PackStatus.PackStatusIndex.Tipped), CInt(PackStatus.PackStatusIndex.Tipped)}, tippedPacks.Select(Function(p) p.PackStatusId))
        Assert.DoesNotContain(binId, _host.Service.GetBinsForTipping(-1, _host.FacilityId, True, job.PackrunId, isPrepackRetip).AsEnumerable().Select(Function(r) CInt(r("PalletId"))))
        ' The packrun's tipped bins, compressed; the same bytes back mean the client's copy is current.
        Dim bytes As Byte() = _host.Service.GetTippedBinsForPackrun(job.PackrunId, New Byte() {})
        Dim tipped As DataRow = Assert.Single(Util.GetDataTableFromCompressedBytes(bytes).AsEnumerable())
        ' The pack count of 2 and the supplier code G5 come from the bin's packs and the
        ' planting's grower.
        Assert.Equal((bin, 2, "G5"), (CStr(tipped("Pallet Number")), CInt(tipped("PackCount")), CStr(tipped("SupplierCode"))))
        Assert.False(IsDBNull(tipped("Tip Time")))
        Assert.Null(_host.Service.GetTippedBinsForPackrun(job.PackrunId, bytes))
        ' A bin that is already tipped is no longer in store, so tipping it again is refused.
        Assert.StartsWith($"Pallet {bin} is not in store.", _host.Service.TipBin(bin, job.PackrunId, 0D, False, "scale1"))
    End Sub

    <Fact>
    Public Sub TippingRefusesABinAlreadyTippedAndAnUnknownBin()
        Dim job As PackJob = NewPackJob()
        Dim allowMixed As Boolean, binId As Integer
        Dim bin As String = _host.Service.CreateNewPallet(allowMixed, binId, "scale1", -1, _host.FacilityId)
        ' A pack on the bin, and the bin tipped.
        Dim errMsg As String = ""
        ' The pack is Labelled rather than Instore; the bin's Tipped status is what this refusal
        ' is based on.
        HostedServiceFixture.Succeeded(New Pack(_host.App.SysArgs) With {.PalletId = binId}.CreatePacks(job, errMsg, Nothing, PackStatus.PackStatusIndex.Labelled))
        Dim pallet As New Pallet(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(binId))
        pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Tipped
        HostedServiceFixture.Succeeded(pallet.SaveRecord())

        Assert.StartsWith($"Pallet {bin} is not in store.", _host.Service.TipBin(bin, job.PackrunId, 0D, False, "scale1"))
        ' An unknown bin number is reported as having no packs to tip, not as a bin out of store.
        Assert.Equal("No packs on the selected pallet/bin(s) found for tipping", _host.Service.TipBin("NOBIN1", job.PackrunId, 0D, False, "scale1"))
    End Sub

    ''' <summary>A pack job on a packrun of the facility (of a planting, if given), packing a product.</summary>
    <Fact>
    Public Sub ThePackJobListShowsAJobWithItsOwnProduct()
        Dim job As PackJob = NewPackJob()
        Dim allowMixed As Boolean, palletId As Integer
        ' The pallet gives the job's PalletId and PalletisationPalletId a real row to point at.
        _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        ' The list joins every link of the job, so each is set to a row of its own.
        job.OrderLineId = InsertRow("OrderLine", "ProductID, Quantity", job.ProductId, 1)
        job.LabelTypeId = InsertRow("LabelType", "LabelTypeDescription", "Label")
        job.SecondaryLabelTypeId = job.LabelTypeId
        job.GraderId = InsertRow("Grader", "GraderDescription", "Grader")
        job.PalletiseModeId = PalletiseMode.PalletiseModeIndex.Manual
        job.PalletId = palletId
        job.PalletisationPalletId = palletId
        job.PalletTypeId = InsertRow("PalletType", "PalletTypeDescription", "Bin")
        job.CustomerGroupId = InsertRow("CustomerGroup", "CustomerGroupDescription", "Group")
        job.PalletIndicatorId = InsertRow("PalletIndicator", "PalletIndicatorDescription", "Indicator")
        job.PalletCardFormatId = InsertRow("PalletCardFormat", "PalletCardFormatDescription", "Card")
        HostedServiceFixture.Succeeded(job.SaveRecord())

        ' FetchList returns an Object, which is cast to DataTable; filtering by the job's id
        ' leaves one row.
        Dim list = CType(New PackJob(_host.App.SysArgs).FetchList(New PackJob.FilterArguments With {.Id = CInt(job.ID)}, ""), DataTable)
        Assert.Equal("Apples 18kg", CStr(Assert.Single(list.Rows)("Product")))
    End Sub

    <Fact>
    Public Sub DeletingAListOfPacksMarksThemDeletedAndKeepsTheirPayrollFlag()
        Dim args = _host.App.SysArgs
        Dim errMsg As String = "", pack As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, pack, PackStatus.PackStatusIndex.Instore))
        ' The -1 argument is passed as the call takes it.
        HostedServiceFixture.Succeeded(New Pack(args).DeletePacks(New List(Of Pack) From {pack}, -1))
        Dim deleted As New Pack(args)
        HostedServiceFixture.Succeeded(deleted.OpenRecord(pack.ID))
        ' Deleting changes the pack's status to Deleted, and PayrollExported stays False.
        Assert.Equal((PackStatus.PackStatusIndex.Deleted, False), (CType(deleted.PackStatusId, PackStatus.PackStatusIndex), deleted.PayrollExported))
    End Sub

    ''' <summary>
    ''' Each call makes a product group with a Guid-derived code and a product with the same code:
    ''' "Apples 18kg", 18 kg, one fruit per pack. It then makes a payment run numbered after the
    ''' product, so product id 42 gives "PR42", and a packrun of the fixture's facility. The pack
    ''' job is packed today, with best-before and display-until dates 30 days later; -1 means no
    ''' label type or no planting.
    ''' </summary>
    Private Function NewPackJob(Optional labelTypeId As Integer = -1, Optional plantingId As Integer = -1) As PackJob
        Dim args = _host.App.SysArgs
        Dim group As New ProductGroup(args) With {.ProductGroupCode = $"G{Guid.NewGuid().ToString("N").Substring(0, 6)}", .DescriptionField = "Apples"}
        HostedServiceFixture.Succeeded(group.SaveRecord())
        Dim product As New Product(args) With {.ProductCode = group.ProductGroupCode, .ProductDescription = "Apples 18kg", .Weight = 18D,
            .FruitPerPack = 1, .ProductGroupId = CInt(group.ID), .OrderUnitTypeId = 2}
        HostedServiceFixture.Succeeded(product.SaveRecord())
        Dim payRun As New PaymentRun(args) With {.PaymentRunNumber = $"PR{product.ID}"}
        HostedServiceFixture.Succeeded(payRun.SaveRecord())
        Dim run As New Packrun(args) With {.FacilityId = _host.FacilityId, .PaymentRunId = CInt(payRun.ID), .PlantingId = plantingId}
        HostedServiceFixture.Succeeded(run.SaveRecord())
        Dim job As New PackJob(args) With {.PackrunId = CInt(run.ID), .ProductId = CInt(product.ID), .PackedOnDate = Today, .BestBeforeDate = Today.AddDays(30), .DisplayUntilDate = Today.AddDays(30), .LabelTypeId = labelTypeId}
        HostedServiceFixture.Succeeded(job.SaveRecord())
        Return job
    End Function

End Class
