' Runs the DorleZa module against a real SQL Server catalog that the tests create themselves. The
' whole class shares one static CoreApplication, and the install runs once behind a Lazy. Most
' tests first read _installed.Value, so the first test to run performs the install, and each later
' test checks the cached result. Tests that save records set AppUserId to 1 before saving. They
' then check how business objects save, read back, validate, keep their links and answer
' checked-list saves. All of them write into the same catalog, so each test builds its own records
' and checks only those records.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The DorleZa module against a database: the SQL Server stand-in that scripts/test starts (127.0.0.1:1433),
''' on a new catalog, installed after Core's the way the program's start and the data service do it.
''' </summary>
Public Class DorleZaDatabaseTests

    ''' <summary>
    ''' Each run gets its own catalog because the name ends in eight hex characters of a new Guid.
    ''' xUnit makes a new class instance for every test, so this field must be Shared for all tests
    ''' to use the same application and catalog.
    ''' </summary>
    Private Shared ReadOnly _app As CoreApplication = New CoreApplication(
        $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
    ''' <summary>
    ''' Lazy runs InstallAndRegister on the first .Value only and caches the result. If the install
    ''' fails, every later test sees the same failed result and does not try again.
    ''' </summary>
    Private Shared ReadOnly _installed As New Lazy(Of IMethodResult)(Function() DorleZaApplication.InstallAndRegister(_app.SysArgs))

    <Fact>
    Public Sub TheModuleInstallsTheBusinessTablesOnceAndItsObjectsSaveAndReadBack()
        ' Forcing the Lazy here makes sure the install has run before any table is touched,
        ' whichever test xUnit runs first.
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(_app)
        _app.SysArgs.AppUserId = 1
        ' The database handle is reached by casting SysArgs to IDalvaVanbase, so this line depends
        ' on SysArgs implementing that interface.
        Dim db = CType(_app.SysArgs, IDalvaVanbase).Db
        Assert.True(Torvovia.Core.Data.SQLServerClient.TableExists(db, Pallet.TABLE_NAME))
        ' The status count is taken just after install. A count above zero shows the install
        ' seeded the status rows. The same number is checked again after the second install.
        Dim statuses As Integer = New PalletStatus(_app.SysArgs).ListAsDataTable().Rows.Count
        Assert.True(statuses > 0)

        ' A second start finds the tables and leaves them as they are.
        Dim again As New DorleZaApplication(_app.SysArgs)
        ' A new DorleZaApplication on the same SysArgs runs InstallDatabaseIfNotExists again. The
        ' unchanged status count at the next line shows this second run neither duplicated nor
        ' cleared the seeded rows.
        Assert.Equal(IMethodResult.MethodResultStatus.Success, again.InstallDatabaseIfNotExists().Result)
        Assert.Equal(statuses, New PalletStatus(_app.SysArgs).ListAsDataTable().Rows.Count)

        ' The facility is made through the controller's GetDataObject with the module key and type
        ' name, the way the program makes it, and not with New.
        Dim site = CType(_app.SysArgs.RadAppController.GetDataObject(DorleZaApplication.MODULE_KEY, NameOf(Facility)), Facility)
        site.FacilityCode = "PH1"
        site.FacilityDescription = "Packhouse One"
        Dim saved As IMethodResult = site.SaveRecord()
        ' The error message and validation text go into the assert message, so a failed save shows
        ' why it failed.
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        Dim payRun As New PaymentRun(_app.SysArgs) With {.PaymentRunNumber = "PR1"}
        saved = payRun.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        Dim run = CType(_app.SysArgs.RadAppController.GetDataObject(DorleZaApplication.MODULE_KEY, NameOf(Packrun)), Packrun)
        ' The packrun points at the facility and the payment run just saved, so both must be saved
        ' first to have IDs.
        run.FacilityId = CInt(site.ID)
        run.PaymentRunId = CInt(payRun.ID)
        saved = run.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        ' A pallet on it, made the way the packing line makes one: a number from the facility's packer.
        Dim packer As New Packer(_app.SysArgs) With {.PackerCode = "P1", .PackerDescription = "Line One", .PackerPackingCode = "12",
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        saved = packer.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        ' The facility is saved again after the packer exists, so the facility record holds its
        ' PackerId before CreateNewPallet is called with that facility.
        site.PackerId = CInt(packer.ID)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, site.SaveRecord().Result)
        Dim errMsg As String = ""
        Dim palletId As Integer
        Dim newPallet = CType(_app.SysArgs.RadAppController.GetDataObject(DorleZaApplication.MODULE_KEY, NameOf(Pallet)), Pallet)
        ' CreateNewPallet returns True on success and fills errMsg and palletId through its
        ' arguments. The assert message is errMsg, so a failure shows its reason.
        Assert.True(newPallet.CreateNewPallet(-1, errMsg, palletId, facilityId:=CInt(site.ID)), errMsg)

        Dim reread As New Pallet(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, reread.OpenRecord(palletId).Result)
        ' The expected number holds the packer's packing code "12" and its NextUniquePalletNumber
        ' of 1.
        Assert.Equal("120000001", reread.PalletNumber)
        ' Reading Facility on the reopened pallet resolves the facility link, which shows that the
        ' facility id was saved on the pallet.
        Assert.Equal("PH1", reread.Facility.FacilityCode)
    End Sub

    <Fact>
    Public Sub UncheckingAValueInACheckedListDeletesThatRecordAlone()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim ids As Integer() = {"R1", "R2"}.Select(Function(code)
                                                     Dim reason As New AdjustmentReason(_app.SysArgs) With {.AdjustmentReasonCode = code, .AdjustmentReasonDescription = code}
                                                     Dim saved As IMethodResult = reason.SaveRecord()
                                                     Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
                                                     Return CInt(reason.ID)
                                                 End Function).ToArray()
        ' For a table with no parent, the parent name is empty and the parent id is 0. The fourth
        ' argument holds the ticked ids and the fifth the unticked ids. Unticking ids(0) must
        ' delete that reason and leave ids(1) in place.
        Dim result = New AdjustmentReason(_app.SysArgs).SaveCheckedListData(Nothing, "", 0, New Object() {}, New Object() {ids(0)}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        Assert.False(New AdjustmentReason(_app.SysArgs).RecordExists(ids(0)))
        Assert.True(New AdjustmentReason(_app.SysArgs).RecordExists(ids(1)))

        ' Ticking an id that has no record, while another record exists, is not reported as done.
        Dim scan As New ExternalPackScan(_app.SysArgs) With {.PackNumber = "EPS1", .Weight = 1.5D}
        Dim scanSaved As IMethodResult = scan.SaveRecord()
        Assert.True(scanSaved.Result = IMethodResult.MethodResultStatus.Success, scanSaved.ErrorMessage & scanSaved.ToValidationString())
        ' The ticked id is one past the saved scan's id, so it points at no record. The result
        ' must not be Success.
        result = New ExternalPackScan(_app.SysArgs).SaveCheckedListData(Nothing, "", 0, New Object() {CInt(scan.ID) + 1}, New Object() {}, Nothing)
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, result.Result)
    End Sub

    <Fact>
    Public Sub ALinkTablesCheckedListAddsTheTickedLinkAndDeletesTheUntickedOneAlone()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        ' Reason 10 has links to roles 1 and 2, and reason 11 has a link to role 1. This lets the
        ' next save show that its changes stay within reason 10.
        For Each pair In {({10, 1}), ({10, 2}), ({11, 1})}
            Dim saved As IMethodResult = New DowntimeReasonToLabourRole(_app.SysArgs) With {.DowntimeReasonId = pair(0), .LabourRoleId = pair(1)}.SaveRecord()
            Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        Next
        ' Downtime reason 10: role 3 ticked, role 1 unticked.
        Dim result = New DowntimeReasonToLabourRole(_app.SysArgs).SaveCheckedListData(Nothing, "DowntimeReason", 10, New Object() {3}, New Object() {1}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage & result.ToValidationString())
        Dim links = {({10, 1}), ({10, 2}), ({10, 3}), ({11, 1})}.Select(Function(pair)
                                                                      Dim filter As New DowntimeReasonToLabourRole.FilterArguments
                                                                      filter.DowntimeReasonId("=") = pair(0)
                                                                      filter.LabourRoleId("=") = pair(1)
                                                                      Return New DowntimeReasonToLabourRole(_app.SysArgs).RecordExists(filter)
                                                                  End Function)
        ' The link (10,1) is gone and (10,3) was added. (10,2) was not in either list and stays.
        ' (11,1) stays because the untick was for reason 10 only.
        Assert.Equal({False, True, True, True}, links.ToArray())

        ' Facility 2 unticks a template whose id is the key of facility 1's link: facility 1 keeps its link.
        Dim costs As New FacilityCostsTemplate(_app.SysArgs)
        result = costs.SaveCheckedListData(Nothing, "Facility", 1, New Object() {5}, New Object() {}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage & result.ToValidationString())
        Dim facilityOnesLink As New FacilityCostsTemplate.FilterArguments
        facilityOnesLink.FacilityId("=") = 1
        facilityOnesLink.OperationalCostTemplateId("=") = 5
        Assert.True(New FacilityCostsTemplate(_app.SysArgs).RecordExists(facilityOnesLink))
        result = New FacilityCostsTemplate(_app.SysArgs).SaveCheckedListData(Nothing, "Facility", 2, New Object() {}, New Object() {CInt(costs.ID)}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        ' Unticking an id under facility 2 must not remove facility 1's link, even though the id
        ' is that link's key. This shows unticks are matched within the named parent.
        Assert.True(New FacilityCostsTemplate(_app.SysArgs).RecordExists(facilityOnesLink))

        ' The same for a transaction's packaging: transaction 1 ticks inventory 5, transaction 2 unticks its link's key.
        Dim packaging As New TransPackagingMaterialInventory(_app.SysArgs)
        ' This is the same check as the facility one, made on a second link table with TransHeader
        ' as the parent.
        result = packaging.SaveCheckedListData(Nothing, "TransHeader", 1, New Object() {5}, New Object() {}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage & result.ToValidationString())
        Dim transOnesLink As New TransPackagingMaterialInventory.FilterArguments
        transOnesLink.TransHeaderId("=") = 1
        transOnesLink.PackagingMaterialInventoryId("=") = 5
        Assert.True(New TransPackagingMaterialInventory(_app.SysArgs).RecordExists(transOnesLink))
        result = New TransPackagingMaterialInventory(_app.SysArgs).SaveCheckedListData(Nothing, "TransHeader", 2, New Object() {}, New Object() {CInt(packaging.ID)}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        Assert.True(New TransPackagingMaterialInventory(_app.SysArgs).RecordExists(transOnesLink))

        ' Despatch 1 has packaging material 7 and pallet 8; despatch 2 ticks both: each tick is saved or reported unsaved.
        Dim seeded As IMethodResult = New DespatchPackagingMaterialSummary(_app.SysArgs) With {.DespatchId = 1, .PackagingMaterialId = 7, .Quantity = 1}.SaveRecord()
        Assert.True(seeded.Result = IMethodResult.MethodResultStatus.Success, seeded.ErrorMessage & seeded.ToValidationString())
        result = New DespatchPackagingMaterialSummary(_app.SysArgs).SaveCheckedListData(Nothing, "Despatch", 2, New Object() {7}, New Object() {}, Nothing)
        Dim despatchTwosMaterial As New DespatchPackagingMaterialSummary.FilterArguments
        despatchTwosMaterial.DespatchId("=") = 2
        despatchTwosMaterial.PackagingMaterialId("=") = 7
        ' Because of OrElse, the assert passes when the save reports a failure. When the save
        ' reports Success, despatch 2's row must really exist. The same packaging material already
        ' linked to despatch 1 must not make a Success false.
        Assert.True(result.Result <> IMethodResult.MethodResultStatus.Success OrElse New DespatchPackagingMaterialSummary(_app.SysArgs).RecordExists(despatchTwosMaterial))
        seeded = New DespatchAllocatePartPallet(_app.SysArgs) With {.DespatchId = 1, .PalletId = 8, .ProductId = 1, .SupplierId = 1, .PackDate = #2026-03-01#, .HarvestDate = #2026-03-01#, .Quantity = 1}.SaveRecord()
        Assert.True(seeded.Result = IMethodResult.MethodResultStatus.Success, seeded.ErrorMessage & seeded.ToValidationString())
        result = New DespatchAllocatePartPallet(_app.SysArgs).SaveCheckedListData(Nothing, "Despatch", 2, New Object() {8}, New Object() {}, Nothing)
        Dim despatchTwosPallet As New DespatchAllocatePartPallet.FilterArguments
        despatchTwosPallet.DespatchId("=") = 2
        despatchTwosPallet.PalletId("=") = 8
        ' This is the same pass-or-report rule for the part-pallet allocation, with pallet 8
        ' already allocated to despatch 1.
        Assert.True(result.Result <> IMethodResult.MethodResultStatus.Success OrElse New DespatchAllocatePartPallet(_app.SysArgs).RecordExists(despatchTwosPallet))

        ' A cost template ticks a cost type: the new line takes the cost type's default rate.
        Dim template As New OperationalCostTemplate(_app.SysArgs) With {.OperationalCostTemplateCode = "CT1", .OperationalCostTemplateDescription = "CT1"}
        seeded = template.SaveRecord()
        Assert.True(seeded.Result = IMethodResult.MethodResultStatus.Success, seeded.ErrorMessage & seeded.ToValidationString())
        Dim costType As New SundryCostType(_app.SysArgs) With {.SundryCostTypeCode = "SC1", .SundryCostTypeDescription = "SC1", .DefaultRate = 2.5D}
        seeded = costType.SaveRecord()
        Assert.True(seeded.Result = IMethodResult.MethodResultStatus.Success, seeded.ErrorMessage & seeded.ToValidationString())
        ' The template's ID is the parent id and the cost type's ID is the ticked value, so the
        ' save must create the template line for that cost type.
        result = New OperationalCostTemplateLine(_app.SysArgs).SaveCheckedListData(Nothing, "OperationalCostTemplate", template.ID, New Object() {costType.ID}, New Object() {}, Nothing)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage & result.ToValidationString())
        Dim templateLine As New OperationalCostTemplateLine.FilterArguments
        templateLine.OperationalCostTemplateId("=") = CInt(template.ID)
        templateLine.SundryCostTypeId("=") = CInt(costType.ID)
        ' Rate is part of the filter, so RecordExists is True only if the new line took the cost
        ' type's DefaultRate of 2.5.
        templateLine.Rate("=") = 2.5D
        Assert.True(New OperationalCostTemplateLine(_app.SysArgs).RecordExists(templateLine))
    End Sub

    <Fact>
    Public Sub AStoredPackoutReportTextIsEditedWithinItsOwnDates()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim text As New PackoutReportText(_app.SysArgs) With {.ReportText = "March", .PackedOnFrom = #2026-03-01#, .PackedOnTo = #2026-03-31#}
        Dim saved As IMethodResult = text.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        Dim edited As New PackoutReportText(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, edited.OpenRecord(text.ID).Result)
        edited.ReportText = "March packs"
        ' The reopened record still has its own date range. This save must succeed, so the
        ' record's own dates must not count against it when it is saved again.
        saved = edited.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
    End Sub

    <Fact>
    Public Sub AnInvoicesPalletSummaryIsListedWithItsInvoice()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim invoice As New SalesInvoice(_app.SysArgs) With {.SalesInvoiceDate = #2026-05-04#, .DespatchId = 990601, .AppUserId = 1}
        Dim saved As IMethodResult = invoice.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        Dim palletType As New PalletType(_app.SysArgs) With {.PalletTypeCode = "PS6", .PalletTypeDescription = "Summary pallet"}
        saved = palletType.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        Dim line As New SalesInvoicePalletSummary(_app.SysArgs) With {.SalesInvoiceId = CInt(invoice.ID), .PalletTypeId = CInt(palletType.ID), .Quantity = 2}
        saved = line.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        Dim ofInvoice As New SalesInvoicePalletSummary.FilterArguments
        ofInvoice.SalesInvoiceId("=") = CInt(invoice.ID)
        ' FetchList returns Object, so it is cast to DataTable. The filter on the invoice id must
        ' give exactly the one summary line saved above.
        Assert.Equal(1, CType(New SalesInvoicePalletSummary(_app.SysArgs).FetchList(ofInvoice), DataTable).Rows.Count)
    End Sub

    <Fact>
    Public Sub EditingATemplateWithoutTouchingItsGradersKeepsItsGraderLinks()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim template As New ProductionPlanTemplate(_app.SysArgs) With {.ProductionPlanTemplateCode = "TPL1"}
        ' GraderIds is set before the first save, so the grader links are written with the
        ' template.
        template.GraderIds = {3, 4}
        Dim saved As IMethodResult = template.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        Dim edited As New ProductionPlanTemplate(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, edited.OpenRecord(template.ID).Result)
        ' Only the code changes here. GraderIds on this opened instance is never assigned, and the
        ' save must still keep the links.
        edited.ProductionPlanTemplateCode = "TPL1B"
        saved = edited.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())

        Dim reread As New ProductionPlanTemplate(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, reread.OpenRecord(template.ID).Result)
        ' The ids are sorted before comparing, so only which graders are linked matters, not the
        ' order they come back in.
        Assert.Equal({3, 4}, reread.GraderIds.OrderBy(Function(g) g).ToArray())
    End Sub

    <Fact>
    Public Sub ATemplateLinesProductListLeavesOutARemovedProduct()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim template As New ServiceInvoiceTemplate(_app.SysArgs) With {.ServiceInvoiceTemplateCode = "T1", .ServiceInvoiceTemplateDescription = "T1", .ServiceInvoiceTypeId = 1}
        Dim saved As IMethodResult = template.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        Dim line As New ServiceInvoiceTemplateLine(_app.SysArgs) With {.ServiceInvoiceTemplateId = CInt(template.ID), .ChargeMethodId = 1, .ServiceInvoiceServiceTypeId = 1001}
        saved = line.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        Dim productIds As Integer() = {1, 2}.Select(Function(productId)
                                                      Dim item As New ServiceInvoiceTemplateLineProduct(_app.SysArgs) With {.ServiceInvoiceTemplateLineId = CInt(line.ID), .ProductId = productId}
                                                      Dim itemSaved As IMethodResult = item.SaveRecord()
                                                      Assert.True(itemSaved.Result = IMethodResult.MethodResultStatus.Success, itemSaved.ErrorMessage & itemSaved.ToValidationString())
                                                      Return CInt(item.ID)
                                                  End Function).ToArray()
        ' The product is deleted through a separate instance. The list is then read from the
        ' original line object, so the list must show the deletion.
        Dim removed As IMethodResult = New ServiceInvoiceTemplateLineProduct(_app.SysArgs).DeleteRecord(productIds(0))
        Assert.True(removed.Result = IMethodResult.MethodResultStatus.Success, removed.ErrorMessage)

        Assert.Equal({2}, line.ServiceInvoiceTemplateLineProducts.Select(Function(p) p.ProductId).ToArray())
    End Sub

    <Fact>
    Public Sub AGraderTakenOffASetupIsNoLongerAmongItsGraders()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim setup As New TemplateGraderSetup(_app.SysArgs) With {.TemplateGraderSetupCode = "TG1", .TemplateGraderSetupName = "Line one"}
        Dim saved As IMethodResult = setup.SaveRecord()
        Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
        Dim linkIds As Integer() = {7, 9}.Select(Function(graderId)
                                                   Dim link As New TemplateGraderSetupToGrader(_app.SysArgs) With {.TemplateGraderSetupId = CInt(setup.ID), .GraderId = graderId}
                                                   Dim linkSaved As IMethodResult = link.SaveRecord()
                                                   Assert.True(linkSaved.Result = IMethodResult.MethodResultStatus.Success, linkSaved.ErrorMessage & linkSaved.ToValidationString())
                                                   Return CInt(link.ID)
                                               End Function).ToArray()
        Dim removed As IMethodResult = New TemplateGraderSetupToGrader(_app.SysArgs).DeleteRecord(linkIds(0))
        Assert.True(removed.Result = IMethodResult.MethodResultStatus.Success, removed.ErrorMessage)

        ' As with the template line products, the grader list read from the original setup object
        ' must leave out the link deleted through another instance.
        Assert.Equal({9}, setup.GraderIds.ToArray())
    End Sub

    <Fact>
    Public Sub AThroughputRateNeedsItsTypeAndVarietyButTakesTheNotApplicableGrade()
        ' These objects are only validated, never saved, so this test does not need the install.
        ' ValidateRecord returns one error per failing field, and the asserts compare the field
        ' names. GradeId -1 raises no error on either object.
        Dim componentRate As New ThroughputTypeComponentRate(_app.SysArgs) With {.ThroughputComponentId = 1, .VarietyId = 1, .GradeId = -1, .ChargeRate = 2.5D}
        Assert.Equal({ThroughputTypeComponentRate.DISPLAY_FIELDNAME}, componentRate.ValidateRecord().Select(Function(e) e.FieldName).ToArray())
        Dim chargeRate As New ThroughputChargeRate(_app.SysArgs) With {.ThroughputTypeId = 1, .GradeId = -1}
        ' ThroughputChargeRate has a type but no variety, so VarietyId is the only field reported.
        Assert.Equal({"VarietyId"}, chargeRate.ValidateRecord().Select(Function(e) e.FieldName).ToArray())
    End Sub

    <Fact>
    Public Sub APalletCardPrinterSavedTwiceForAUserAndFormatKeepsOneRecordWithTheLatestPrinter()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        ' The user and the first two numbers are the same in both calls, and only the last
        ' argument changes. The lookup returning 4 shows the second save replaced the first
        ' instead of adding another record.
        UserPalletCardPrinter.SavePrinterForCurrentUser(_app.SysArgs, Nothing, 1, 7, 3)
        UserPalletCardPrinter.SavePrinterForCurrentUser(_app.SysArgs, Nothing, 1, 7, 4)
        Assert.Equal(4, UserPalletCardPrinter.FetchCurrentUserSavedPrinterId(_app.SysArgs, Nothing, 1, 7))
    End Sub

    <Fact>
    Public Sub AWeightLinesRemainderBelowAWholeKgIsStillAllocatedToIt()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        ' The second constructor argument is Nothing, so the allocator runs without one for this
        ' test.
        Dim allocator As New BaseProductOrderLineAllocator(_app.SysArgs, Nothing)
        allocator.Allocator.AddValidOrderLineForProduct(New OrderAllocationKey(1, 2), 7)
        allocator.Allocator.AddOrderLine(New OrderLine(_app.SysArgs) With {.ID = 7, .OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Kg}, 10D)

        ' Assigning 10.4 gives a remainder of 10 - 10.4 = -0.4. That the line is over allocated by
        ' -0.4 and not by a rounded whole kg shows the fraction below one kg is still allocated.
        allocator.AssignUnitsToOrderLine(1, 2, 1, 10.4D)

        ' 10 kg were ordered and 10.4 kg packed, so the line is over allocated by 0.4 kg.
        Assert.Equal(-0.4D, allocator.Allocator.RemainingQuantity(7))
    End Sub

    <Fact>
    Public Sub AFacilityFilterThatCannotBeSetForAMappedUserStopsTheListInsteadOfListingEveryFacility()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        Dim mapping As New FacilityUserMapping(_app.SysArgs) With {.AppUserId = 1, .FacilityId = 1}
        Assert.Equal(IMethodResult.MethodResultStatus.Success, mapping.SaveRecord().Result)
        ' Facility security is switched on in the registry that all tests in this class share. The
        ' Finally switches it off again, so the other tests never run with it on, even when the
        ' assert fails.
        Registry.AppReg(_app.SysArgs).EnableFacilityLevelSecurity = True
        Try
            ' A filter with no FacilityId cannot take the user's facility.
            Dim gradeFilter As IFilterArguments = New Grade.FilterArguments
            ' ThrowsAny accepts any exception type, so the test only requires that the call stops
            ' with an exception instead of returning.
            Assert.ThrowsAny(Of Exception)(Sub() FacilityUserHelper.AddBusinessObjectFilterArgument(_app.SysArgs, gradeFilter))
        Finally
            Registry.AppReg(_app.SysArgs).EnableFacilityLevelSecurity = False
        End Try
    End Sub

    <Fact>
    Public Sub APricingPeriodListByTypeHoldsThatTypesPeriodsAlone()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        ' Each period's month comes from its type id, so the two periods have different ranges. A
        ' list for type 7 that held the type 8 period would show up as a second id.
        Dim ids As Integer() = {7, 8}.Select(Function(typeId)
                                                Dim period As New CustomerPricingPeriod(_app.SysArgs) With {.PricingPeriodTypeId = typeId, .StartDate = New Date(2031, typeId, 1), .EndDate = New Date(2031, typeId, 20)}
                                                Dim saved As IMethodResult = period.SaveRecord()
                                                Assert.True(saved.Result = IMethodResult.MethodResultStatus.Success, saved.ErrorMessage & saved.ToValidationString())
                                                Return CInt(period.ID)
                                            End Function).ToArray()
        ' The asserts expect only ids(0), so the type 7 list must leave out the type 8 period.
        Dim listed = New CustomerPricingPeriod(_app.SysArgs).ListAsCustomerPricingPeriodsByPricingPeriodTypeId(7, Date.Now)
        Assert.Equal({ids(0)}, listed.Select(Function(period) CInt(period.ID)).ToArray())
    End Sub

    <Fact>
    Public Sub TheDespatchProductSummaryListIsFetchedWithBothItsProducts()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        ' FetchList with no filter is enough, since the check is on the table's columns and not on
        ' any rows. The list must carry both product columns, one for the inwards receipt product
        ' and one for the product.
        Dim list = CType(New DespatchProductSummary(_app.SysArgs).FetchList(Nothing), DataTable)
        Assert.True(list.Columns.Contains("Inwards Receipt Product") AndAlso list.Columns.Contains("Product"))
    End Sub

    <Fact>
    Public Sub AMailsBlindCopyAddressIsAmongItsRecipients()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _installed.Value.Result)
        _app.SysArgs.AppUserId = 1
        ' The mail sink of scripts/smtp-start keeps each message with its envelope's recipients (X-RcptTo).
        Dim root As String = IO.Path.GetFullPath(IO.Path.Combine(SourceFolder(), "..", ".."))
        ' The script runs through bash with no shell execute, and it must exit with 0 before any
        ' mail is sent.
        Using start = Process.Start(New ProcessStartInfo("bash", $"""{root}/scripts/smtp-start""") With {.UseShellExecute = False})
            start.WaitForExit()
            Assert.Equal(0, start.ExitCode)
        End Using
        With Registry.AppReg(_app.SysArgs)
            .SmtpServerAddress = "127.0.0.1"
            ' The port comes from the SMTP_PORT environment variable and falls back to 2525 when
            ' that is not set.
            .SmtpServerPort = CInt(If(Environment.GetEnvironmentVariable("SMTP_PORT"), "2525"))
            .SmtpServerUseSsl = False
            .UseSendGrid = False
        End With

        ' A new Guid in the subject makes the subject unique, so the search below finds this
        ' message among mail kept from earlier runs.
        Dim subject As String = "Blind copy " & Guid.NewGuid().ToString("N")
        Dim mailer As New GenericEmailManager(_app.SysArgs)
        ' The blind-copy address is the last argument, and only the envelope's X-RcptTo header can
        ' show it went out.
        mailer.CreateMailMessage(New List(Of String) From {"grower@packhouse.test"}, "Body", subject, "office@packhouse.test", "auditor@packhouse.test")
        mailer.SendMailMessage()

        ' Single throws unless exactly one stored message contains the subject, so a missing or
        ' doubled message fails the test.
        Dim mail As String = IO.Directory.GetFiles(IO.Path.Combine(root, ".smtp", "mail", "new")).Select(Function(file) IO.File.ReadAllText(file)).
            Single(Function(m) m.Contains(subject))
        ' The dot in the pattern is escaped so it matches only a literal dot in the blind-copy
        ' address.
        Assert.Matches("X-RcptTo: .*auditor@packhouse\.test", mail)
    End Sub

    ''' <summary>
    ''' When the caller passes no argument, CallerFilePath fills in the calling file's path. Called
    ''' without one from this class, it gives this file's folder.
    ''' </summary>
    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
