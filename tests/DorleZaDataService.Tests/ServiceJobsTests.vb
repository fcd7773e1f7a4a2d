' Tests the data service's work after the packing run by calling it over SOAP, as a device would,
' against the site that ServiceJobsFixture hosts. Each test inserts its own rows with the
' fixture's Insert and Sql helpers, calls the service, and then checks the catalog with direct
' queries. All tests in the class share one fixture, so they share one catalog and one facility.
' Rows that a test makes stay behind for later tests, so codes such as D1, M2 or CS1 differ from
' test to test. Registry settings written through _f.App also persist, which is why a test that
' switches a setting on switches it back off.
Imports DorleZa.BusinessObjects
Imports DorleZaDataService
Imports Xunit

''' <summary>
''' The data service's jobs after the packing run (enquiry and settings, coolstore, despatch, truck loads,
''' counter sales, mobile ordering, quality, FreshShift), each called over SOAP through a System.ServiceModel
''' client against the hosted service (ServiceJobsFixture), on rows made for it.
''' </summary>
Public Class ServiceJobsTests
    Implements IClassFixture(Of ServiceJobsFixture)

    ''' <summary>
    ''' The fixture that xUnit shares across every test of the class: its catalog, its
    ''' business-object application and its row helpers.
    ''' </summary>
    Private ReadOnly _f As ServiceJobsFixture
    ''' <summary>
    ''' A SOAP channel to PrintingService.svc, made fresh for each test instance; most operations in
    ''' the class go through it.
    ''' </summary>
    Private ReadOnly _service As IPrintingService

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the channel is created and logged in once per
    ''' test, never shared between tests.
    ''' </summary>
    Public Sub New(fixture As ServiceJobsFixture)
        _f = fixture
        _service = fixture.Client(Of IPrintingService)("PrintingService.svc")
        ' Each job runs as a device's does, after its user's login.
        _service.LoginToFreshPackRequest("admin", "admin", "", 0, "")
    End Sub

#Region "Enquiry, master data and settings"

    ''' <summary>
    ''' GetLiveAppSettings must see a registry value the test has only just written, which shows the
    ''' settings are read from the catalog on each call.
    ''' </summary>
    <Fact>
    Public Sub SettingsAreReadLiveAndTheTabletPinIsChecked()
        ' Called first so that the shared facility exists before FetchMasterData is asked to list
        ' it.
        Dim facilityId As Integer = _f.FacilityId()
        ' Registry writes go through the fixture's own application to the same catalog that the
        ' hosted site reads.
        Registry.AppReg(_f.App.SysArgs).TabletPin = "4321"
        Dim settings As DataTable = _service.GetLiveAppSettings({"TabletPin", "UseAllocatedPalletStatus"})
        Assert.Equal("4321", settings.Rows(0)("TabletPin"))
        ' Settings come back as text; UseAllocatedPalletStatus has not been set anywhere in this
        ' class, so the test expects "False".
        Assert.Equal("False", settings.Rows(0)("UseAllocatedPalletStatus"))
        Assert.True(_service.ValidateSettingsPin("4321"))
        ' Any PIN other than the stored one is refused.
        Assert.False(_service.ValidateSettingsPin("1234"))

        ' The caller names the columns it wants, here only TabletPin.
        Dim appSettings As New DataTable("AppSettings")
        appSettings.Columns.Add("TabletPin")
        ' appSettings comes back filled as an out table, one row holding the asked-for columns.
        ' The returned DataSet holds the master tables, one of them Facility.
        Dim master As DataSet = _service.FetchMasterData(appSettings)
        Assert.Equal("4321", appSettings.Rows(0)("TabletPin"))
        ' The master data must hold the facility made by the fixture, found by its id.
        Assert.Contains(master.Tables("Facility").Rows.Cast(Of DataRow), Function(r) CInt(r("FacilityId")) = facilityId)
    End Sub

    ''' <summary>
    ''' The class constructor has already logged in, so this second login also checks that logging
    ''' in again succeeds.
    ''' </summary>
    <Fact>
    Public Sub LoginToFreshPackRequestLogsInAKnownUserOnly()
        Dim login As MobileLoginModel = _service.LoginToFreshPackRequest("admin", "admin", "", 0, "")
        Assert.True(login.LoginSuccessful)
        ' The test expects user id 1 for the login it makes, the same id the fixture sets as
        ' AppUserId.
        Assert.Equal(1, login.AppUserId)
        Assert.False(_service.LoginToFreshPackRequest("nobody", "wrong", "", 0, "").LoginSuccessful)
    End Sub

    ''' <summary>
    ''' Three views of one new pallet are checked: the tablet model, the detail DataSet, and the
    ''' detail of one transaction.
    ''' </summary>
    <Fact>
    Public Sub APalletEnquiryShowsThePalletAndItsTransactions()
        Dim palletId As Integer
        ' NewPallet writes the pallet's creation transaction, which the later asserts on
        ' TransactionHeaderData depend on.
        Dim number As String = _f.NewPallet(palletId)
        Dim enquiry As MobilePalletEnquiryModel = _service.FM_GetPalletForEnquiry(number)
        Assert.Equal(palletId, enquiry.Id)
        ' The test expects the shared facility, made by the fixture, to be described as "Packhouse
        ' One".
        Assert.Equal("Packhouse One", enquiry.Facility)

        ' GetPalletDetail answers three named tables: PalletDetail, TransactionHeaderData and
        ' TransactionData.
        Dim detail As DataSet = _service.GetPalletDetail(number)
        Assert.Equal(number, detail.Tables("PalletDetail").Rows(0)("PalletNumber"))
        Dim header As DataRow = detail.Tables("TransactionHeaderData").Rows(0)
        ' The first header row is the creation transaction that Pallet.CreateNewPallet wrote.
        Assert.Equal(CInt(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PalletCreation), CInt(header("TransTypeId")))
        Assert.Equal(number, detail.Tables("TransactionData").Rows(0)("PalletNumber"))
        ' The transaction is picked by its header id, taken from the detail answer above. Each
        ' detail comes back as a column name with a list of values.
        Dim details = _service.FM_GetTransactionDetailsForEnquiry(palletId, CInt(header("TransHeaderId")))
        Assert.Equal(number, details.Single(Function(d) d.ColumnName = "PalletNumber").Values.Single())

        ' The lookup of a number that no pallet in the catalog has must come back to the client as
        ' a fault, and the fault message must carry the reason. The fixture's Web.config turns on
        ' exception details in faults, so the reason reaches the client.
        Dim ex = Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _service.GetPalletDetail("999999999"))
        Assert.Contains("Unable to open pallet record", ex.Message)
    End Sub

    ''' <summary>
    ''' Every lookup that the pack detail resolves is made here, so that each of its description
    ''' columns has a value to compare.
    ''' </summary>
    <Fact>
    Public Sub APackEnquiryShowsThePackAndItsSubProducts()
        ' A product with each of its descriptions, packed on a packrun's job from a grower's planting.
        Dim produceId = _f.Insert("Produce", "ProduceCode, ProduceDescription", "PE", "Kiwifruit")
        ' Variety, grade, handling unit, pack type, size, colour and brand rows are inserted
        ' inline; the product takes each of their ids.
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription, ProduceId, VarietyId, GradeId, HandlingUnitId, PackTypeId, ProductSizeId, ProductColourId, BrandID",
                                  "PE1", "Green tray", produceId, _f.Insert("Variety", "VarietyCode, VarietyDescription", "HW", "Hayward"),
                                  _f.Insert("Grade", "GradeCode, GradeDescription", "C1", "Class 1"), _f.Insert("HandlingUnit", "HandlingUnitCode, HandlingUnitDescription", "TR", "Tray"),
                                  _f.Insert("PackType", "PackTypeCode, PackTypeDescription", "SL", "Single layer"), _f.Insert("ProductSize", "ProductSizeCode, ProductSizeDescription", "33", "Count 33"),
                                  _f.Insert("ProductColour", "ProductColourCode, ProductColourDescription", "GR", "Green"), _f.Insert("Brand", "BrandCode, BrandDescription", "BR", "House brand"))
        ' NewPlanting fills supplierId through ByRef; the value is not read again in this test.
        Dim supplierId As Integer
        ' Grower "Grower E" with block "Block E". These show up later as detail("Supplier") and
        ' enquiry.SupplierModule.
        Dim plantingId As Integer = NewPlanting("E", "E", supplierId)
        Dim labelTypeId = _f.Insert("LabelType", "LabelTypeDescription", "Tray label")
        ' LabelTypeID is set after the product insert, because the label type row is made after
        ' it.
        _f.Sql("UPDATE dbo.Product SET LabelTypeID = @p0 WHERE ProductId = @p1", labelTypeId, productId)
        ' The packrun is created inline with code PR-E; the pack detail reports that code as its
        ' Packrun.
        Dim packJobId = _f.Insert("PackJob", "PackrunID, ProductID, LabelTypeID", _f.Insert("Packrun", "PackrunCode, FacilityId", "PR-E", _f.FacilityId()), productId, labelTypeId)
        Dim palletId As Integer
        ' NewPalletOfPacks numbers packs as the pallet number plus a two-digit index, so the only
        ' pack of a one-pack pallet ends in "01".
        Dim packNumber As String = NewPalletOfPacks(productId, 1, palletId) & "01"
        ' The pack is updated through its pallet id; that matches this one pack because the pallet
        ' is new.
        _f.Sql("UPDATE dbo.Pack SET PackJobID = @p0, PlantingID = @p1, ReasonForLossID = @p2, FieldPackQualityId = @p3 WHERE PalletID = @p4", packJobId, plantingId,
               _f.Insert("ReasonForLoss", "ReasonForLossCode, ReasonForLossDescription", "NONE", "None"), _f.Insert("FieldPackQuality", "FieldPackQualityCode, FieldPackQualityDescription", "OK", "Sound"), palletId)
        Dim packId As Integer = CInt(_f.Sql("SELECT PackID FROM dbo.Pack WHERE PackNumber = @p0", packNumber))
        ' PackToSubProductId gets the pack's id as well (@p0 twice), so the key is unique as long
        ' as each pack has at most one such row. Quantity is 3.
        _f.Sql("INSERT INTO dbo.PackToSubProduct (PackToSubProductId, PackId, ProductId, Quantity) VALUES (@p0, @p0, @p1, 3)", packId, productId)

        ' Passed by reference to GetPackDetail; its value afterwards is not checked.
        Dim allow As Boolean = True
        Dim detail As DataRow = _service.GetPackDetail(packNumber, allow).Rows.Cast(Of DataRow).Single()
        ' The five columns are joined with "/" so that one assert checks them all. Product reads
        ' as code " - " description.
        Assert.Equal("PE1 - Green tray/PR-E/Class 1/Grower E/Sound", String.Join("/", detail("Product"), detail("Packrun"), detail("Grade"), detail("Supplier"), detail("FieldPackQualityDescription")))
        Dim subPack As DataRow = _service.GetSubPackDetails(packNumber).Rows.Cast(Of DataRow).Single()
        Assert.Equal("PE1", subPack("ProductCode"))
        ' The sub product row reports the quantity of 3 that was inserted above.
        Assert.Equal(3D, CDec(subPack("Quantity")))

        ' As for pallets, an unknown pack number comes back as a fault whose message carries the
        ' reason.
        Dim ex = Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _service.GetSubPackDetails("999999999"))
        Assert.Contains("Unable to open pack record", ex.Message)

        ' The tablet's enquiry: the pack with its transactions, and the detail of one (a rework of the pack).
        Dim reworkId = _f.Insert("TransHeader", "TransTypeId, TransactionDate, ComputerName", CInt(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackRework), Now, "line1")
        ' The rework transaction's pack row links the pack, pallet and planting, so the enquiry
        ' can list the transaction against this pack.
        _f.Insert("TransPack", "TransHeaderID, PackID, PackNumber, ProductID, PalletID, PlantingID", reworkId, packId, packNumber, productId, palletId, plantingId)
        Dim enquiry As MobilePackEnquiryModel = _service.FM_GetPackForEnquiry(packNumber)
        ' Variety, label type and block come through the product and the planting that were set up
        ' above.
        Assert.Equal("Hayward/Tray label/Block E", String.Join("/", enquiry.Variety, enquiry.LabelType, enquiry.SupplierModule))
        ' Exactly one transaction is expected: the rework inserted here. The pack rows were
        ' inserted directly, so they have no creation transaction.
        Dim rework = Assert.Single(enquiry.Transactions)
        ' Type comes back as the transaction type's name and PC as the ComputerName of the header.
        Assert.Equal((reworkId, "PackRework", "line1"), (rework.Id, rework.Type, rework.PC))
        Dim details = _service.FM_GetTransactionDetailsForPackEnquiry(packId, reworkId)
        ' The transaction detail carries product code and pack type as two separately named
        ' columns.
        Assert.Equal("PE1/Single layer", details.Single(Function(d) d.ColumnName = "ProductCode").Values.Single() & "/" & details.Single(Function(d) d.ColumnName = "Pack Type").Values.Single())
        ' A pack number that matches no pack is refused with a fault.
        Assert.ThrowsAny(Of ServiceModel.FaultException)(Sub() _service.FM_GetPackForEnquiry("PACK-X"))
    End Sub

#End Region

#Region "Coolstore locations"

    ''' <summary>
    ''' Two rooms are built: a plain one that the handhelds locate pallets into by ids, and a
    ''' coolstore-map room where moves name an area, row code and column code.
    ''' </summary>
    <Fact>
    Public Sub APalletIsLocatedAndMovedInACoolstoreRoom()
        ' The facility has to exist before MakeRoom attaches rooms to it.
        Dim facilityId As Integer = _f.FacilityId()
        ' A room for the handhelds, and a room of the coolstore map.
        Dim roomId As Integer, rowId As Integer, areaId As Integer
        ' ByRef outputs in MakeRoom's order: room, area, row.
        MakeRoom("CS1", False, roomId, areaId, rowId)
        Dim mapRoomId As Integer, mapAreaId As Integer, mapRowId As Integer
        ' The map room's flag makes it show up in GetLocationMapRooms and in the facility's room
        ' maps.
        MakeRoom("MAP", True, mapRoomId, mapAreaId, mapRowId)

        ' Each list returns ID as the room or row id. A failure message names the call that
        ' missed.
        Assert.True(_service.GetLocationRooms().Rows.Cast(Of DataRow).Any(Function(r) CInt(r("ID")) = roomId), "GetLocationRooms")
        ' The rows list includes the plain room's row R.
        Assert.True(_service.GetLocationRows().Rows.Cast(Of DataRow).Any(Function(r) CInt(r("ID")) = rowId), "GetLocationRows")
        ' Only map rooms are expected here, so the map room's id is the one looked for.
        Assert.True(_service.GetLocationMapRooms(facilityId).Rows.Cast(Of DataRow).Any(Function(r) CInt(r("ID")) = mapRoomId), "GetLocationMapRooms")
        ' PrintingService.asmx serves the same operation to the handhelds' ASMX clients.
        Assert.True(_f.Client(Of IPrintingServiceAsmx)("PrintingService.asmx").GetLocationMapRooms(facilityId).Rows.Cast(Of DataRow).Any(Function(r) CInt(r("ID")) = mapRoomId), "asmx")
        ' The room map of the facility has one row for each area with its row codes; the map
        ' area's row is R.
        Dim map As DataTable = _service.FetchLocationRoomMapsForFacility(facilityId)
        Assert.Equal("R", map.Rows.Cast(Of DataRow).Single(Function(r) CInt(r("LocationRoomAreaId")) = mapAreaId)("LocationRowCode"))

        Dim palletId As Integer
        Dim number As String = _f.NewPallet(palletId)
        Dim errMsg As String = ""
        ' LocateScannedPallet answers "True" or "False" as text; the arguments are room id, row id
        ' and column.
        Assert.Equal("True", _service.LocateScannedPallet(number, roomId, rowId, 2, errMsg))
        ' The test expects the column number 2 to be stored as given, in LocationColumnId, next to
        ' the room and row ids.
        Assert.Equal(roomId & "/" & rowId & "/2", CStr(_f.Sql("SELECT CONCAT(LocationRoomId, '/', LocationRowId, '/', LocationColumnId) FROM dbo.Pallet WHERE PalletId = @p0", palletId)))
        ' A pallet number that does not exist gives "False", not a fault.
        Assert.Equal("False", _service.LocateScannedPallet("999999999", roomId, rowId, 2, errMsg))

        ' The map room's column 1 of row R holds no pallet yet and two heights.
        Dim startingHeight As Integer
        ' The row has two heights, so two pallets fit an empty column; startingHeight comes back
        ' as the first free height, 0 here.
        Assert.True(_service.ValidatePalletLocationHeights(mapAreaId, "R", "1", startingHeight, 2, errMsg), errMsg)
        Assert.Equal(0, startingHeight)
        ' Three pallets cannot fit a row of two heights, so the check fails.
        Assert.False(_service.ValidatePalletLocationHeights(mapAreaId, "R", "1", startingHeight, 3, errMsg))

        ' Moved to the map room's row R, column 1, height 1: the pallet holds its new place and a LocatePallet (37)
        ' transaction of the user holds the pallet there.
        Assert.True(_service.MovePalletsToNewLocation(mapAreaId, "R", "1", 1, New List(Of String) From {number}, errMsg, areaId, "R", "2", False, False), errMsg)
        ' After the move, the pallet carries the map room's room, area and row ids.
        Assert.Equal(mapRoomId & "/" & mapAreaId & "/" & mapRowId, CStr(_f.Sql("SELECT CONCAT(LocationRoomId, '/', LocationRoomAreaId, '/', LocationRowId) FROM dbo.Pallet WHERE PalletId = @p0", palletId)))
        ' The transaction type is filtered by its id, with a user id above zero, so a transaction
        ' written without a logged-in user would not count.
        Assert.Equal(1, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.TransPallet tp JOIN dbo.TransHeader th ON th.TransHeaderId = tp.TransHeaderID WHERE th.TransTypeId = 37 AND th.AppUserId > 0 AND tp.PalletID = @p0 AND tp.LocationRowId = @p1", palletId, mapRowId)))
    End Sub

    ''' <summary>
    ''' Checks the two handheld room views: one scanned pallet, and every pallet in a room given by
    ''' its code.
    ''' </summary>
    <Fact>
    Public Sub TheHandheldsListARoomsPalletsAndShowAScannedPalletsPlace()
        Dim facilityId As Integer = _f.FacilityId()
        Dim roomId As Integer, rowId As Integer, areaId As Integer
        ' The room code CS2 matters here: it shows in CurrentLocation and is passed again to
        ' FetchPalletDataForLocationRoom.
        MakeRoom("CS2", False, roomId, areaId, rowId)
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription", "PRD10", "Product D10")
        Dim supplierId As Integer
        Dim plantingId As Integer = NewPlanting("10", "Ten", supplierId)
        Dim palletId As Integer
        ' Two packs of weight 5 each, on one pallet of the product.
        Dim number As String = NewPalletOfPacks(productId, 2, palletId)
        ' The packs come from a batch of the grower's planting; the pallet's lines are made from them as a pack move makes them.
        _f.Sql("UPDATE dbo.Pack SET PlantingID = @p0, BatchId = @p1 WHERE PalletID = @p2", plantingId, _f.Insert("Batch", "BatchCode, PlantingId", "B10", plantingId), palletId)
        ' The stored procedure rebuilds the pallet's lines from its packs. The scanned view's
        ' Quantity of 2 comes from those lines.
        _f.Sql("EXEC dbo.sp_UpdatePalletLines @p0", palletId)
        Dim errMsg As String = ""
        ' Column 2 of row R in room CS2.
        Assert.Equal("True", _service.LocateScannedPallet(number, roomId, rowId, 2, errMsg))

        ' Located in a row and column, at no height.
        Dim scanned As DataRow = _service.FetchScannedPalletForLocationRoom(number).Rows.Cast(Of DataRow).Single()
        ' CurrentLocation joins room code, row code, column code and height, each followed by a
        ' space. With no height this gives "CS2 R 2 ", trailing space included.
        Assert.Equal(("PRD10", 2D, "CS2 R 2 "), (CStr(scanned("ProductCode")), CDec(scanned("Quantity")), CStr(scanned("CurrentLocation"))))
        ' The room is looked up by its code, not its id. Only this pallet was located in CS2.
        Dim inRoom As DataRow = _service.FetchPalletDataForLocationRoom("CS2", facilityId).Rows.Cast(Of DataRow).Single()
        Assert.Equal(number, CStr(inRoom("PalletNumber")))
        ' A room with no pallets gives no table.
        Assert.Null(_service.FetchPalletDataForLocationRoom("NONE", facilityId))
    End Sub

    ''' <summary>A room with one area and one row R of two columns and two heights.</summary>
    Private Sub MakeRoom(code As String, mapRoom As Boolean, ByRef roomId As Integer, ByRef areaId As Integer, ByRef rowId As Integer)
        ' Two columns with a column capacity of 10. All three validation flags are off, so moves
        ' are not checked against those rules.
        roomId = _f.Insert("LocationRoom", "LocationRoomCode, LocationRoomDescription, FacilityId, Columns, ColumnCapacity, CapacityValidation, AllowRoomOnly, AllowRowOnly, IsCoolstoreMapRoom",
                           code, code, _f.FacilityId(), 2, 10, False, False, False, mapRoom)
        ' The area takes the room's code, and its orientation, door location and position are
        ' fixed values. Map moves look the area up by its id.
        areaId = _f.Insert("LocationRoomArea", "LocationRoomAreaCode, LocationRoomId, LocationRoomOrientationId, LocationRoomDoorLocationId, X, Y", code, roomId, 0, 1, 0, 0)
        ' Every room's row is coded "R", with two columns and a height given as the text "2".
        rowId = _f.Insert("LocationRow", "LocationRowCode, LocationRowTypeId, LocationRoomAreaId, Columns, Height", "R", 1, areaId, 2, "2")
        ' For each of the two columns c, the loop links column code c and height code c to the
        ' row.
        For c As Integer = 1 To 2
            ' Columns and heights are one of a code for all rooms (a pallet's move finds them by code).
            Dim columnId As Object = If(_f.Sql("SELECT LocationColumnId FROM dbo.LocationColumn WHERE LocationColumnCode = @p0", c.ToString()), _f.Insert("LocationColumn", "LocationColumnCode", c))
            ' Heights are shared by code in the same way as columns. Because of that,
            ' LocationHeightCode "1" in a later test is the same row for every room.
            Dim heightId As Object = If(_f.Sql("SELECT LocationHeightId FROM dbo.LocationHeight WHERE LocationHeightCode = @p0", c.ToString()), _f.Insert("LocationHeight", "LocationHeightCode", c))
            ' The link table's id is an identity, so the fixture answers it. The answer is not
            ' used.
            _f.Insert("LocationRowToLocationColumn", "LocationRowId, LocationColumnId", rowId, CInt(columnId))
            ' LocationRowToLocationHeight's id is no identity column in the create script.
            _f.Insert("LocationRowToLocationHeight", "LocationRowToLocationHeightId, LocationRowId, LocationHeightId", rowId * 10 + c, rowId, CInt(heightId))
        Next
    End Sub

#End Region

#Region "Counter sales and despatch"

    ''' <summary>
    ''' A counter sale runs from order creation to a completed despatch. After that, a pallet that
    ''' is already despatched is refused.
    ''' </summary>
    <Fact>
    Public Sub ACounterSaleMakesAnOrderAndItsDespatchWhichIsListedAndCompleted()
        Dim facilityId As Integer = _f.FacilityId()
        ' CreateNewOrder draws on these registry defaults. Address type 1 matches the
        ' EntityAddress row inserted below, so its CareOf shows on the despatch.
        Registry.AppReg(_f.App.SysArgs).DefaultDespatchAddressType = 1
        ' How many days ahead the tablet lists despatches. The order's required date of tomorrow
        ' falls within 3.
        Registry.AppReg(_f.App.SysArgs).DaysAheadToShowOnTablet = 3
        ' The currency and transport company are made inline, and their ids become the defaults a
        ' new order takes.
        Registry.AppReg(_f.App.SysArgs).DefaultCurrencyId = _f.Insert("Currency", "CurrencyCode, CurrencyDescription", "NZD", "New Zealand Dollar")
        Registry.AppReg(_f.App.SysArgs).DefaultTransportCompany = _f.Insert("TransportCompany", "TransportCompanyCode, TransportCompanyDescription", "OWN", "Own Truck")
        Dim entityId = _f.Insert("Entity", "EntityCode", "C1")
        _f.Insert("EntityAddress", "EntityId, EntityAddressTypeId, CareOf", entityId, 1, "Front Desk")
        ' The customer's entity holds the delivery address. Order type 1 is the value that
        ' NewDespatch uses as well.
        Dim customerId = _f.Insert("Customer", "CustomerCode, CustomerDescription, EntityID, OrderTypeID", "C1", "Counter Customer", entityId, 1)

        Dim orderId As Integer
        Dim orderNumber As String = ""
        ' CreateNewOrder answers "" on success and fills in orderId and orderNumber. It also
        ' creates the order's despatch, which the next query reads.
        Assert.Equal("", _service.CreateNewOrder(orderId, customerId, Today.AddDays(1), orderNumber, facilityId))
        ' The order must belong to the customer and carry the number that was handed back.
        Assert.Equal(orderNumber, CStr(_f.Sql("SELECT OrderNumber FROM dbo.[Order] WHERE OrderID = @p0 AND CustomerID = @p1", orderId, customerId)))
        ' A despatch exists for the new order even though no line was added.
        Dim despatchId = CInt(_f.Sql("SELECT DespatchID FROM dbo.Despatch WHERE OrderID = @p0", orderId))
        Dim errMsg As String = ""
        ' Both the order's comment and the despatch's AccountPaid flag are set by this one call.
        Assert.True(_service.SetOrderDetails(errMsg, orderId, True, "Paid at the counter"), errMsg)
        Assert.Equal("Paid at the counter", CStr(_f.Sql("SELECT Comment FROM dbo.[Order] WHERE OrderID = @p0", orderId)))
        Assert.True(CBool(_f.Sql("SELECT AccountPaid FROM dbo.Despatch WHERE DespatchID = @p0", despatchId)))
        ' Only one tax invoice format is offered. PrintOrderTaxInvoice later refuses format 2 for
        ' the same reason.
        Assert.Equal(1, _service.GetTaxInvoiceFormats().Rows.Count)

        ' With the first flag True, the list includes the despatch; its row is found by
        ' DespatchID.
        Dim despatch As DataRow = _service.GetDespatches(True, facilityId, True).Rows.Cast(Of DataRow).Single(Function(r) CInt(r("DespatchID")) = despatchId)
        Assert.Equal("Counter Customer", despatch("Customer"))
        ' CareOf comes from the entity address of the default address type.
        Assert.Equal("Front Desk", despatch("CareOf"))
        ' The handhelds' list of the facility's despatches (PrintingService.asmx's) holds it too.
        Assert.Contains(_service.FetchDespatchesForFacility(facilityId).Rows.Cast(Of DataRow), Function(r) CInt(r("ID")) = despatchId)
        ' Also answers "" on success.
        Assert.Equal("", _service.SetDespatchLoadingComplete(despatchId, True))
        Assert.True(CBool(_f.Sql("SELECT LoadingComplete FROM dbo.Despatch WHERE DespatchID = @p0", despatchId)))
        ' Once loading is complete, the despatch drops out of the list when the first flag is
        ' False.
        Assert.DoesNotContain(_service.GetDespatches(False, facilityId, True).Rows.Cast(Of DataRow), Function(r) CInt(r("DespatchID")) = despatchId)

        ' A pallet already despatched is refused.
        Dim palletId As Integer
        ' NewPallet's optional status gives a pallet that is already despatched without going
        ' through a despatch.
        Dim number As String = _f.NewPallet(palletId, PalletStatus.PalletStatusIndex.Despatched)
        ' The tables are left Nothing; DespatchPallet fills them through its ByRef parameters.
        Dim orderLines, allocatedLines, pallets, allocatedPallets As DataTable
        ' DespatchPallet answers "True" or "False" as text, and the reason goes to errMsg.
        Assert.Equal("False", _service.DespatchPallet(despatchId, number, orderLines, allocatedLines, pallets, allocatedPallets, errMsg, True, "tablet"))
        Assert.Contains("already despatched", errMsg)
    End Sub

    ''' <summary>
    ''' A whole pallet is despatched and undespatched on the tablet. The handheld then despatches
    ''' another one, and a part allocation that was never allocated is refused.
    ''' </summary>
    <Fact>
    Public Sub APalletIsDespatchedShownInTheDespatchDetailsAndUndespatchedAndTheHandheldDespatchesAnother()
        Dim productId As Integer
        ' NewDespatch fills productId with the product on the order's one line.
        Dim despatchId As Integer = NewDespatch("D1", productId)
        Dim palletId As Integer
        ' Two packs; DespatchPack gets a row for each pack.
        Dim number As String = NewPalletOfPacks(productId, 2, palletId)

        Dim errMsg As String = ""
        Dim orderLines As New DataTable("OrderLines"), allocatedLines As New DataTable("AllocatedLines")
        Dim pallets As New DataTable("Pallets"), allocatedPallets As New DataTable("AllocatedPallets")
        ' The four tables come back filled. The Pallets table carries a pack count for each
        ' pallet.
        Assert.True(_service.DespatchPallet(despatchId, number, orderLines, allocatedLines, pallets, allocatedPallets, errMsg, True, "tablet") = "True", errMsg)
        Assert.Equal(CInt(PalletStatus.PalletStatusIndex.Despatched), CInt(_f.Sql("SELECT PalletStatusId FROM dbo.Pallet WHERE PalletId = @p0", palletId)))
        ' One DespatchPack row for each of the pallet's two packs.
        Assert.Equal(2, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPack WHERE DespatchId = @p0 AND PalletId = @p1", despatchId, palletId)))
        ' Packs is read as text, because its column type is whatever the service serialised.
        Assert.Equal("2", pallets.Rows.Cast(Of DataRow).Single(Function(r) CInt(r("PalletId")) = palletId)("Packs").ToString())

        ' New tables for the next call, so the asserts read only what GetDespatchDetails answers.
        orderLines = New DataTable("OrderLines") : pallets = New DataTable("Pallets")
        Assert.True(_service.GetDespatchDetails(despatchId, orderLines, pallets, allocatedPallets, errMsg) = "True", errMsg)
        ' The despatch holds just this pallet, shown by its number in the Pallet column.
        Assert.Equal(number, pallets.Rows.Cast(Of DataRow).Single()("Pallet").ToString())
        ' The same pallet a second time is refused.
        Assert.Equal("False", _service.DespatchPallet(despatchId, number, orderLines, allocatedLines, pallets, allocatedPallets, errMsg, True, "tablet"))
        Assert.Contains("already despatched", errMsg)

        orderLines = New DataTable("OrderLines") : pallets = New DataTable("Pallets")
        ' UndespatchPallet takes the pallet id, not its number, and answers "True" as text.
        Assert.True(_service.UndespatchPallet(palletId, despatchId, orderLines, allocatedLines, pallets, allocatedPallets, errMsg, True, "tablet") = "True", errMsg)
        ' The test checks only that the status is no longer Despatched, not which status it
        ' returned to.
        Assert.NotEqual(CInt(PalletStatus.PalletStatusIndex.Despatched), CInt(_f.Sql("SELECT PalletStatusId FROM dbo.Pallet WHERE PalletId = @p0", palletId)))
        ' Undespatching takes off every DespatchPack row of the despatch.
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPack WHERE DespatchId = @p0", despatchId)))
        ' The Pallets table that comes back is empty, since the despatch holds no pallet now.
        Assert.Equal(0, pallets.Rows.Count)

        ' The handheld despatches another pallet (the undespatched one is packed, not in store); the loose details (carton
        ' palletising) show it.
        Dim secondId As Integer
        ' A new pallet holding one instore pack.
        Dim second As String = NewPalletOfPacks(productId, 1, secondId)
        ' The handheld's DataSet must already hold the three named tables before the call.
        Dim handheld As New DataSet("Despatch")
        handheld.Tables.Add("OrderLines") : handheld.Tables.Add("Pallets") : handheld.Tables.Add("AllocatedPallets")
        ' DespatchHandHeldPallet answers "" on success and a message on refusal.
        Dim answer As String = _service.DespatchHandHeldPallet(handheld, despatchId, second)
        Assert.True(answer = "", answer)
        Assert.Equal(CInt(PalletStatus.PalletStatusIndex.Despatched), CInt(_f.Sql("SELECT PalletStatusId FROM dbo.Pallet WHERE PalletId = @p0", secondId)))
        orderLines = New DataTable("OrderLines") : pallets = New DataTable("Pallets")
        ' The loose details also list the pallet, by its id.
        Assert.True(_service.GetDespatchDetailsLoose(despatchId, orderLines, allocatedLines, pallets, allocatedPallets, errMsg) = "True", errMsg)
        Assert.Equal(secondId, CInt(pallets.Rows.Cast(Of DataRow).Single()("PalletId")))
        ' The handheld gets the same refusal as the tablet when a pallet is already despatched.
        Assert.Contains("already despatched", _service.DespatchHandHeldPallet(handheld, despatchId, second))

        ' A part allocation of a pallet the despatch does not allocate is refused.
        Dim thirdId As Integer
        Dim third As String = NewPalletOfPacks(productId, 1, thirdId)
        ' The message names the pallet number. No DespatchAllocatePartPallet row exists for this
        ' pallet and despatch.
        Assert.Equal($"Pallet {third} is not allocated to this despatch.", _service.PartAllocatePallet(despatchId, third))
    End Sub

    ''' <summary>
    ''' The line is priced, the order finalised into a sales invoice, and the product packed at a
    ''' grader with a daily packrun. Only the first tax invoice format is accepted.
    ''' </summary>
    <Fact>
    Public Sub ACounterSaleLineIsPricedItsProductPackedAndTheOrderFinalisedAndInvoiced()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D3", productId)
        ' NewDespatch answers only the despatch, so the order and its single line are looked up
        ' from it.
        Dim orderId As Integer = CInt(_f.Sql("SELECT OrderID FROM dbo.Despatch WHERE DespatchID = @p0", despatchId))
        Dim orderLineId As Integer = CInt(_f.Sql("SELECT OrderLineID FROM dbo.OrderLine WHERE OrderID = @p0", orderId))
        ' The dictionary is keyed by OrderLineID and holds the new price per unit.
        Assert.True(_service.UpdateOrderLinePrices(New Dictionary(Of Integer, Decimal) From {{orderLineId, 6.25D}}))
        Assert.Equal(6.25D, CDec(_f.Sql("SELECT PricePerUnit FROM dbo.OrderLine WHERE OrderLineID = @p0", orderLineId)))

        ' The tablet's products to invoice: two units of the line's product at its price.
        Dim products As New DataTable("Products")
        ' Only these five columns are sent to FinaliseOrder, unlike the eight of NewProductsTable.
        products.Columns.Add("ProductId", GetType(Integer))
        products.Columns.Add("SupplierId", GetType(Integer))
        products.Columns.Add("PackDate", GetType(Date))
        products.Columns.Add("UnitQuantity", GetType(Decimal))
        products.Columns.Add("Price", GetType(Decimal))
        ' PackDate is read back from the order line, so the product row matches the line's own
        ' date.
        products.Rows.Add(productId, -1, CDate(_f.Sql("SELECT PackDate FROM dbo.OrderLine WHERE OrderLineID = @p0", orderLineId)), 2D, 6.25D)
        Assert.True(_service.FinaliseOrder(orderId, products))
        ' The invoice lines total 2 units × 6.25 = 12.5. The join goes through the despatch of the
        ' sale.
        Assert.Equal(12.5D, CDec(_f.Sql("SELECT SUM(l.Quantity * l.UnitPrice) FROM dbo.SalesInvoiceLine l INNER JOIN dbo.SalesInvoice i ON l.SalesInvoiceID = i.SalesInvioceID WHERE i.DespatchID = @p0", despatchId)))

        ' Three units of the product packed at the counter's grader, on its packrun of today (a grader without daily
        ' packruns is refused).
        Dim graderId = _f.Insert("Grader", "GraderCode, GraderDescription, FacilityId", "GRC", "Counter grader", _f.FacilityId())
        Dim labelPrinterNotFound As Boolean
        ' Before the grader has a packrun creation frequency, the call answers a refusal that
        ' names the grader code.
        Assert.Equal("Grader GRC is not configured for daily packrun creation.", _service.CreateOrderlineDespatchProduct(productId, graderId, 3, "", Nothing, 1, True, labelPrinterNotFound))
        ' Once a frequency is set, the grader qualifies for daily packruns.
        _f.Sql("UPDATE dbo.Grader SET PackrunCreationFrequencyId = 1 WHERE GraderId = @p0", graderId)
        ' A payment run is saved first, because the packrun refers to it.
        Dim payRun As New PaymentRun(_f.App.SysArgs) With {.PaymentRunNumber = "CS1"}
        HostedServiceFixture.Succeeded(payRun.SaveRecord())
        Dim run As New Packrun(_f.App.SysArgs) With {.FacilityId = _f.FacilityId(), .PaymentRunId = CInt(payRun.ID), .StartDateTime = Now}
        HostedServiceFixture.Succeeded(run.SaveRecord())
        ' The packrun is linked to the counter's grader, so the grader finds it as today's run.
        _f.Insert("PackrunToGrader", "PackrunId, GraderId", CInt(run.ID), graderId)
        ' A pack job of the product on that run, packed today. The service packs onto this job.
        Dim job As New PackJob(_f.App.SysArgs) With {.PackrunId = CInt(run.ID), .ProductId = productId, .PackedOnDate = Today, .BestBeforeDate = Today.AddDays(30), .DisplayUntilDate = Today.AddDays(30)}
        HostedServiceFixture.Succeeded(job.SaveRecord())
        ' Three units are packed; "" means success.
        Dim packed As String = _service.CreateOrderlineDespatchProduct(productId, graderId, 3, "", Nothing, 1, True, labelPrinterNotFound)
        Assert.True(packed = "", packed)
        ' NewDespatch's product had no packs before this, so the count equals the 3 just packed.
        Assert.Equal(3, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.Pack WHERE ProductID = @p0", productId)))

        ' Its tax invoice knows format 1 only.
        Dim errMsg As String = ""
        ' A printer with a plain share name.
        Dim printerId = _f.Insert("Printer", "PrinterCode, PrinterDescription, NetworkShare", "TILL", "Till printer", "till")
        ' Format 2 is refused before any printing is tried.
        Assert.False(_service.PrintOrderTaxInvoice(orderId, printerId, 0, 2, errMsg))
        Assert.Equal("Please select valid Tax Invoice Format.", errMsg)
        ' Format 1 makes the market store invoice of the finalised (exported) despatch, which goes to cloud printers only.
        Assert.False(_service.PrintOrderTaxInvoice(orderId, printerId, 0, 1, errMsg))
        ' Format 1 gets past the format check and is then refused because of the printer.
        Assert.Equal("Printer is not set up for cloud printing.", errMsg)
    End Sub

    ''' <summary>
    ''' The tablet's DespatchProducts is checked for a product with no stock on a date, for
    ''' splitting a box to sell one unit, and for returns. A return is refused on a sale and
    ''' accepted on a transfer.
    ''' </summary>
    <Fact>
    Public Sub TheCounterReportsProductsNotInStorePricesTheirLinesAndTakesProductsBack()
        Dim productId As Integer
        ' A new despatch with its own product and a line of 10 packs at 4.5.
        Dim despatchId As Integer = NewDespatch("D5", productId)
        Dim orderId As Integer = CInt(_f.Sql("SELECT OrderID FROM dbo.Despatch WHERE DespatchID = @p0", despatchId))
        ' The order's only line; the tablet rows point at it.
        Dim orderLineId As Integer = CInt(_f.Sql("SELECT OrderLineID FROM dbo.OrderLine WHERE OrderID = @p0", orderId))
        ' A box of a grower's planting, packed today to the sale's line, on a pallet in store.
        Dim supplierId As Integer
        ' Supplier S5, which appears in the unavailability message below.
        Dim plantingId As Integer = NewPlanting("5", "Five", supplierId)
        Dim palletId As Integer
        ' Two instore packs of weight 5. The pallet id is what matters here; the number is not
        ' needed.
        NewPalletOfPacks(productId, 2, palletId)
        ' The batch ties the packs to the grower's planting.
        Dim batchId = _f.Insert("Batch", "BatchCode, PlantingId", "B5", plantingId)
        ' Boxes of five units, packed to a line priced as the counter sells them.
        _f.Sql("UPDATE dbo.Product SET OrderUnitTypeID = @p0 WHERE ProductId = @p1", CInt(OrderUnitType.OrderUnitTypeIndex.Box), productId)
        ' A second line, not on the order, which the packs are marked as packed to.
        Dim packedLineId = _f.Insert("OrderLine", "LineNumber, ProductID, PricePerUnit", 1, productId, 5.25)
        _f.Sql("UPDATE dbo.Pack SET PlantingID = @p0, PackedOrderLineID = @p1, BatchId = @p2 WHERE PalletID = @p3", plantingId, packedLineId, batchId, palletId)

        ' The tablet asks for one unit of the grower's product packed tomorrow, at a price of its own.
        Dim products As DataTable = NewProductsTable()
        ' Column order follows NewProductsTable: product, supplier, pack date, units, price,
        ' amount, order line, description.
        products.Rows.Add(productId, supplierId, Today.AddDays(1), 1D, 5.25D, 5.25D, orderLineId, "Product D5")
        ' And a unit of the boxes packed today, in store.
        products.Rows.Add(productId, supplierId, Today, 1D, 5.25D, 5.25D, orderLineId, "Product D5")
        Dim errMsg As String = ""
        Dim unavailable As String() = Nothing
        ' The table travels compressed as bytes. The answer is a compressed table, or Nothing on
        ' failure.
        Dim answer As Byte() = _service.DespatchProducts(orderId, Util.GetCompressedDataTableBytes(products), errMsg, unavailable)
        Assert.True(answer IsNot Nothing, errMsg)
        Assert.Equal(productId, CInt(Util.GetDataTableFromCompressedBytes(answer).Rows(0)("ProductId")))
        ' The row for tomorrow finds no stock, and the message gives the description, supplier
        ' code and date as dd/MM/yyyy.
        Assert.Equal($"There is currently no Product D5 in store for supplier S5 and pack date {Today.AddDays(1):dd/MM/yyyy}.", unavailable.Single())
        ' The line keeps the price of 5.25 sent by the tablet.
        Assert.Equal(5.25D, CDec(_f.Sql("SELECT PricePerUnit FROM dbo.OrderLine WHERE OrderLineID = @p0", orderLineId)))
        ' The unit is split off a box onto a new pallet, which is despatched; the box keeps the other four.
        Dim newPalletId As Integer = CInt(_f.Sql("SELECT PalletId FROM dbo.DespatchPack WHERE DespatchId = @p0", despatchId))
        Assert.Equal(palletId, CInt(_f.Sql("SELECT SourcePalletId FROM dbo.Pallet WHERE PalletId = @p0", newPalletId)))
        Assert.Equal(newPalletId, CInt(_f.Sql("SELECT PalletId FROM dbo.DespatchPallet WHERE DespatchId = @p0", despatchId)))
        ' The new pallet holds the one unit split off. With weight counting units here, its packs
        ' sum to 1.
        Assert.Equal(1D, CDec(_f.Sql("SELECT SUM(Weight) FROM dbo.Pack WHERE PalletID = @p0", newPalletId)))
        ' The box pallet started at 2 packs × 5 = 10 units, and 10 − 1 = 9 stay on it.
        Assert.Equal(9D, CDec(_f.Sql("SELECT SUM(Weight) FROM dbo.Pack WHERE PalletID = @p0", palletId)))

        ' A unit given back, of a pack reinstated from the box's pallet: a sale's despatched packs are still in store,
        ' which the return refuses.
        Dim reinstateId = _f.Insert("TransHeader", "TransTypeId, TransactionDate", CInt(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReinstatePack), Now)
        ' The single pack on the new pallet is the unit that was split off.
        Dim unitPackId As Integer = CInt(_f.Sql("SELECT PackID FROM dbo.Pack WHERE PalletID = @p0", newPalletId))
        ' The reinstate transaction records the unit pack against the box's pallet, which is the
        ' pallet a return would put it back on.
        _f.Insert("TransPack", "TransHeaderID, PackID, PackNumber, PalletID", reinstateId, unitPackId,
                  _f.Sql("SELECT PackNumber FROM dbo.Pack WHERE PackID = @p0", unitPackId), palletId)
        products.Rows.Clear()
        ' A negative quantity and amount ask for one unit back.
        products.Rows.Add(productId, supplierId, Today, -1D, 5.25D, -5.25D, orderLineId, "Product D5")
        ' A refusal answers Nothing and leaves its reason in errMsg.
        Assert.Null(_service.DespatchProducts(orderId, Util.GetCompressedDataTableBytes(products), errMsg, unavailable))
        Assert.Contains("must already be despatched to amend the record", errMsg)
        ' A transfer takes it back: off the despatch, in store at the despatch's facility.
        _f.Sql("UPDATE dbo.[Order] SET OrderTypeID = @p0 WHERE OrderID = @p1", CInt(OrderType.OrderTypeIndex.Transfer), orderId)
        ' The same request on a transfer order is accepted.
        Assert.True(_service.DespatchProducts(orderId, Util.GetCompressedDataTableBytes(products), errMsg, unavailable) IsNot Nothing, errMsg)
        ' Both the pack and the pallet are off the despatch.
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPack WHERE DespatchId = @p0", despatchId)))
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPallet WHERE DespatchId = @p0", despatchId)))
        ' The pack is in store again, on a new pallet at the despatch's facility.
        Assert.Equal($"{CInt(PackStatus.PackStatusIndex.Instore)}/{_f.FacilityId()}/{_f.FacilityId()}", CStr(_f.Sql(
            "SELECT CONCAT(pk.PackStatusID, '/', pk.FacilityId, '/', pa.FacilityId) FROM dbo.Pack pk JOIN dbo.Pallet pa ON pa.PalletId = pk.PalletID WHERE pk.PackID = @p0 AND pa.PalletId NOT IN (@p1, @p2)", unitPackId, palletId, newPalletId)))
    End Sub

    ''' <summary>
    ''' A product whose handling unit counts units at pallet level goes out as the whole pallet, and
    ''' comes back as the whole pallet.
    ''' </summary>
    <Fact>
    Public Sub AWholePalletOfAHandlingUnitCountedAtPalletLevelIsDespatchedAndTakenBack()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D8", productId)
        Dim orderId As Integer = CInt(_f.Sql("SELECT OrderID FROM dbo.Despatch WHERE DespatchID = @p0", despatchId))
        Dim orderLineId As Integer = CInt(_f.Sql("SELECT OrderLineID FROM dbo.OrderLine WHERE OrderID = @p0", orderId))
        ' The order is a transfer from the start, so the return at the end is accepted.
        _f.Sql("UPDATE dbo.[Order] SET OrderTypeID = @p0 WHERE OrderID = @p1", CInt(OrderType.OrderTypeIndex.Transfer), orderId)
        ' A trolley of one unit of a grower's product, counted at pallet level.
        Dim supplierId As Integer
        Dim plantingId As Integer = NewPlanting("8", "Eight", supplierId)
        ' Units are counted at pallet level, and the order unit is the pack.
        _f.Sql("UPDATE dbo.Product SET HandlingUnitId = @p0, OrderUnitTypeID = @p1 WHERE ProductId = @p2", _f.Insert("HandlingUnit", "HandlingUnitCode, CountUnitsAtPalletLevel", "TROLLEY", True),
               CInt(OrderUnitType.OrderUnitTypeIndex.Pack), productId)
        Dim palletId As Integer
        ' One pack per pallet, so one unit is the whole pallet.
        NewPalletOfPacks(productId, 1, palletId)
        ' Weight 1 makes the pack exactly one unit.
        _f.Sql("UPDATE dbo.Pack SET PlantingID = @p0, BatchId = @p1, Weight = 1 WHERE PalletID = @p2", plantingId, _f.Insert("Batch", "BatchCode, PlantingId", "B8", plantingId), palletId)

        Dim products As DataTable = NewProductsTable()
        ' One unit at 4.5, packed today, for the grower's supplier.
        products.Rows.Add(productId, supplierId, Today, 1D, 4.5D, 4.5D, orderLineId, "Product D8")
        Dim errMsg As String = ""
        Dim unavailable As String() = Nothing
        Assert.True(_service.DespatchProducts(orderId, Util.GetCompressedDataTableBytes(products), errMsg, unavailable) IsNot Nothing, errMsg)
        ' The whole pallet goes, its pack to the line.
        Assert.Equal(palletId, CInt(_f.Sql("SELECT PalletId FROM dbo.DespatchPallet WHERE DespatchId = @p0", despatchId)))
        ' The despatched pack is booked to the order's line.
        Assert.Equal(orderLineId, CInt(_f.Sql("SELECT DispatchedOrderLineId FROM dbo.DespatchPack WHERE DespatchId = @p0 AND PalletId = @p1", despatchId, palletId)))

        ' Taken back, it is off the despatch and in store at the despatch's facility with its pack.
        products.Rows(0)("UnitQuantity") = -1D
        Assert.True(_service.DespatchProducts(orderId, Util.GetCompressedDataTableBytes(products), errMsg, unavailable) IsNot Nothing, errMsg)
        ' The pallet and its pack are both gone from the despatch.
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPallet WHERE DespatchId = @p0", despatchId)))
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPack WHERE DespatchId = @p0", despatchId)))
        ' One CONCAT checks three values: the pallet's status, the pallet's facility and the
        ' pack's status.
        Assert.Equal($"{CInt(PalletStatus.PalletStatusIndex.Instore)}/{_f.FacilityId()}/{CInt(PackStatus.PackStatusIndex.Instore)}", CStr(_f.Sql(
            "SELECT CONCAT(pa.PalletStatusId, '/', pa.FacilityId, '/', pk.PackStatusID) FROM dbo.Pallet pa JOIN dbo.Pack pk ON pk.PalletID = pa.PalletId WHERE pa.PalletId = @p0", palletId)))
    End Sub

    ''' <summary>
    ''' Despatching a pallet from a map location clears its place, and the pallet stacked above it
    ''' moves down a height.
    ''' </summary>
    <Fact>
    Public Sub LocatedPalletsAreDespatchedTheirPlaceLeftAndThePalletsAboveMovedDown()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D6", productId)
        Dim roomId As Integer, areaId As Integer, rowId As Integer
        ' MAP6 is a map room, because DespatchLocatedPallets and MovePalletsToNewLocation address
        ' pallets by area, row code and column code.
        MakeRoom("MAP6", True, roomId, areaId, rowId)
        Dim firstId As Integer, secondId As Integer
        Dim first As String = NewPalletOfPacks(productId, 1, firstId)
        Dim second As String = NewPalletOfPacks(productId, 1, secondId)
        Dim errMsg As String = ""
        ' Stacked in row R, column 1: the first at height 1, the second on it.
        Assert.True(_service.MovePalletsToNewLocation(areaId, "R", "1", 1, New List(Of String) From {first}, errMsg, areaId, "R", "2", False, False), errMsg)
        ' The second pallet goes to height 2 of the same column, on top of the first.
        Assert.True(_service.MovePalletsToNewLocation(areaId, "R", "1", 2, New List(Of String) From {second}, errMsg, areaId, "R", "2", False, False), errMsg)

        ' The pallet is named by its location and its number, so the service can take it out of
        ' that column.
        Assert.True(_service.DespatchLocatedPallets(despatchId, areaId, "R", "1", False, New List(Of String) From {first}, errMsg, True, "tablet"), errMsg)
        ' Despatched, and its area set to −1, meaning it no longer sits in the map room.
        Assert.Equal(CInt(PalletStatus.PalletStatusIndex.Despatched) & "/-1", CStr(_f.Sql("SELECT CONCAT(PalletStatusId, '/', LocationRoomAreaId) FROM dbo.Pallet WHERE PalletId = @p0", firstId)))
        Assert.Equal(1, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPack WHERE DespatchId = @p0 AND PalletId = @p1", despatchId, firstId)))
        ' Height codes are shared between rooms, so code "1" is the bottom height. The second
        ' pallet has dropped from 2 to 1.
        Assert.Equal("1", CStr(_f.Sql("SELECT h.LocationHeightCode FROM dbo.Pallet p JOIN dbo.LocationHeight h ON h.LocationHeightId = p.LocationHeightId WHERE p.PalletId = @p0", secondId)))

        ' Despatching the same pallet again returns False and the reason.
        Assert.False(_service.DespatchLocatedPallets(despatchId, areaId, "R", "1", False, New List(Of String) From {first}, errMsg, True, "tablet"))
        Assert.Contains("already despatched", errMsg)
    End Sub

    ''' <summary>
    ''' The tablet's despatch view, with each order line and the pallets allocated to it by pack.
    ''' </summary>
    <Fact>
    Public Sub TheTabletsDespatchShowsItsOrderLinesAndThePalletsAllocatedToIt()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D11", productId)
        ' The product is new to this despatch, so only the despatch's line has it.
        Dim lineId As Integer = CInt(_f.Sql("SELECT OrderLineID FROM dbo.OrderLine WHERE ProductID = @p0", productId))
        Dim palletId As Integer
        Dim number As String = NewPalletOfPacks(productId, 2, palletId)
        ' The pallet's two packs allocated to the despatch's line.
        _f.Sql("INSERT INTO dbo.DespatchAllocatePack (DespatchID, PackID, PalletId, ProductId, DespatchedOrderLineId) SELECT @p0, PackID, PalletID, ProductID, @p1 FROM dbo.Pack WHERE PalletID = @p2",
               despatchId, lineId, palletId)

        Dim enableAllocation As Boolean, enableMatching As Boolean, allocated As New DataTable("AllocatedPallets")
        ' Both flags and the allocated table come back through ByRef parameters. The answer holds
        ' the order lines.
        Dim line As DataRow = _service.FetchDespatchOrderlineAndAllocatedData(despatchId, enableAllocation, enableMatching, allocated, _f.FacilityId()).Rows.Cast(Of DataRow).Single()
        ' QuantityRemaining is 10, the quantity of the line that NewDespatch created.
        Assert.Equal(("PRD11", 10D), (CStr(line("ProductCode")), CDec(line("QuantityRemaining"))))
        Dim pallet As DataRow = allocated.Rows.Cast(Of DataRow).Single()
        ' Pallet number, a pack count of 2, line number 1, and not yet despatched.
        Assert.Equal((number, "2", "1", False), (CStr(pallet("Pallet")), CStr(pallet("Packs")), CStr(pallet("LineNo")), CBool(pallet("Despatched"))))
    End Sub

    ''' <summary>
    ''' PartAllocatePallet moves packs allocated to a despatch onto a new pallet, which then goes on
    ''' the despatch.
    ''' </summary>
    <Fact>
    Public Sub AWhollyAllocatedPalletIsMovedOntoAPalletOfItsOwnAndDespatched()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D12", productId)
        Dim supplierId As Integer
        Dim plantingId As Integer = NewPlanting("12", "Twelve", supplierId)
        Dim palletId As Integer
        Dim number As String = NewPalletOfPacks(productId, 2, palletId)
        _f.Sql("UPDATE dbo.Pack SET PlantingID = @p0 WHERE PalletID = @p1", plantingId, palletId)
        ' Both of the pallet's packs are allocated to the despatch.
        _f.Insert("DespatchAllocatePartPallet", "DespatchID, PalletId, ProductId, SupplierId, Quantity", despatchId, palletId, productId, supplierId, 2)

        ' An empty answer means success.
        Dim answer As String = _service.PartAllocatePallet(despatchId, number)
        Assert.True(answer = "", answer)
        ' Its packs are on a new pallet, which is on the despatch with them.
        Dim newPalletId As Integer = CInt(_f.Sql("SELECT PalletId FROM dbo.DespatchPallet WHERE DespatchId = @p0", despatchId))
        Assert.NotEqual(palletId, newPalletId)
        ' Both packs are now on the new pallet, and their DespatchPack rows record that same
        ' pallet.
        Assert.Equal(2, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.DespatchPack dp JOIN dbo.Pack p ON p.PackID = dp.PackId WHERE dp.DespatchId = @p0 AND dp.PalletId = @p1 AND p.PalletID = @p1", despatchId, newPalletId)))
        ' A second call finds nothing left to despatch on the source pallet.
        Assert.Equal("All packs have been despatched for this pallet.", _service.PartAllocatePallet(despatchId, number))
    End Sub

    ''' <summary>
    ''' PartAllocatePack moves a scanned pack of a part-allocated pallet onto a pallet of its own.
    ''' </summary>
    <Fact>
    Public Sub APackOfAPartAllocatedPalletIsMovedOntoAPalletOfItsOwnForTheDespatch()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D7", productId)
        Dim supplierId As Integer
        Dim plantingId As Integer = NewPlanting("7", "Seven", supplierId)
        Dim palletId As Integer
        Dim number As String = NewPalletOfPacks(productId, 2, palletId)
        _f.Sql("UPDATE dbo.Pack SET PlantingID = @p0 WHERE PalletID = @p1", plantingId, palletId)
        ' One of the pallet's packs of the grower is allocated to the despatch.
        _f.Insert("DespatchAllocatePartPallet", "DespatchID, PalletId, ProductId, SupplierId, Quantity", despatchId, palletId, productId, supplierId, 1)

        ' Pack "01" is scanned. An empty answer means it moved.
        Assert.Equal("", _service.PartAllocatePack(despatchId, number & "01", ""))
        Dim newPalletId As Integer = CInt(_f.Sql("SELECT PalletID FROM dbo.Pack WHERE PackNumber = @p0", number & "01"))
        ' The new pallet records the pallet it came from.
        Assert.Equal(palletId, CInt(_f.Sql("SELECT SourcePalletId FROM dbo.Pallet WHERE PalletId = @p0", newPalletId)))
        ' The unallocated pack "02" stays on the source pallet.
        Assert.Equal(palletId, CInt(_f.Sql("SELECT PalletID FROM dbo.Pack WHERE PackNumber = @p0", number & "02")))

        ' A pack of a pallet the despatch does not allocate stays where it is.
        Dim otherId As Integer
        Dim other As String = NewPalletOfPacks(productId, 1, otherId)
        ' The refusal names the pallet of the scanned pack.
        Assert.Equal($"Pallet {other} is not allocated to this despatch.", _service.PartAllocatePack(despatchId, other & "01", ""))
    End Sub

    ''' <summary>
    ''' A customer's sale order (made by the service's CreateNewOrder) with one line of a new product, and its
    ''' despatch; answers the despatch.
    ''' </summary>
    Private Function NewDespatch(code As String, ByRef productId As Integer) As Integer
        ' The facility has to exist before the order is created on it.
        Dim facilityId As Integer = _f.FacilityId()
        ' The registry defaults are written again on each call. The transport company and currency
        ' are new for each code, so the last call's values are the ones in force.
        Registry.AppReg(_f.App.SysArgs).DefaultDespatchAddressType = 1
        Registry.AppReg(_f.App.SysArgs).DefaultTransportCompany = _f.Insert("TransportCompany", "TransportCompanyCode, TransportCompanyDescription", "T" & code, "Own Truck")
        Registry.AppReg(_f.App.SysArgs).DefaultCurrencyId = _f.Insert("Currency", "CurrencyCode, CurrencyDescription", "C" & code, "Dollar")
        ' Entity, customer, produce and product codes all come from code, so each caller must pass
        ' a code not used elsewhere in the class.
        Dim entityId = _f.Insert("Entity", "EntityCode", code)
        _f.Insert("EntityAddress", "EntityId, EntityAddressTypeId, CareOf", entityId, 1, "Dock")
        Dim customerId = _f.Insert("Customer", "CustomerCode, CustomerDescription, EntityID, OrderTypeID", code, "Customer " & code, entityId, 1)
        Dim produceId = _f.Insert("Produce", "ProduceCode, ProduceDescription", "P" & code, "Produce " & code)
        ' FruitPerPack 12 and Weight 5.
        productId = _f.Insert("Product", "ProductCode, ProductDescription, ProduceId, FruitPerPack, Weight", "PR" & code, "Product " & code, produceId, 12, 5)
        ' The product is linked to the customer, as an order line of that customer's product would
        ' need.
        _f.Insert("ProductToCustomer", "ProductId, CustomerId", productId, customerId)
        Dim orderId As Integer
        Dim orderNumber As String = ""
        ' Made through the service, which also creates the despatch that is answered at the end.
        Assert.Equal("", _service.CreateNewOrder(orderId, customerId, Today.AddDays(1), orderNumber, facilityId))
        ' One line for 10 units of the product, ordered by the pack at 4.5 each. It is inserted
        ' directly after the order exists.
        _f.Insert("OrderLine", "LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit", 1, orderId, productId, 10,
                  CInt(OrderUnitType.OrderUnitTypeIndex.Pack), 4.5)
        Return CInt(_f.Sql("SELECT DespatchID FROM dbo.Despatch WHERE OrderID = @p0", orderId))
    End Function

    ''' <summary>A new pallet of the product with packs of it; answers its number.</summary>
    Private Function NewPalletOfPacks(productId As Integer, packs As Integer, ByRef palletId As Integer) As String
        ' NewPallet makes an instore pallet through the business object. The pallet's product is
        ' then set directly.
        Dim number As String = _f.NewPallet(palletId)
        _f.Sql("UPDATE dbo.Pallet SET ProductId = @p0 WHERE PalletId = @p1", productId, palletId)
        ' With packs = 2, a pallet numbered N gets packs N01 and N02, each weighing 5, packed
        ' today and best before in 20 days.
        For i As Integer = 1 To packs
            _f.Insert("Pack", "PackNumber, ProductID, PalletID, PackStatusID, FacilityId, Weight, PackedOnDate, BestBeforeDate", $"{number}{i:00}", productId,
                      palletId, CInt(PackStatus.PackStatusIndex.Instore), _f.FacilityId(), 5, Today, Today.AddDays(20))
        Next
        Return number
    End Function

    ''' <summary>A grower S{code} with a block SM{code} and its planting PL{code}; answers the planting.</summary>
    Private Function NewPlanting(code As String, name As String, ByRef supplierId As Integer) As Integer
        ' S{code} is the supplier code that appears in DespatchProducts' unavailability message,
        ' for example "S5".
        supplierId = _f.Insert("Supplier", "SupplierCode, SupplierDescription", "S" & code, "Grower " & name)
        Dim moduleId = _f.Insert("SupplierModule", "SupplierId, SupplierModuleCode, SupplierModuleDescription", supplierId, "SM" & code, "Block " & name)
        ' The planting hangs off the block, and its id is the answer. The supplier id goes back
        ' through supplierId.
        Return _f.Insert("Planting", "SupplierModuleId, PlantingCode", moduleId, "PL" & code)
    End Function

    ''' <summary>The products table that the counter tablet sends DespatchProducts, one row a product line.</summary>
    Private Shared Function NewProductsTable() As DataTable
        ' Rows.Add fills columns by position, so callers must pass values in this column order.
        Dim products As New DataTable("Products")
        products.Columns.Add("ProductId", GetType(Integer))
        products.Columns.Add("SupplierId", GetType(Integer))
        products.Columns.Add("PackDate", GetType(Date))
        products.Columns.Add("UnitQuantity", GetType(Decimal))
        products.Columns.Add("Price", GetType(Decimal))
        products.Columns.Add("Amount", GetType(Decimal))
        products.Columns.Add("OrderLineID", GetType(Integer))
        products.Columns.Add("ProductDescription", GetType(String))
        Return products
    End Function

#End Region

#Region "Truck loads"

    ''' <summary>
    ''' A truck load is created for a driver, and a pallet on no despatch is refused from being
    ''' loaded or unloaded.
    ''' </summary>
    <Fact>
    Public Sub ATruckLoadIsCreatedForADriverAndTakesOnlyDespatchedPallets()
        Dim facilityId As Integer = _f.FacilityId()
        ' UseForTruckloads marks the company as one that truck loads can belong to.
        Dim companyId = _f.Insert("TransportCompany", "TransportCompanyCode, TransportCompanyDescription, UseForTruckloads", "TC1", "Trucks One", True)
        Dim driverId = _f.Insert("Driver", "DriverCode, DriverName, TransportCompanyId", "D1", "Dan Driver", companyId)
        Dim errMsg As String = ""
        ' Answers the new load's id. On failure the reason goes to errMsg, which the next assert
        ' shows.
        Dim truckLoadId As Integer = _service.CreateNewTruckLoad(errMsg, driverId, companyId, "TC1", Today, facilityId)
        Assert.True(truckLoadId > 0, errMsg)
        ' Listed by the transport company, with the driver's name joined in.
        Dim load As DataRow = _service.GetTruckLoadsForCompany(companyId, False, facilityId).Rows.Cast(Of DataRow).Single(Function(r) CInt(r("TruckLoadId")) = truckLoadId)
        Assert.Equal("Dan Driver", load("DriverName"))
        ' GetTruckLoad answers one row, for this load.
        Assert.Equal(1, _service.GetTruckLoad(truckLoadId).Rows.Count)

        ' A pallet on no despatch is not loaded.
        Dim palletId As Integer
        Dim number As String = _f.NewPallet(palletId)
        ' Both load and unload answer a message instead of failing. No TruckLoadPallet row is
        ' made.
        Assert.Contains("is not on a despatch", _service.LoadPalletOntoTruck(facilityId, truckLoadId, number))
        Assert.Contains("is not on a despatch", _service.UnloadPalletFromTruck(facilityId, truckLoadId, number))
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.TruckLoadPallet WHERE PalletId = @p0", palletId)))
        Assert.Equal(0, _service.GetTruckLoadPallets(truckLoadId).Rows.Count)
        ' A printer id with no row gives False and "Record Not Found".
        Assert.False(_service.PrintTruckLoad(errMsg, truckLoadId, 999))
        Assert.Equal("Record Not Found", errMsg)
    End Sub

    ''' <summary>
    ''' A despatched pallet goes on and off a truck load, returns through the tablet's list, and the
    ''' load's departure is updated and both reports are printed.
    ''' </summary>
    <Fact>
    Public Sub ADespatchedPalletIsLoadedOntoItsTruckLoadUnloadedAddedAgainAndTheLoadPrinted()
        Dim facilityId As Integer = _f.FacilityId()
        Dim productId As Integer
        Dim despatchId As Integer = NewDespatch("D2", productId)
        Dim palletId As Integer
        Dim number As String = NewPalletOfPacks(productId, 1, palletId)
        Dim errMsg As String = ""
        ' DespatchPallet first, since a truck load takes only pallets that are on a despatch.
        Assert.True(_service.DespatchPallet(despatchId, number, New DataTable("OrderLines"), New DataTable("AllocatedLines"), New DataTable("Pallets"),
                                            New DataTable("AllocatedPallets"), errMsg, True, "tablet") = "True", errMsg)
        Dim companyId = _f.Insert("TransportCompany", "TransportCompanyCode, TransportCompanyDescription, UseForTruckloads", "TC2", "Trucks Two", True)
        Dim driverId = _f.Insert("Driver", "DriverCode, DriverName, TransportCompanyId", "D2", "Dora Driver", companyId)
        ' The company and code here differ from the other truck load tests.
        Dim truckLoadId As Integer = _service.CreateNewTruckLoad(errMsg, driverId, companyId, "TC2", Today, facilityId)
        ' The despatch goes on the truck load: its transport company and day (a truck load keeps only such despatches).
        _f.Sql("UPDATE dbo.Despatch SET TruckLoadId = @p0, LocalTransportCompanyID = @p1, DespatchDate = @p2 WHERE DespatchID = @p3", truckLoadId, companyId, Today, despatchId)

        ' A scanned pallet goes on the truck load without a position only where the truck load is the despatching.
        Registry.AppReg(_f.App.SysArgs).EnableTruckLoadDespatching = True
        ' "" means loaded.
        Dim loaded As String = _service.LoadPalletOntoTruck(facilityId, truckLoadId, number)
        Assert.True(loaded = "", loaded)
        Assert.Equal(1, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.TruckLoadPallet WHERE PalletId = @p0 AND TruckLoadId = @p1", palletId, truckLoadId)))
        ' Scanning the same pallet again answers "is already loaded".
        Assert.Contains("is already loaded", _service.LoadPalletOntoTruck(facilityId, truckLoadId, number))
        ' Unloading answers "" and removes the TruckLoadPallet row.
        Assert.Equal("", _service.UnloadPalletFromTruck(facilityId, truckLoadId, number))
        Assert.Equal(0, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.TruckLoadPallet WHERE PalletId = @p0", palletId)))
        ' Switched back off so later tests see the setting off, as the catalog keeps it.
        Registry.AppReg(_f.App.SysArgs).EnableTruckLoadDespatching = False

        ' Off the truck, it is on the transport company's picking list; once on a load, not.
        Dim picking As DataRow = _service.GetTruckLoadPickingList(companyId).Rows.Cast(Of DataRow).Single()
        Assert.Equal(("D2", 1), (CStr(picking("CustomerCode")), CInt(picking("Quantity"))))
        ' The tablet's list of pallets puts it on the load again, at position 1.
        Dim list As New DataTable("Pallets")
        list.Columns.Add("PalletId", GetType(Integer))
        list.Columns.Add("DespatchId", GetType(Integer))
        list.Rows.Add(palletId, despatchId)
        ' The list travels as compressed bytes, one row per pallet with its despatch.
        Assert.True(_service.AddPalletsToTruckLoad(errMsg, truckLoadId, Util.GetCompressedDataTableBytes(list)), errMsg)
        ' The pallet added from the list gets position 1, the first place on the load.
        Assert.Equal(1, CInt(_f.Sql("SELECT TruckLoadPosition FROM dbo.TruckLoadPallet WHERE PalletId = @p0 AND TruckLoadId = @p1", palletId, truckLoadId)))
        Assert.Equal(number, _service.GetTruckLoadPallets(truckLoadId).Rows.Cast(Of DataRow).Single()("Pallet").ToString())
        ' On a load, the pallet leaves the picking list.
        Assert.Equal(0, _service.GetTruckLoadPickingList(companyId).Rows.Count)

        Dim departed As Date = Today.AddHours(15)
        ' The model carries only the load id and the departure time. IsError and Message report
        ' the outcome.
        Dim updated = _service.UpdateTruckLoad(New TruckLoadModel With {.TruckLoadId = truckLoadId, .ActualDepartureDate = departed})
        Assert.False(updated.IsError, updated.Message)
        ' The departure is stored as sent: 15:00 today.
        Assert.Equal(departed, CDate(_f.Sql("SELECT ActualDepartureDate FROM dbo.TruckLoad WHERE TruckLoadId = @p0", truckLoadId)))

        Dim validateSpaces As Boolean
        ' The facility's despatching list for today. Here validateSpaces is an out flag.
        Dim despatching As DataRow = _service.GetTruckLoadDespatchingList(facilityId, validateSpaces, Today).Rows.Cast(Of DataRow).Single(Function(r) CInt(r("TruckLoadId")) = truckLoadId)
        Assert.Equal(number, despatching("DespatchPalletNumber").ToString())
        ' IsLoaded is 1 for a pallet on the load.
        Assert.Equal(1, CInt(despatching("IsLoaded")))
        ' The office printer is a folder, where the report stand-in puts each job (PrintedReportTests reads what they hold).
        Dim share As String = IO.Path.Combine(IO.Path.GetTempPath(), "dzprint-" & Guid.NewGuid().ToString("N"))
        ' The folder is new and empty, so the first job written to it is print-0001.txt.
        IO.Directory.CreateDirectory(share)
        Dim printerId = _f.Insert("Printer", "PrinterCode, PrinterDescription, NetworkShare", "OFFICE", "Office printer", share)
        Assert.True(_service.PrintTruckLoad(errMsg, truckLoadId, printerId), errMsg)
        ' PrintTruckLoad writes the first job.
        Assert.True(IO.File.Exists(IO.Path.Combine(share, "print-0001.txt")))
        Assert.True(_service.PrintTruckLoadDispatchReport(truckLoadId, printerId, errMsg), errMsg)
        ' The dispatch report follows as the second job.
        Assert.True(IO.File.Exists(IO.Path.Combine(share, "print-0002.txt")))
        ' The folder is removed once the files have been checked.
        IO.Directory.Delete(share, True)
    End Sub

#End Region

#Region "Mobile ordering"

    ''' <summary>
    ''' The tablet lists facilities and customers, creates an order with one line, and reads the
    ''' order back through five filters.
    ''' </summary>
    <Fact>
    Public Sub TheTabletFetchesFacilitiesAndCustomersAndCreatesAnOrderWithItsLine()
        Dim facilityId As Integer = _f.FacilityId()
        ' Not blocked, and enabled for mobile orders, so the tablet lists the customer.
        Dim customerId = _f.Insert("Customer", "CustomerCode, CustomerDescription, Blocked, EnableMobileOrders", "M1", "Mobile Customer", False, True)
        ' The test expects the shared facility's code to be "PH1".
        Assert.Contains(_service.FetchMobileFacilities(Nothing), Function(m) m.Id = facilityId AndAlso m.FacilityCode = "PH1")
        Assert.Contains(_service.FetchMobileCustomers(Nothing), Function(m) m.Id = customerId AndAlso m.CustomerCode = "M1")

        ' A new order's line points to the order's client id (-1), as the tablet sends them.
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription, FruitPerPack, Weight", "PRM1", "Tablet product one", 10, 4)
        ' Ids of −1 mark new records. The line's OrderId of −1 refers to the order in the same
        ' call.
        Dim order As New MobileOrderModel With {.Id = -1, .CustomerId = customerId, .OrderDate = Today, .RequiredDate = Today.AddDays(2),
            .PurchaseOrderNumber = "PO-7", .OrderLines = New List(Of MobileOrderLineModel) From {
                New MobileOrderLineModel With {.Id = -1, .OrderId = -1, .ProductId = productId, .FacilityId = facilityId, .Quantity = 4, .Price = 1.5D}}}
        ' The answer carries an overall Response plus the saved models, with their new ids and
        ' validation errors.
        Dim created = _service.CreateOrders(New List(Of MobileOrderModel) From {order})
        Assert.True(created.Response.Result, created.Response.ErrorMessage)
        Dim made As MobileOrderModel = created.Data.Single()
        ' On failure, the order's validation errors are shown.
        Assert.True(made.Id > 0, String.Join("; ", made.ValidationErrors))
        Assert.Equal("PO-7", CStr(_f.Sql("SELECT PONumber FROM dbo.[Order] WHERE OrderID = @p0 AND CustomerID = @p1", made.Id, customerId)))
        ' The line is saved on the order's new id.
        Dim madeLine As MobileOrderLineModel = made.OrderLines.Single()
        Assert.Empty(made.ValidationErrors.Concat(madeLine.ValidationErrors))
        ' The line's OrderId must be rewritten from −1 to the order's new id.
        Assert.True(madeLine.Id > 0 AndAlso madeLine.OrderId = made.Id, $"line {madeLine.Id} on order {madeLine.OrderId}")
        Assert.Equal(1, CInt(_f.Sql("SELECT COUNT(*) FROM dbo.OrderLine WHERE OrderID = @p0", made.Id)))
        ' The tablet reads it back by its customer, order date, required date and status, and among the past week's.
        For Each fetched In {_service.FetchCustomerOrders("M1"), _service.FetchCustomerOrdersByOrderDate(Today), _service.FetchCustomerOrdersByRequiredDate(Today.AddDays(2)),
                             _service.FetchCustomerOrdersByStatus("Provisional"), _service.FetchCustomerOrdersForPastWeek(Nothing)}
            ' Each list must hold the order once, with its PO number.
            Assert.Equal("PO-7", fetched.Single(Function(o) o.Id = made.Id).PurchaseOrderNumber)
        Next
    End Sub

    ''' <summary>
    ''' Order lines are added and changed on an existing order, the customer's last price is read,
    ''' and the order header is changed.
    ''' </summary>
    <Fact>
    Public Sub TheTabletFetchesGradersAndPricingAddsAndChangesOrderLinesAndChangesTheOrder()
        Dim facilityId As Integer = _f.FacilityId()
        Dim customerId = _f.Insert("Customer", "CustomerCode, CustomerDescription, Blocked, EnableMobileOrders", "M2", "Mobile Customer Two", False, True)
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription, FruitPerPack, Weight", "PRM2", "Tablet product", 10, 4)
        Dim order As New MobileOrderModel With {.Id = -1, .CustomerId = customerId, .OrderDate = Today, .RequiredDate = Today.AddDays(2),
            .PurchaseOrderNumber = "PO-8", .OrderLines = New List(Of MobileOrderLineModel)}
        ' Made with no lines, so that the lines can be added by CreateOrderLines.
        Dim made As MobileOrderModel = _service.CreateOrders(New List(Of MobileOrderModel) From {order}).Data.Single()

        Dim graderId = _f.Insert("Grader", "GraderCode, GraderDescription, FacilityId", "GRM", "Tablet grader", facilityId)
        ' Pricing lists only products linked to the customer for mobile use, so this row is what
        ' puts the product in the list.
        _f.Insert("CustomerMobileProduct", "CustomerId, ProductId, SortOrder", customerId, productId, 1)
        Assert.Contains(_service.FetchCustomerProductPricing("").MobileCustomerProductModels, Function(m) m.ProductId = productId AndAlso m.CustomerId = customerId)
        Assert.Contains(_service.FetchGraders(Nothing), Function(m) m.GraderId = graderId AndAlso m.GraderCode = "GRM")
        ' Checks only that some template list comes back.
        Assert.NotNull(_service.FetchOrderTemplates(Nothing))
        Dim line As New MobileOrderLineModel With {.Id = -1, .OrderId = made.Id, .ProductId = productId, .FacilityId = facilityId, .Quantity = 3, .Price = 2.5D}
        ' A line with Id −1 on an order that exists.
        Dim created = _service.CreateOrderLines(New List(Of MobileOrderLineModel) From {line})
        Assert.True(created.Response.Result, created.Response.ErrorMessage)
        Dim lineId As Integer = created.Data.Single().Id
        ' Three units of the product on the line's order.
        Assert.Equal(3D, CDec(_f.Sql("SELECT Quantity FROM dbo.OrderLine WHERE OrderLineID = @p0 AND OrderID = @p1 AND ProductID = @p2", lineId, made.Id, productId)))

        ' The same model with its new id is sent for the update.
        line.Id = lineId
        line.Quantity = 5
        Dim updated = _service.UpdateOrderLines(New List(Of MobileOrderLineModel) From {line})
        Assert.True(updated.Response.Result, updated.Response.ErrorMessage)
        Assert.Equal(5D, CDec(_f.Sql("SELECT Quantity FROM dbo.OrderLine WHERE OrderLineID = @p0", lineId)))
        ' The last price is the one from this customer's line for the product: 2.5.
        Assert.Equal(2.5D, _service.GetCustomerProductLastPrice(customerId, productId).Data)

        made.PurchaseOrderNumber = "PO-8B"
        ' An empty line list is sent, so only the header change is tested.
        made.OrderLines = New List(Of MobileOrderLineModel)
        Dim changed = _service.UpdateOrders(New List(Of MobileOrderModel) From {made})
        Assert.True(changed.Response.Result, changed.Response.ErrorMessage)
        Assert.Equal("PO-8B", CStr(_f.Sql("SELECT PONumber FROM dbo.[Order] WHERE OrderID = @p0", made.Id)))
    End Sub

    ''' <summary>
    ''' The tablet's product feed sends a product in full with its lookups, and afterwards sends it
    ''' again only when one of its rows changes.
    ''' </summary>
    <Fact>
    Public Sub TheTabletFetchesTheProductsOfItsCustomersAndThenOnlyThoseChangedSince()
        Dim customerId = _f.Insert("Customer", "CustomerCode, CustomerDescription, Blocked, EnableMobileOrders", "M3", "Mobile Customer Three", False, True)
        Dim produceId = _f.Insert("Produce", "ProduceCode, ProduceDescription", "PM3", "Produce M3")
        ' Each lookup the product model carries is made inline. Variety, colour and size belong to
        ' the produce.
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription, ProduceId, VarietyId, ProductColourId, GradeId, ProductSizeId, HandlingUnitId, " &
            "PackTypeId, BrandID, ItemBrandId, FruitLabelId, DefaultOrderFacilityId", "PRM3", "Tablet product three", produceId,
            _f.Insert("Variety", "VarietyCode, VarietyDescription, ProduceId", "VM3", "Variety M3", produceId),
            _f.Insert("ProductColour", "ProductColourCode, ProductColourDescription, ProduceId", "CM3", "Colour M3", produceId),
            _f.Insert("Grade", "GradeCode, GradeDescription", "GM3", "Grade M3"),
            _f.Insert("ProductSize", "ProductSizeCode, ProductSizeDescription, ProduceId", "SM3", "Size M3", produceId),
            _f.Insert("HandlingUnit", "HandlingUnitCode, HandlingUnitDescription", "HM3", "Tray M3"),
            _f.Insert("PackType", "PackTypeCode, PackTypeDescription", "TM3", "Pack type M3"),
            _f.Insert("Brand", "BrandCode, BrandDescription", "BM3", "Brand M3"),
            _f.Insert("ItemBrand", "ItemBrandCode, ItemBrandDescription", "IM3", "Item brand M3"),
            _f.Insert("FruitLabel", "FruitLabelCode, FruitLabelDescription", "FM3", "Label M3"), _f.FacilityId())
        ' The product is made mobile for the customer, which puts it in the feed.
        _f.Insert("CustomerMobileProduct", "CustomerId, ProductId, SortOrder", customerId, productId, 1)

        Dim product As MobileProductModel = _service.FetchMobileProducts(Nothing).Single(Function(m) m.Id = productId)
        ' Brand and default facility come back as nested models.
        Assert.Equal(("PRM3", "BM3", "PH1"), (product.ProductCode, product.Brand.BrandCode, product.DefaultOrderFacility.FacilityCode))
        ' Since its newest row's time stamp nothing of it has changed; a renamed brand sends it again.
        Assert.DoesNotContain(_service.FetchMobileProducts(product.ConcurTimeStamp), Function(m) m.Id = productId)
        ' Renaming the brand touches only the brand row. That alone must bring the product back
        ' into the feed.
        _f.Sql("UPDATE dbo.Brand SET BrandDescription = 'Brand M3b' WHERE BrandCode = 'BM3'")
        ' The product sent again carries the new brand description.
        Assert.Equal("Brand M3b", _service.FetchMobileProducts(product.ConcurTimeStamp).Single(Function(m) m.Id = productId).Brand.BrandDescription)
    End Sub

#End Region

#Region "Quality"

    ''' <summary>
    ''' QMService's lookups, a packrun that does not exist, login, and the format of a pallet
    ''' number.
    ''' </summary>
    <Fact>
    Public Sub QualityListsGradesAndGradersRefusesAnUnknownPackrunAndLogsInAKnownUserOnly()
        ' A second SOAP client, to QMService.svc on the same site.
        Dim qm = _f.Client(Of IQMService)("QMService.svc")
        _f.Insert("Grade", "GradeCode, GradeDescription", "G1", "Class One")
        ' Grades come back as fruit classes, found here by code.
        Assert.Equal("Class One", qm.GetFruitClasses().Rows.Cast(Of DataRow).Single(Function(r) r("FruitClassCode").ToString() = "G1")("FruitClassDescription"))
        _f.Insert("Grader", "GraderCode, GraderDescription, FacilityId", "GR1", "Grader One", _f.FacilityId())
        ' Graders come back as packhouse graders, with their facility's code as Packhouse.
        Assert.Equal("PH1", qm.GetPackhouseGraders().Rows.Cast(Of DataRow).Single(Function(r) r("PackhouseGraderCode").ToString() = "GR1")("Packhouse"))
        Dim resultMessage As String = ""
        Assert.False(qm.GetCurrentBatchForPackrun("NOSUCHRUN", resultMessage))
        ' The packrun is refused by code, with the reason in the message.
        Assert.Contains("Could not open packrun record", resultMessage)
        ' LoginToFreshPack refuses an unknown user and gives a known one's id.
        Dim errMsg As String = ""
        Dim userId As Integer
        Dim fullName As String = ""
        Assert.False(qm.LoginToFreshPack("nobody", "wrong", errMsg, userId, fullName))
        ' A refusal's errMsg begins "Login :".
        Assert.StartsWith("Login :", errMsg)
        Assert.True(qm.LoginToFreshPack("admin", "admin", errMsg, userId, fullName))
        ' userId comes back as 1 for the known user.
        Assert.Equal(1, userId)
        ' A pallet enquiry takes pallet numbers only.
        Dim palletData As DataSet = Nothing
        Assert.False(qm.PalletEnquiryDataSet("PAL-X", palletData, errMsg))
        ' The message quotes the refused number.
        Assert.Equal("'PAL-X' is not valid Pallet Number.", errMsg)
    End Sub

    ''' <summary>
    ''' A QC lot on a packrun takes a sample result, then is replaced by a new current batch. The
    ''' enquiries show the new batch.
    ''' </summary>
    <Fact>
    Public Sub AQualitySampleIsRecordedOnAPackrunBatchWhichIsThenChanged()
        Dim qm = _f.Client(Of IQMService)("QMService.svc")
        Dim args = _f.App.SysArgs
        Dim varietyId = _f.Insert("Variety", "VarietyCode, VarietyDescription", "V1", "Variety One")
        Dim supplierId = _f.Insert("Supplier", "SupplierCode, SupplierDescription", "S1", "Grower One")
        Dim moduleId = _f.Insert("SupplierModule", "SupplierId, SupplierModuleCode, SupplierModuleDescription", supplierId, "SM1", "Block One")
        ' PlantingCode MA1 shows up as the packrun enquiry's MaturityArea.
        Dim plantingId = _f.Insert("Planting", "SupplierModuleId, VarietyId, PlantingCode", moduleId, varietyId, "MA1")
        Dim payRun As New PaymentRun(args) With {.PaymentRunNumber = "QM1"}
        HostedServiceFixture.Succeeded(payRun.SaveRecord())
        ' A current, active packrun of the grower's planting. Its code is assigned when it is
        ' saved and read back next.
        Dim run As New Packrun(args) With {.FacilityId = _f.FacilityId(), .PaymentRunId = CInt(payRun.ID), .PlantingId = plantingId, .ProductOwnerId = supplierId,
            .PackrunStatusId = PackrunStatus.PackrunStatusIndex.Current, .Active = True}
        HostedServiceFixture.Succeeded(run.SaveRecord())
        Dim code As String = CStr(_f.Sql("SELECT PackrunCode FROM dbo.Packrun WHERE PackrunId = @p0", CInt(run.ID)))
        ' L1 is the active lot, so it is the batch the packrun reports.
        Dim lotId = _f.Insert("PackrunQCLot", "PackrunId, LotNumber, StartDateTime, Active", CInt(run.ID), "L1", Now, True)

        Assert.Equal("L1", qm.GetBatchStatusInfoByPackrun(code).PackrunBatchCode)
        ' A lot code with no row gives ErrorMessage, not a fault.
        Assert.Contains("Failed to find Batch L9", qm.GetBatchStatusInfo(code, "L9").ErrorMessage)
        Dim errMsg As String = ""
        ' A QM reference is required. TotalBatchPhytoSampleCount becomes the lot's SampleSize.
        Assert.True(qm.RecordSampleResult(New QualitySampleResult(code, "L1") With {.QmReference = "QM-1", .TotalBatchPhytoSampleCount = 12}, errMsg), errMsg)
        Assert.Equal(12, CInt(_f.Sql("SELECT SampleSize FROM dbo.PackrunQCLot WHERE PackrunQCLotId = @p0", lotId)))
        ' The same result without a QmReference is refused.
        Assert.False(qm.RecordSampleResult(New QualitySampleResult(code, "L1"), errMsg))
        Assert.Equal("QM Reference was not supplied.", errMsg)
        ' The overview row of the packrun shows the grower's name and the sampled count, 12.
        Dim overview As DataRow = qm.GetPackrunOverviewData(False).Rows.Cast(Of DataRow).Single(Function(r) r("Packrun").ToString() = code)
        Assert.Equal("Grower One", overview("GrowerName"))
        Assert.Equal(12, CInt(overview("Sampled")))

        Dim resultMessage As String = ""
        ' ChangePackrunBatch starts a new batch. With True, the result message is not an error.
        Assert.True(qm.ChangePackrunBatch(code, True, resultMessage), resultMessage)
        ' On success, resultMessage holds the current batch's code, which is no longer L1.
        Assert.True(qm.GetCurrentBatchForPackrun(code, resultMessage), resultMessage)
        Assert.NotEqual("L1", resultMessage)
        ' The old lot is made inactive.
        Assert.False(CBool(_f.Sql("SELECT Active FROM dbo.PackrunQCLot WHERE PackrunQCLotId = @p0", lotId)))
        Dim enquiry As DataRow = qm.PackrunEnquiry(code).Rows.Cast(Of DataRow).Single()
        Assert.Equal("MA1", enquiry("MaturityArea"))
        ' The enquiry reports as current the same batch code that GetCurrentBatchForPackrun gave.
        Assert.Equal(resultMessage, enquiry("CurrentBatch"))
        Dim graderId = _f.Insert("Grader", "GraderCode, GraderDescription, FacilityId", "GRQ", "Grader Q", _f.FacilityId())
        ' The grader is linked so GetCurrentPackrunBatch can find the packrun by grader code.
        _f.Insert("PackrunToGrader", "PackrunId, GraderId", CInt(run.ID), graderId)
        Dim current As DataRow = qm.GetCurrentPackrunBatch("GRQ").Rows.Cast(Of DataRow).Single()
        Assert.Equal(code, current("Packrun"))
        Assert.Equal(resultMessage, current("CurrentBatch"))
    End Sub

#End Region

#Region "FreshShift"

    ''' <summary>
    ''' FreshShift's grader production for one area and day: packed TCEs, the inwards of a tipped
    ''' bin, and rejects from a waste grade.
    ''' </summary>
    <Fact>
    Public Sub FreshShiftGetsAProductionAreasPackedTcesOfADay()
        Dim fs = _f.Client(Of IFreshShiftService)("FreshShiftService.svc")
        ' TCE 2 per pack. The production totals below count TCEs, not packs.
        Dim productId = _f.Insert("Product", "ProductCode, ProductDescription, FruitPerPack, TCE", "PRF", "Shift product", 10, 2)
        Dim payRun As New PaymentRun(_f.App.SysArgs) With {.PaymentRunNumber = "FS1"}
        HostedServiceFixture.Succeeded(payRun.SaveRecord())
        ' ProductionArea LINE9 is how the export picks the packrun.
        Dim run As New Packrun(_f.App.SysArgs) With {.FacilityId = _f.FacilityId(), .PaymentRunId = CInt(payRun.ID), .StartDateTime = Now, .ProductionArea = "LINE9"}
        HostedServiceFixture.Succeeded(run.SaveRecord())
        Dim jobId = _f.Insert("PackJob", "PackrunID, ProductID", CInt(run.ID), productId)
        For i As Integer = 1 To 3
            ' Three packs packed today on the packrun's job, so 3 × 2 = 6 TCEs.
            _f.Insert("Pack", "PackNumber, ProductID, PackJobID, FacilityId, PackedOnDate", $"FS{i}", productId, jobId, _f.FacilityId(), Today)
        Next

        ' The line's grader: a bin of the product tipped onto its packrun today, and a bin of waste packed on it (both bins'
        ' packs were packed yesterday, so that they are not today's production).
        Dim graderId = _f.Insert("Grader", "GraderCode, GraderDescription, FacilityId", "LINE9", "Line nine", _f.FacilityId())
        _f.Insert("PackrunToGrader", "PackrunId, GraderId", CInt(run.ID), graderId)
        Dim varietyId = _f.Insert("Variety", "VarietyCode, VarietyDescription", "V9", "Variety Nine")
        ' The variety is set so the inwards row can report its code, V9.
        _f.Sql("UPDATE dbo.Product SET VarietyId = @p0 WHERE ProductId = @p1", varietyId, productId)
        Dim binId As Integer
        Dim bin As String = _f.NewPallet(binId)
        _f.Sql("UPDATE dbo.Pallet SET ProductId = @p0 WHERE PalletId = @p1", productId, binId)
        ' The bin's one pack is dated yesterday, so it does not add to today's count.
        _f.Insert("Pack", "PackNumber, ProductID, PackJobID, PalletID, PackStatusID, FacilityId, PackedOnDate", "FSB1", productId, jobId, binId,
                  CInt(PackStatus.PackStatusIndex.Instore), _f.FacilityId(), Today.AddDays(-1))
        ' The bin is tipped onto the packrun at no weight. "" means success.
        Dim tipped As String = _service.TipBin(bin, CInt(run.ID), 0D, False, "scale1")
        Assert.True(tipped = "", tipped)
        ' IsWaste marks the grade whose products count as rejects.
        Dim wasteGradeId = _f.Insert("Grade", "GradeCode, GradeDescription, IsWaste", "W9", "Waste", True)
        Dim wasteId = _f.Insert("Product", "ProductCode, ProductDescription, GradeId", "PRW", "Waste", wasteGradeId)
        Dim wasteJobId = _f.Insert("PackJob", "PackrunID, ProductID", CInt(run.ID), wasteId)
        Dim wasteBinId As Integer
        _f.NewPallet(wasteBinId)
        ' One waste pack, also dated yesterday.
        _f.Insert("Pack", "PackNumber, ProductID, PackJobID, PalletID, FacilityId, PackedOnDate", "FSW1", wasteId, wasteJobId, wasteBinId, _f.FacilityId(), Today.AddDays(-1))

        ' A window from today to tomorrow, asking for inwards and rejects as well as production.
        Dim args As New DorleZa.DataExport.FreshShiftExportArgs With {.ProductionAreaCode = "LINE9", .StartDate = Today, .EndDate = Today.AddDays(1),
            .ReturnInwardsQty = True, .ReturnRejectQty = True}
        ' The args come back filled: totals, data tables, and ErrMsg on failure.
        Assert.True(fs.GetGraderProductionData(args), args.ErrMsg)
        ' 6 = 3 packs × TCE 2. The bin and waste packs, dated yesterday, are not counted.
        Assert.Equal(6, args.ProductionQuantity)
        Dim line As DataRow = args.ProductionDs.Rows.Cast(Of DataRow).Single()
        ' ProductionReference is the packrun's code.
        Assert.Equal(CStr(_f.Sql("SELECT PackrunCode FROM dbo.Packrun WHERE PackrunId = @p0", CInt(run.ID))), line("ProductionReference"))
        Assert.Equal(6D, CDec(line("TECount")))
        ' The one bin tipped today.
        Assert.Equal(1, args.InwardsQuantity)
        Assert.Equal("V9", args.InwardDs.Rows.Cast(Of DataRow).Single()("VarietyCode"))
        ' The one pack of the waste-grade product.
        Assert.Equal(1, args.RejectQuantity)
    End Sub

#End Region

    ''' <summary>PrintingService.asmx's GetLocationMapRooms as an ASMX client calls it (the SOAPAction of its WebMethod).</summary>
    <ServiceModel.ServiceContract(Namespace:="http://tempuri.org/")>
    Public Interface IPrintingServiceAsmx
        ''' <summary>
        ''' Action names the SOAPAction header an ASMX WebMethod expects. XmlSerializerFormat makes
        ''' the DataTable travel as an ASMX client would send and read it.
        ''' </summary>
        <ServiceModel.OperationContract(Action:="http://tempuri.org/GetLocationMapRooms"), ServiceModel.XmlSerializerFormat>
        Function GetLocationMapRooms(facilityId As Integer) As DataTable
    End Interface

End Class
