Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packing line's jobs over SOAP, each on rows made for it in the hosted service's catalog.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub PalletisingCreatesAPalletAndRefusesAnUnknownPalletNumber()
        Dim allowMixed As Boolean, palletId As Integer
        Dim number As String = _host.Service.CreateNewPallet(allowMixed, palletId, "station1", -1, _host.FacilityId)
        Dim pallet As New Pallet(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        Assert.Equal(number, pallet.PalletNumber)
        Assert.Equal(_host.FacilityId, pallet.FacilityId)

        Dim errMsg As String = "", packs As DataTable = Nothing, foundId As Integer
        Assert.True("True" = _host.Service.GetScannedPallet(number, allowMixed, errMsg, packs, foundId), errMsg)
        Assert.Equal(palletId, foundId)
        Assert.Equal("False", _host.Service.GetScannedPallet("999999999", allowMixed, errMsg, packs, foundId))
        Assert.StartsWith("Error fetching pallet:", errMsg)
    End Sub

    <Fact>
    Public Sub BinReceiptingCreatesAReceiptWithTheNextReceiptNumber()
        Registry.AppReg(_host.App.SysArgs).NextReceiptNumber = "500"
        Dim grower As New Supplier(_host.App.SysArgs) With {.SupplierCode = "G1", .DescriptionField = "Grower One"}
        HostedServiceFixture.Succeeded(grower.SaveRecord())
        Dim receiptId As Integer, receiptNumber As String = ""
        Dim errors As String = _host.Service.CreateNewReceipt(receiptId, CInt(grower.ID), Today, receiptNumber, _host.FacilityId, "TRK1", "Dan", "L77", -1, -1, -1, Today, True)
        Assert.True(String.IsNullOrEmpty(errors), errors)
        Assert.Equal("500", receiptNumber)
        Dim receipt As New InwardsReceipt(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(receipt.OpenRecord(receiptId))
        Assert.Equal("TRK1", receipt.Truck)
        Assert.Equal("L77", receipt.ExternalLoadRef)
        Assert.Equal("501", Registry.AppReg(_host.App.SysArgs).NextReceiptNumber.ToString())
    End Sub

    <Fact>
    Public Sub ReworkOpensARunAndRefusesToWasteAnUnknownPack()
        Dim runId As Integer = _host.Service.CreateReworkRun()
        Dim run As New ReworkRun(_host.App.SysArgs)
        HostedServiceFixture.Succeeded(run.OpenRecord(runId))
        Assert.Equal("1", run.ReworkRunCode)
        Assert.False(run.Completed)
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.WastePack(runId, "NOPACK1"))
    End Sub

    <Fact>
    Public Sub LabelPrintingMakesThePacksOfAPrintJobAndRefusesAnUnknownStation()
        Dim job As PackJob = NewPackJob()
        Dim area As New PrintingStationArea(_host.App.SysArgs) With {.PrintingStationAreaName = "Outlet 1", .PrinterId = -1}
        HostedServiceFixture.Succeeded(area.SaveRecord())
        Dim errMsg As String = ""
        Assert.True(_host.Service.RequestPrintJob(CInt(area.ID), CInt(job.ID), 1, errMsg, 2, 0D), errMsg)
        Dim packs = New Pack(_host.App.SysArgs).ListAsPacks(New Pack.FilterArguments With {.PackJobId = CInt(job.ID)})
        Assert.Equal(2, packs.Count)
        Assert.All(packs, Sub(p) Assert.Equal(job.ProductId, p.ProductId))
        Assert.False(_host.Service.RequestPrintJob(999999, CInt(job.ID), 1, errMsg, 1, 0D))
        Assert.NotEmpty(errMsg)
    End Sub

    ''' <summary>A pack job on a packrun of the facility, packing a product.</summary>
    Private Function NewPackJob() As PackJob
        Dim args = _host.App.SysArgs
        Dim group As New ProductGroup(args) With {.ProductGroupCode = $"G{Guid.NewGuid().ToString("N").Substring(0, 6)}", .DescriptionField = "Apples"}
        HostedServiceFixture.Succeeded(group.SaveRecord())
        Dim product As New Product(args) With {.ProductCode = group.ProductGroupCode, .ProductDescription = "Apples 18kg", .Weight = 18D,
            .FruitPerPack = 1, .ProductGroupId = CInt(group.ID), .OrderUnitTypeId = 2}
        HostedServiceFixture.Succeeded(product.SaveRecord())
        Dim payRun As New PaymentRun(args) With {.PaymentRunNumber = $"PR{product.ID}"}
        HostedServiceFixture.Succeeded(payRun.SaveRecord())
        Dim run As New Packrun(args) With {.FacilityId = _host.FacilityId, .PaymentRunId = CInt(payRun.ID)}
        HostedServiceFixture.Succeeded(run.SaveRecord())
        Dim job As New PackJob(args) With {.PackrunId = CInt(run.ID), .ProductId = CInt(product.ID), .PackedOnDate = Today, .BestBeforeDate = Today.AddDays(30), .DisplayUntilDate = Today.AddDays(30)}
        HostedServiceFixture.Succeeded(job.SaveRecord())
        Return job
    End Function

End Class
