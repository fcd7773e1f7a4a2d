Imports DorleZa.BusinessObjects
Imports DorleZaDataService
Imports Xunit

''' <summary>
''' The truck load's reports, printed over SOAP by the hosted service (ServiceJobsFixture) to an office printer whose
''' network share is a folder, where the report stand-in puts each job as text: their layouts are not kept, so
''' ReportLayout prints the fields of each row of their data. Part of ServiceJobsTests, whose site and catalog it shares
''' (a class of its own would start a second site on the same ports).
''' </summary>
Partial Public Class ServiceJobsTests

    <Fact>
    Public Sub ATruckLoadsPrintsHoldItsPalletAndPacksAndAnEmptyLoadsDispatchReportIsRefused()
        Dim facilityId As Integer = _f.FacilityId()
        Dim errMsg As String = ""
        Dim companyId = _f.Insert("TransportCompany", "TransportCompanyCode, TransportCompanyDescription, UseForTruckloads", "TP", "Trucks Printed", True)
        Dim driverId = _f.Insert("Driver", "DriverCode, DriverName, TransportCompanyId", "DP", "Pat Driver", companyId)
        Dim truckLoadId As Integer = _service.CreateNewTruckLoad(errMsg, driverId, companyId, "TP", Today, facilityId)
        Dim share As String = IO.Path.Combine(IO.Path.GetTempPath(), "dzprint-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(share)
        Dim printerId = _f.Insert("Printer", "PrinterCode, PrinterDescription, NetworkShare", "PRINTED", "Office printer", share)
        Assert.False(_service.PrintTruckLoadDispatchReport(truckLoadId, printerId, errMsg))
        Assert.Equal("No truck load data to export.", errMsg)

        ' A customer's despatch on the truck load, its pallet of two packs loaded at position 1.
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription", "PRTP", "Kiwifruit tray")
        Dim orderId = _f.Insert("Order", "CustomerID, OrderNumber", _f.Insert("Customer", "CustomerCode, CustomerDescription", "CTP", "Truck Customer"), "OTP1")
        Dim despatchId = _f.Insert("Despatch", "DespatchRef, OrderID, TruckLoadId", "DTP1", orderId, truckLoadId)
        Dim palletId As Integer
        Dim number As String = _f.NewPallet(palletId)
        For i As Integer = 1 To 2
            _f.Insert("Pack", "PackNumber, ProductID, PalletID", $"{number}{i:00}", productId, palletId)
        Next
        _f.Insert("DespatchPallet", "DespatchId, PalletId", despatchId, palletId)
        _f.Insert("TruckLoadPallet", "TruckLoadId, PalletId, DespatchId, TruckLoadPosition", truckLoadId, palletId, despatchId, 1)

        Assert.True(_service.PrintTruckLoad(errMsg, truckLoadId, printerId), errMsg)
        Assert.True(_service.PrintTruckLoadDispatchReport(truckLoadId, printerId, errMsg), errMsg)
        Dim printed = IO.Directory.GetFiles(share).OrderBy(Function(f) f).Select(Function(f) IO.File.ReadAllLines(f)).ToList()
        IO.Directory.Delete(share, True)
        Assert.Equal(2, printed.Count)
        ' Each print: the data's column names, then a line per row with its fields: the load's pallet, then each of its packs.
        Dim rows = Function(print As String()) print.Skip(1).Select(Function(l) l.Split(vbTab(0))).Where(Function(r) r.Length = print(0).Split(vbTab(0)).Length) _
                       .Select(Function(r) print(0).Split(vbTab(0)).Zip(r, Function(name, value) (name, value)).ToDictionary(Function(c) c.name, Function(c) c.value)).ToList()
        Dim load = rows(printed(0)).Single()
        Assert.Equal((number, "Truck Customer", "Pat Driver"), (load("PalletNumber"), load("CustomerDescription"), load("DriverName")))
        Dim packs = rows(printed(1))
        Assert.Equal(2, packs.Count)
        Assert.All(packs, Sub(r) Assert.Equal((number, "Kiwifruit tray", "Truck Customer"), (r("DespatchPalletNumber"), r("ProductDescription"), r("CustomerDescription"))))
    End Sub

End Class
