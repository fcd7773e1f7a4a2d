' Exercises failure and edge paths of the hosted data service over SOAP. Each test first builds
' its own rows in the hosted catalog through the business objects, using the shared `_host`
' fixture (service proxy, app `SysArgs`, facility id, catalog name) and the `NewPackJob` helper.
' It then calls the service and reopens the affected records through fresh business objects. That
' way the assertions check what the service stored, not only what it answered.
Imports DorleZa.BusinessObjects
Imports DorleZaDataService
Imports Xunit

''' <summary>
''' Faults seen by use of the hosted data service: a refused login and the next device's write, the tablet's
''' error text, a mixed pallet, a second product wasted, and a bin whose bin type has no packaging material and whose product
''' has no brand, size or grade; each over
''' SOAP on rows made for it in the hosted service's catalog.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub ARefusedLoginLeavesTheNextDevicesWriteToSucceed()
        ' The refused login must leave nothing behind that blocks the next device, so the very
        ' next call, from another station, has to succeed.
        Assert.False(_host.Service.LoginToFreshPackRequest("ghost", "nope", "", 0, "").LoginSuccessful)

        Dim allowMixed As Boolean, palletId As Integer
        ' `CreateNewPallet` returns the pallet number and fills `palletId` by reference. Reopening
        ' the pallet by that id and comparing numbers proves the row was really written.
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station2", -1, _host.FacilityId)
        Dim pallet As New Pallet(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        Assert.Equal(number, pallet.PalletNumber)
    End Sub

    <Fact>
    Public Sub TheTabletIsAnsweredTheErrorTextOfALineOfAnUnknownOrder()
        ' Order 990099 is never created by any test, so opening it fails inside the service.
        Dim line As New MobileOrderLineModel With {.Id = -1, .OrderId = 990099, .ProductId = NewPackJob().ProductId, .FacilityId = _host.FacilityId, .Quantity = 1}
        Dim answer = _host.Service.CreateOrderLines(New List(Of MobileOrderLineModel) From {line})
        Assert.False(answer.Response.Result)
        ' The tablet receives the business object's open-failure text as is, in
        ' `Response.ErrorMessage`.
        Assert.Equal("Unable to open Order record. Record Not Found", answer.Response.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ScanningWithAllowMixedTakesAPackOfASecondProductThatAnUnmixedPalletRefuses()
        Dim args = _host.App.SysArgs
        Dim errMsg As String = "", first As Pack = Nothing, second As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, first, PackStatus.PackStatusIndex.Instore))
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, second, PackStatus.PackStatusIndex.Instore))
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        Dim palletPacks As DataTable = Nothing, failedRepalletisation As Boolean
        ' The first scan succeeds while `allowMixed` is still False as `CreateNewPallet` left it,
        ' because a pallet holding one product is not mixed.
        Assert.True(_host.Service.ScanPacksToPallet(number, {first.LookupField}, allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation), errMsg)
        ' The same pallet with a pack of a second product and `allowMixed` False is refused.
        ' `errMsg` carries the prefix of each layer the error passed through.
        Assert.False(_host.Service.ScanPacksToPallet(number, {second.LookupField}, allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation))
        Assert.Equal("Error adding packs to pallet: Error adding pack: pallet does not allow mixed materials.", errMsg)

        ' Setting `allowMixed` to True on the next scan both admits the pack and, as the reopened
        ' pallet shows, stores `AllowMixedMaterial` on the pallet.
        allowMixed = True
        Assert.True(_host.Service.ScanPacksToPallet(number, {second.LookupField}, allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation), errMsg)
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        Assert.True(pallet.AllowMixedMaterial)
        Dim onPallet = New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId})
        ' Both sequences are sorted, so the test does not depend on the order in which packs are
        ' listed.
        Assert.Equal({first.LookupField, second.LookupField}.OrderBy(Function(n) n), onPallet.Select(Function(p) p.LookupField).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub PacksOfTwoProductsAreWastedOntoTheWastePallet()
        Dim args = _host.App.SysArgs
        Dim runId As Integer = NewReworkRun("-2")
        Dim errMsg As String = "", first As Pack = Nothing, second As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, first, PackStatus.PackStatusIndex.Instore))
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, second, PackStatus.PackStatusIndex.Instore))
        For Each pack As Pack In {first, second}
            ' Each pack is added to the rework run before `WastePack` is called with that run's id
            ' and the pack's lookup field.
            Assert.True(_host.Service.AddPackToReworkRun(pack.LookupField, runId))
            Assert.True(_host.Service.WastePack(runId, pack.LookupField))
            ' Reopening by id replaces the in-memory values with what the service wrote.
            HostedServiceFixture.Succeeded(pack.OpenRecord(CInt(pack.ID)))
            ' One tuple comparison checks status Wasted and the registry's waste pallet together.
            ' The second pass confirms that a pack of another product goes to the same waste
            ' pallet.
            Assert.Equal((PackStatus.PackStatusIndex.Wasted, Registry.AppReg(args).WastePalletId), (CType(pack.PackStatusId, PackStatus.PackStatusIndex), pack.PalletId))
        Next
    End Sub

    <Fact>
    Public Sub ABinOfABinTypeOfNoPackagingMaterialAndAProductOfNoBrandSizeOrGradeIsReceiptedIntoTheFacilityAnsweredAndListedForTipping()
        Dim args = _host.App.SysArgs
        ' A direct connection to the hosted catalog, used by `InsertOn` for the Produce and
        ' Variety rows, which are inserted as plain table rows.
        Dim cs As String = $"Data Source=127.0.0.1,1433;Initial Catalog={_host.Catalog};User ID=sa;Password=sa"
        ' A grower's planting harvested into bins of a bin type of no packaging material, whose cards 128000-128009 were
        ' printed by the facility's packer (code 12).
        Dim grower As New Supplier(args) With {.SupplierCode = "G8", .DescriptionField = "Grower Eight"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        Dim block As New SupplierModule(args) With {.SupplierId = CInt(grower.ID), .SupplierModuleCode = "M8", .SupplierModuleDescription = "Block eight"}
        HostedServiceFixture.Succeeded(block.SaveRecord())
        Dim planting As New Planting(args)
        planting.AddNew()
        planting.PlantingCode = "PL-G8"
        planting.PlantedDate = Today.AddYears(-1)
        planting.SupplierModuleId = CInt(block.ID)
        HostedServiceFixture.Succeeded(planting.SaveRecord())
        Dim job As PackJob = NewPackJob(plantingId:=CInt(planting.ID))
        Dim product As New Product(args)
        HostedServiceFixture.Succeeded(product.OpenRecord(job.ProductId))
        ' The product becomes an inwards product with produce, variety and a handling unit whose
        ' packaging material is the liner. The bin type saved below gets no packaging material.
        product.InwardsProduct = True
        product.ProduceId = ServiceJobsFixture.InsertOn(cs, "Produce", "ProduceCode, ProduceDescription", "AP8", "Apples")
        product.VarietyId = ServiceJobsFixture.InsertOn(cs, "Variety", "ProduceId, VarietyCode, VarietyDescription", product.ProduceId, "BR8", "Braeburn")
        Dim liner As New PackagingMaterial(args) With {.PackagingMaterialCode = "LINER8", .PackagingMaterialDescription = "Bin liner"}
        HostedServiceFixture.Succeeded(liner.SaveRecord())
        Dim unit As New HandlingUnit(args) With {.HandlingUnitCode = "BULK8", .DescriptionField = "Bulk", .PackagingMaterialId = CInt(liner.ID)}
        HostedServiceFixture.Succeeded(unit.SaveRecord())
        product.HandlingUnitId = CInt(unit.ID)
        HostedServiceFixture.Succeeded(product.SaveRecord())
        Dim bins As New PalletType(args) With {.PalletTypeCode = "BIN8", .PalletTypeDescription = "Field bin"}
        HostedServiceFixture.Succeeded(bins.SaveRecord())
        ' The harvest event links planting, product, bin type and facility; the bin card print job
        ' hangs off it.
        Dim harvest As New HarvestEvent(args) With {.HarvestEventDate = Today, .PlantingId = CInt(planting.ID), .ProductId = job.ProductId,
            .PalletTypeId = CInt(bins.ID), .FacilityId = _host.FacilityId}
        HostedServiceFixture.Succeeded(harvest.SaveRecord())
        Dim site As New Facility(args)
        HostedServiceFixture.Succeeded(site.OpenRecord(_host.FacilityId))
        ' The print job covers numbers 8000 to 8009, ten cards, under the facility's own packer.
        HostedServiceFixture.Succeeded(New BinCardPrintJob(args) With {.HarvestEventId = CInt(harvest.ID), .PackerId = site.PackerId,
            .StartPalletNumber = 8000, .EndPalletNumber = 8009, .QuantityPrinted = 10, .PrintedDate = Today}.SaveRecord())
        ' The grower's receipt, of no pick gang, intended run type or transport company.
        Dim receiptId As Integer, receiptNumber As String = ""
        ' An empty answer means success, and `receiptId` and `receiptNumber` are filled by
        ' reference.
        Assert.Equal("", _host.Service.CreateNewReceipt(receiptId, CInt(grower.ID), Today, receiptNumber, _host.FacilityId, "", "", "", -1, -1, -1, Today, True))

        Dim errMsg As String = "", requiresUnits As Boolean, units As Decimal, binDetail As DataTable = Nothing
        Dim requiresWeight As Boolean, description As String = ""
        ' `CreateReceiptedBinUnits` answers the text "True" rather than a Boolean. Card 128001
        ' falls inside the printed range, so it resolves to the harvest's product.
        Assert.True("True" = _host.Service.CreateReceiptedBinUnits(errMsg, requiresUnits, units, binDetail, requiresWeight, receiptId,
            "128001", False, -1, Nothing, 0D, description, Nothing, "scanner1"), errMsg)
        Dim detail As DataRow = Assert.Single(binDetail.AsEnumerable())
        ' Exactly one detail row comes back for the single scanned card, counting one pack.
        Assert.Equal(("128001", job.ProductId, 1), (CStr(detail("PalletNumber")), CInt(detail("ProductId")), CInt(detail("Packs"))))
        Dim bin As New Pallet(args)
        HostedServiceFixture.Succeeded(bin.OpenRecordByPalletNumber("128001"))
        ' The receipted bin is a Pallet row found by its card number, tied to the receipt and the
        ' facility.
        Assert.Equal((receiptId, _host.FacilityId), (bin.InwardsReceiptId, bin.FacilityId))
        Dim isPrepackRetip As Boolean
        ' Only the pallet ids of the tipping list are compared, filtered to the pack job's packrun
        ' and the facility.
        Assert.Contains(CInt(bin.ID), _host.Service.GetBinsForTipping(-1, _host.FacilityId, True, job.PackrunId, isPrepackRetip).AsEnumerable().Select(Function(r) CInt(r("PalletId"))))
    End Sub

End Class
