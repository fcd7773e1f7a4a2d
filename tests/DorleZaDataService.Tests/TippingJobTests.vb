' Exercises the hosted service's tipping calls end to end: each test builds its own pack job and
' pallets through the private helpers, calls the service, then reopens the records to check pallet
' and pack statuses. A service call that returns an empty string has succeeded, and a refusal
' comes back as message text, except for an unknown pack, which raises a fault. NewPalletOfPacks
' creates the rows, PacksOn reads a pallet's packs in pack-number order so indexes stay stable,
' and AssertTippedOnANewPallet checks packs moved off their first pallet. The recurring-packrun
' test switches a registry flag on and restores it in a Finally block.
Imports DorleZa.BusinessObjects
Imports Xunit

''' <summary>
''' Tipping onto a packrun over SOAP, each job on rows made for it in the hosted service's catalog: the scale's next
''' allocated bin, part of a bin by weight, some packs of a pallet, packs by number, untipping, and the packrun a
''' recurring grader gets each day.
''' </summary>
Partial Public Class HostedServiceTests

    <Fact>
    Public Sub TippingFromTheScaleTipsTheBinAllocatedToThePackrunAndRefusesWhenNoneWaits()
        Dim job As PackJob = NewPackJob()
        ' Allocating the bin to this job's packrun is what lets TipBinFromScale find it; the other
        ' tests pass no packrun, so the helper's default of -1 applies.
        Dim bin As Pallet = NewPalletOfPacks(job, 2, PalletStatus.PalletStatusIndex.AllocatedPackrun, job.PackrunId)

        ' The weight argument is zero; success is read from the empty return and then from the
        ' reopened records.
        Assert.Equal("", _host.Service.TipBinFromScale(0D, job.PackrunId))
        ' The record is reopened so the asserts see the statuses the service saved, not the values
        ' held since creation.
        HostedServiceFixture.Succeeded(bin.OpenRecord(CInt(bin.ID)))
        Assert.Equal((PalletStatus.PalletStatusIndex.Tipped, job.PackrunId), (CType(bin.PalletStatusId, PalletStatus.PalletStatusIndex), bin.TippedPackrunId))
        Assert.All(PacksOn(CInt(bin.ID)), Sub(p) Assert.Equal(CInt(PackStatus.PackStatusIndex.Tipped), p.PackStatusId))
        ' The same call now fails because the only allocated bin has already been tipped.
        Assert.Equal("No bin allocated to this packrun is waiting to be tipped.", _host.Service.TipBinFromScale(0D, job.PackrunId))
    End Sub

    <Fact>
    Public Sub TippingPartOfABinTipsAWholePackAndPartOfTheNextOnANewBinAndRefusesAnUnknownBin()
        ' A bin of two 18 kg packs, of which 27 kg are tipped: one pack whole and 9 kg broken off the other.
        Dim job As PackJob = NewPackJob()
        Dim bin As Pallet = NewPalletOfPacks(job, 2, PalletStatus.PalletStatusIndex.Instore)

        ' The 36 is the bin's full weight (2 × 18 kg) and 27 is the amount to tip.
        Assert.Equal("", _host.Service.TipPartBin(bin.LookupField, 36D, 27D, job.PackrunId, False, "scale1"))
        Dim left As Pack = Assert.Single(PacksOn(CInt(bin.ID)))
        ' 36 − 27 leaves 9 kg, which stays instore on the original bin as a single pack.
        Assert.Equal((9D, CInt(PackStatus.PackStatusIndex.Instore)), (left.Weight, left.PackStatusId))
        ' The split packs are found through the job rather than a pallet, because the new bin's id
        ' is not known yet.
        Dim split = New Pack(_host.App.SysArgs).ListAsPacks(New Pack.FilterArguments With {.PackJobId = CInt(job.ID)}).Where(Function(p) p.PalletId <> CInt(bin.ID)).ToList()
        Assert.Equal({9D, 18D}, split.Select(Function(p) p.Weight).OrderBy(Function(w) w))
        Assert.All(split, Sub(p) Assert.Equal(CInt(PackStatus.PackStatusIndex.Tipped), p.PackStatusId))
        Dim newBin As New Pallet(_host.App.SysArgs)
        ' Assert.Single over the distinct pallet ids checks that both tipped pieces (18 and 9 kg)
        ' went onto the same new bin.
        HostedServiceFixture.Succeeded(newBin.OpenRecord(Assert.Single(split.Select(Function(p) p.PalletId).Distinct())))
        Assert.Equal((PalletStatus.PalletStatusIndex.Tipped, job.PackrunId), (CType(newBin.PalletStatusId, PalletStatus.PalletStatusIndex), newBin.TippedPackrunId))

        ' An unknown bin number is refused with a message, not a fault.
        Assert.StartsWith("Error opening bin - ", _host.Service.TipPartBin("NOBIN1", 36D, 27D, job.PackrunId, False, "scale1"))
    End Sub

    <Fact>
    Public Sub TippingPartOfAPalletTipsTheChosenPacksOnANewPalletAndRefusesAnUnknownPallet()
        Dim job As PackJob = NewPackJob()
        Dim pallet As Pallet = NewPalletOfPacks(job, 3, PalletStatus.PalletStatusIndex.Instore)
        Dim packs As List(Of Pack) = PacksOn(CInt(pallet.ID))
        ' The service reads the pack numbers from a "PackNumber" column of this table; the 3
        ' passed with it is the pallet's pack count.
        Dim toTip As New DataTable("PacksToTip")
        toTip.Columns.Add("PackNumber", GetType(String))
        toTip.Rows.Add(packs(0).LookupField)
        toTip.Rows.Add(packs(1).LookupField)

        Assert.Equal("", _host.Service.TipPartPallet(pallet.LookupField, 3, toTip, job.PackrunId, False, "station1"))
        ' Only the pack that was not listed stays on the original pallet.
        Assert.Equal(packs(2).LookupField, Assert.Single(PacksOn(CInt(pallet.ID))).LookupField)
        AssertTippedOnANewPallet({packs(0).LookupField, packs(1).LookupField}, CInt(pallet.ID), job.PackrunId)

        Assert.StartsWith("Error opening pallet - ", _host.Service.TipPartPallet("NOPAL1", 3, toTip, job.PackrunId, False, "station1"))
    End Sub

    <Fact>
    Public Sub TippingPacksMovesThemOntoANewPalletOrTipsTheirPalletWhenTheyAreAllOnItAndRefusesAnUnknownPack()
        Dim job As PackJob = NewPackJob()
        Dim pallet As Pallet = NewPalletOfPacks(job, 3, PalletStatus.PalletStatusIndex.Instore)
        Dim packs As List(Of Pack) = PacksOn(CInt(pallet.ID))

        ' Two of the pallet's three packs are tipped, so they move to a new pallet rather than
        ' tipping the original.
        Assert.Equal("", _host.Service.TipPacks({packs(0).LookupField, packs(1).LookupField}, job.PackrunId, 0D, False, "station1", _host.FacilityId, False))
        AssertTippedOnANewPallet({packs(0).LookupField, packs(1).LookupField}, CInt(pallet.ID), job.PackrunId)
        ' The pallet's last pack: the pallet itself is tipped.
        Assert.Equal("", _host.Service.TipPacks({packs(2).LookupField}, job.PackrunId, 0D, False, "station1", _host.FacilityId, False))
        HostedServiceFixture.Succeeded(pallet.OpenRecord(CInt(pallet.ID)))
        Assert.Equal((PalletStatus.PalletStatusIndex.Tipped, job.PackrunId), (CType(pallet.PalletStatusId, PalletStatus.PalletStatusIndex), pallet.TippedPackrunId))
        ' The untouched third pack is now tipped in place on the original pallet.
        Assert.Equal(CInt(PackStatus.PackStatusIndex.Tipped), Assert.Single(PacksOn(CInt(pallet.ID))).PackStatusId)

        ' Unlike the other refusals, an unknown pack number surfaces as a SOAP fault, so the test
        ' accepts any FaultException.
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _host.Service.TipPacks({"NOPACK1"}, job.PackrunId, 0D, False, "station1", _host.FacilityId, False))
    End Sub

    <Fact>
    Public Sub UntippingBinsByNumberOrIdPutsThemAndTheirPacksBackAndRefusesABinNotTipped()
        Dim job As PackJob = NewPackJob()
        Dim first As Pallet = NewPalletOfPacks(job, 2, PalletStatus.PalletStatusIndex.Instore)
        Dim second As Pallet = NewPalletOfPacks(job, 1, PalletStatus.PalletStatusIndex.Instore)
        For Each bin In {first, second}
            ' Both bins are tipped first because untipping needs tipped bins.
            Assert.Equal("", _host.Service.TipBin(bin.LookupField, job.PackrunId, 0D, False, "scale1"))
        Next

        ' Untips by pallet number, passing Nothing for the ids.
        Assert.Equal("", _host.Service.UntipBins(Nothing, {first.LookupField}, job.PackrunId, "scale1"))
        ' Untips by pallet id, passing Nothing for the numbers, so both input forms are covered.
        Assert.Equal("", _host.Service.UntipBins({CInt(second.ID)}, Nothing, job.PackrunId, "scale1"))
        ' Each bin is packed again, keeping the packrun it was untipped from; its packs are packed and sold.
        For Each bin In {first, second}
            HostedServiceFixture.Succeeded(bin.OpenRecord(CInt(bin.ID)))
            ' TippedPackrunId is still expected to hold the job's packrun after the untip.
            Assert.Equal((PalletStatus.PalletStatusIndex.Packed, job.PackrunId), (CType(bin.PalletStatusId, PalletStatus.PalletStatusIndex), bin.TippedPackrunId))
            Assert.All(PacksOn(CInt(bin.ID)), Sub(p) Assert.Equal(CInt(PackStatus.PackStatusIndex.PackedAndSold), p.PackStatusId))
        Next

        ' The first bin is no longer tipped, so a second untip is refused.
        Assert.StartsWith($"Pallet {first.LookupField} must be tipped to be untipped.", _host.Service.UntipBins(Nothing, {first.LookupField}, job.PackrunId, "scale1"))
        ' Supplying neither ids nor numbers is refused before any pallet is looked at.
        Assert.StartsWith("No PalletIds or PalletNumbers provided", _host.Service.UntipBins(Nothing, Nothing, job.PackrunId, "scale1"))
    End Sub

    <Fact>
    Public Sub ARecurringGraderGetsTodaysPackrunOnceAndNoneWhileRecurringPackrunsAreOff()
        Dim args = _host.App.SysArgs
        ' A grader of the facility that gets a packrun every day, of a batch of a planting of this season.
        Dim season As New Season(args) With {.SeasonCode = "S-REC", .StartDate = Today.AddMonths(-6), .EndDate = Today.AddMonths(6)}
        HostedServiceFixture.Succeeded(season.SaveRecord())
        Dim payRun As New PaymentRun(args) With {.PaymentRunNumber = "PRREC"}
        HostedServiceFixture.Succeeded(payRun.SaveRecord())
        Dim planting As New Planting(args)
        planting.AddNew()
        planting.PlantingCode = "PL-REC"
        planting.PlantedDate = Today.AddYears(-1)
        planting.SeasonId = CInt(season.ID)
        HostedServiceFixture.Succeeded(planting.SaveRecord())
        Dim batch As New Batch(args) With {.BatchCode = "B-REC", .PlantingId = CInt(planting.ID), .HarvestDate = Today, .PaymentRunId = CInt(payRun.ID)}
        HostedServiceFixture.Succeeded(batch.SaveRecord())
        Dim template As New TemplateGraderSetup(args) With {.TemplateGraderSetupCode = "TPL1", .TemplateGraderSetupName = "Daily"}
        HostedServiceFixture.Succeeded(template.SaveRecord())
        ' RecurringPackrun with a creation frequency of 1, plus planting, batch and template,
        ' gives the service what it needs to build the packrun.
        Dim grader As New Grader(args) With {.GraderCode = "GREC", .GraderDescription = "Daily grader", .FacilityId = _host.FacilityId,
            .CommsMethodId = CommsMethod.CommsMethodIndex.TCPIPNetwork, .RecurringPackrun = True, .PackrunCreationFrequencyId = 1,
            .PlantingId = CInt(planting.ID), .BatchId = CInt(batch.ID), .GraderTemplateId = CInt(template.ID),
            .PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Purchase}
        HostedServiceFixture.Succeeded(grader.SaveRecord())
        ' A lambda is used so that each call re-queries the grader's packrun links after the
        ' latest service call.
        Dim links = Function() New PackrunToGrader(args).ListAsPackrunToGradersByGraderId(CInt(grader.ID), Torvovia.Interfaces.Constants.EmptyDateValue)

        ' The registry flag starts off, so this call succeeds but creates no packrun.
        Assert.Equal("", _host.Service.CreateReocurringPackrun("", _host.FacilityId))
        Assert.Empty(links())
        Registry.AppReg(args).EnableReoccuringPackruns = True
        ' Finally resets the flag even if an assert fails, so later tests see recurring packruns
        ' off.
        Try
            Assert.Equal("", _host.Service.CreateReocurringPackrun("", _host.FacilityId))
            Dim run As New Packrun(args)
            HostedServiceFixture.Succeeded(run.OpenRecord(Assert.Single(links()).PackrunId))
            ' The new packrun must take the grader's batch, planting and facility, and start
            ' today.
            Assert.Equal((CInt(batch.ID), CInt(planting.ID), _host.FacilityId, Today), (run.BatchId, run.PlantingId, run.FacilityId, run.StartDateTime.Date))
            ' Today's packrun stands, so a second call makes none.
            Assert.Equal("", _host.Service.CreateReocurringPackrun("", _host.FacilityId))
            Assert.Single(links())
        Finally
            Registry.AppReg(args).EnableReoccuringPackruns = False
        End Try
    End Sub

    ''' <summary>A pallet of the facility holding instore packs of the job, in the given status (and allocated packrun).</summary>
    Private Function NewPalletOfPacks(job As PackJob, packCount As Integer, status As PalletStatus.PalletStatusIndex, Optional allocatedPackrunId As Integer = -1) As Pallet
        Dim args = _host.App.SysArgs
        Dim allowMixed As Boolean, palletId As Integer
        ' palletId is read back after the call as the new pallet's id; allowMixed is not used
        ' afterwards.
        _host.Service.CreateNewPallet(allowMixed, palletId, "scale1", -1, _host.FacilityId)
        Dim errMsg As String = ""
        For i As Integer = 1 To packCount
            ' Each call adds instore packs of the job to the new pallet; errMsg is shared across
            ' the loop.
            HostedServiceFixture.Succeeded(New Pack(args) With {.PalletId = palletId}.CreatePacks(job, errMsg, Nothing, PackStatus.PackStatusIndex.Instore))
        Next
        Dim pallet As New Pallet(args)
        HostedServiceFixture.Succeeded(pallet.OpenRecord(palletId))
        ' Status, product and allocated packrun are set only after the packs exist, then saved
        ' once.
        pallet.PalletStatusId = status
        pallet.ProductId = job.ProductId
        pallet.AllocatedPackrunId = allocatedPackrunId
        HostedServiceFixture.Succeeded(pallet.SaveRecord())
        Return pallet
    End Function

    Private Function PacksOn(palletId As Integer) As List(Of Pack)
        ' Ordering by pack number keeps packs(0), packs(1) and packs(2) the same from one call to
        ' the next.
        Return New Pack(_host.App.SysArgs).ListAsPacks(New Pack.FilterArguments With {.PalletId = palletId}).OrderBy(Function(p) p.LookupField).ToList()
    End Function

    ''' <summary>The packs are together on a pallet other than their first, tipped onto the packrun with it.</summary>
    Private Sub AssertTippedOnANewPallet(packNumbers As String(), fromPalletId As Integer, packrunId As Integer)
        Dim moved = packNumbers.Select(Function(n)
                                           Dim p As New Pack(_host.App.SysArgs)
                                           ' Each pack is reopened by number because tipping may
                                           ' have moved it to a pallet id not known beforehand.
                                           HostedServiceFixture.Succeeded(p.OpenRecordByPackNumber(n))
                                           Return p
                                       End Function).ToList()
        Dim newPallet As New Pallet(_host.App.SysArgs)
        ' All the moved packs must share a single pallet.
        HostedServiceFixture.Succeeded(newPallet.OpenRecord(Assert.Single(moved.Select(Function(p) p.PalletId).Distinct())))
        ' That pallet must differ from the one the packs came from.
        Assert.NotEqual(fromPalletId, CInt(newPallet.ID))
        Assert.Equal((PalletStatus.PalletStatusIndex.Tipped, packrunId), (CType(newPallet.PalletStatusId, PalletStatus.PalletStatusIndex), newPallet.TippedPackrunId))
        Assert.All(moved, Sub(p) Assert.Equal(CInt(PackStatus.PackStatusIndex.Tipped), p.PackStatusId))
    End Sub

End Class
