Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packing line's rework and waste jobs, and scanning a pack off a pallet, over SOAP, each on rows made for it in
''' the hosted service's catalog.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub WastingAReworkRunsPackPutsItWastedOnTheWastePalletAndRefusesItAgain()
        Dim args = _host.App.SysArgs
        Dim runId As Integer = NewReworkRun("0")
        Dim errMsg As String = "", pack As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, pack, PackStatus.PackStatusIndex.Instore))
        Assert.True(_host.Service.AddPackToReworkRun(pack.LookupField, runId))

        Assert.True(_host.Service.WastePack(runId, pack.LookupField))
        HostedServiceFixture.Succeeded(pack.OpenRecord(CInt(pack.ID)))
        Assert.Equal((PackStatus.PackStatusIndex.Wasted, Registry.AppReg(args).WastePalletId), (CType(pack.PackStatusId, PackStatus.PackStatusIndex), pack.PalletId))
        Dim onRun As ReworkRunPack = Assert.Single(New ReworkRunPack(args).ListAsReworkRunPacksByReworkRunId(runId, Constants.EmptyDateValue))
        Assert.Equal(ReworkResult.ReworkResultIndex.Wasted, CType(onRun.ReworkResultId, ReworkResult.ReworkResultIndex))
        ' A wasted pack is no longer in store.
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.WastePack(runId, pack.LookupField))
    End Sub

    <Fact>
    Public Sub DowngradingMakesAPackOfTheDowngradeProductOnTheRunAndPalletAndRefusesAnUnknownProduct()
        Dim args = _host.App.SysArgs
        ' A run holding an instore pack, a lower product to downgrade to, and a pallet for the downgraded packs.
        Dim runId As Integer = NewReworkRun("-1")
        Dim errMsg As String = "", pack As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(NewPackJob(), errMsg, pack, PackStatus.PackStatusIndex.Instore))
        Assert.True(_host.Service.AddPackToReworkRun(pack.LookupField, runId))
        Dim lowerProductId As Integer = NewPackJob().ProductId
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)

        Assert.True(_host.Service.DowngradePack(runId, lowerProductId, 0, errMsg, number), errMsg)
        Dim made As Pack = Assert.Single(New Pack(args).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId}))
        Assert.Equal((lowerProductId, runId), (made.ProductId, made.ReworkRunId))
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.DowngradePack(runId, 999999, 0, errMsg, number))
    End Sub

    <Fact>
    Public Sub BulkWasteTurnsAPalletsPacksIntoTheirVarietysWasteProductCountsTheRestAndRefusesAnUnknownPallet()
        Dim args = _host.App.SysArgs
        ' A pallet with a pack of a variety whose waste product is set, and a pack of a product of no variety.
        Dim wasteProductId As Integer = NewPackJob().ProductId
        Dim produce As New Produce(args) With {.ProduceCode = $"V{wasteProductId}", .DescriptionField = "Apples"}
        HostedServiceFixture.Succeeded(produce.SaveRecord())
        Dim variety As New Variety(args) With {.ProduceId = CInt(produce.ID), .VarietyCode = $"V{wasteProductId}", .VarietyDescription = "Braeburn",
            .WasteProductId = wasteProductId}
        HostedServiceFixture.Succeeded(variety.SaveRecord())
        Dim job As PackJob = NewPackJob()
        job.HarvestDate = Today
        HostedServiceFixture.Succeeded(job.SaveRecord())
        Dim product As New Product(args)
        HostedServiceFixture.Succeeded(product.OpenRecord(job.ProductId))
        product.VarietyId = CInt(variety.ID)
        HostedServiceFixture.Succeeded(product.SaveRecord())
        Dim other As PackJob = NewPackJob()
        other.HarvestDate = Today
        HostedServiceFixture.Succeeded(other.SaveRecord())
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        Dim errMsg As String = "", wasted As Pack = Nothing, kept As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args) With {.PalletId = palletId}.CreatePacks(job, errMsg, wasted, PackStatus.PackStatusIndex.Instore))
        HostedServiceFixture.Succeeded(New Pack(args) With {.PalletId = palletId}.CreatePacks(other, errMsg, kept, PackStatus.PackStatusIndex.Instore))

        Assert.Equal("There are 1 pack(s) without a waste product set for its variety and have not been changed.", _host.Service.BulkWasteProduct(number))
        HostedServiceFixture.Succeeded(wasted.OpenRecord(CInt(wasted.ID)))
        HostedServiceFixture.Succeeded(kept.OpenRecord(CInt(kept.ID)))
        Assert.Equal((wasteProductId, other.ProductId), (wasted.ProductId, kept.ProductId))
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.BulkWasteProduct("NOPAL1"))
    End Sub

    <Fact>
    Public Sub ScanningAPackOffAPalletTakesItOffAndListsTheRestAndRefusesAnUnknownPallet()
        Dim args = _host.App.SysArgs
        ' Two instore packs scanned onto a new pallet.
        Dim job As PackJob = NewPackJob()
        Dim errMsg As String = "", first As Pack = Nothing, second As Pack = Nothing
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, first, PackStatus.PackStatusIndex.Instore))
        HostedServiceFixture.Succeeded(New Pack(args).CreatePacks(job, errMsg, second, PackStatus.PackStatusIndex.Instore))
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        Dim palletPacks As DataTable = Nothing, failedRepalletisation As Boolean
        Assert.True(_host.Service.ScanPacksToPallet(number, {first.LookupField, second.LookupField}, allowMixed, errMsg, palletPacks, True, "station1", False, failedRepalletisation), errMsg)

        Assert.True("True" = _host.Service.ScanPackToPallet(number, first.LookupField, allowMixed, errMsg, palletPacks, False, "station1", False, failedRepalletisation), errMsg)
        HostedServiceFixture.Succeeded(first.OpenRecord(CInt(first.ID)))
        Assert.Equal(-1, first.PalletId)
        ' The answer lists the packs left on the pallet, whose line rolls up the one pack.
        Assert.Equal({second.LookupField}, palletPacks.AsEnumerable().Select(Function(r) CStr(r("PackNumber"))))
        Dim lines = New PalletLine(args).ListAsPalletLinesByPalletId(palletId, Constants.EmptyDateValue)
        Assert.Equal(1D, Assert.Single(lines).Quantity)

        Assert.Equal("False", _host.Service.ScanPackToPallet("NOPAL1", second.LookupField, allowMixed, errMsg, palletPacks, False, "station1", False, failedRepalletisation))
        Assert.StartsWith("Could not open Pallet record:", errMsg)
    End Sub

    ''' <summary>
    ''' An open rework run of the facility as CreateReworkRun makes one, but of a code below 1, so that the run which
    ''' CreateReworkRun numbers first in the catalog is still "1" (PackingLineJobTests), whichever test runs first.
    ''' </summary>
    Private Function NewReworkRun(code As String) As Integer
        Dim run As New ReworkRun(_host.App.SysArgs)
        run.AddNew()
        run.ReworkRunCode = code
        run.StartDateTime = Now
        run.FacilityId = _host.FacilityId
        HostedServiceFixture.Succeeded(run.SaveRecord())
        Return CInt(run.ID)
    End Function

End Class
