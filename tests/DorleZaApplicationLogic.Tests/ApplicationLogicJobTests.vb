' Runs application-logic jobs end to end against a freshly created catalog and checks the rows
' they leave behind. ApplicationLogicDatabase builds the catalog, installs the tables and
' registers notification handlers. Through IClassFixture, xUnit creates it once and passes that
' same instance to the constructor of every test in ApplicationLogicJobTests, so all tests share
' its rows and its registry settings. Each test builds its own rows with ApplicationLogicExamples,
' calls one job through its entry point, then reads the outcome back with Scalar. Tests that
' change a registry setting or attach an event handler undo it in a Finally block, so later tests
' find the shared state as it was.
Imports System.Data
Imports DorleZa.ApplicationLogic.Invoices
Imports DorleZa.BusinessObjects
Imports DorleZaExamples
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' A new catalog on the SQL Server stand-in (127.0.0.1:1433) with the DorleZa tables, set up once for the class as the
''' examples program sets up its own.
''' </summary>
Public Class ApplicationLogicDatabase

    ''' <summary>
    ''' The catalog name ends in eight hex characters of a new GUID, so each fixture instance
    ''' installs into an empty catalog of its own and never picks up rows left by an earlier run.
    ''' </summary>
    Public ReadOnly App As CoreApplication = New CoreApplication(
        $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaLogic{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

    Public Sub New()
        ' Installation has to succeed before handlers are registered or any job runs. A failed
        ' install fails the fixture's construction and reports the install's own error message, so
        ' no test runs against a half-installed catalog.
        Dim installed As IMethodResult = DorleZaApplication.InstallAndRegister(App.SysArgs)
        Assert.True(installed.Result = IMethodResult.MethodResultStatus.Success, installed.ErrorMessage)
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(App)
        ' Every job the tests start afterwards runs as application user 1.
        App.SysArgs.AppUserId = 1
    End Sub

    ''' <summary>The first column of the first row a query finds; @id takes the given value.</summary>
    Public Function Scalar(ByVal sql As String, ByVal id As Integer) As Object
        ' The concrete SystemArguments is the type that carries the Db object used here.
        ' ExecuteScalar returns Nothing when a query yields no row, and SUM or MAX over no rows
        ' yields DBNull. The CDec and CInt casts in the tests reject DBNull, so a missing row
        ' fails a test instead of reading as zero. Only @id is bound, which is why the same helper
        ' also runs the UPDATE and INSERT batches in the tests.
        Dim db = CType(App.SysArgs, SystemArguments).Db
        Using cmd As Common.DbCommand = db.GetSqlStringCommand(sql)
            ' Every statement passed in uses @id as its single parameter, bound as a 32-bit
            ' integer.
            db.AddInParameter(cmd, "@id", DbType.Int32, id)
            Return db.ExecuteScalar(cmd)
        End Using
    End Function

End Class

''' <summary>
''' 007's jobs that only the DorleZa screens call, each through its entry point as the examples program's command calls
''' it, on the rows the command makes for it.
''' </summary>
Public Class ApplicationLogicJobTests
    Implements IClassFixture(Of ApplicationLogicDatabase)

    Private ReadOnly _db As ApplicationLogicDatabase
    Private ReadOnly _sysArgs As ISystemArguments

    ''' <summary>
    ''' The constructor runs for each test, but db is the shared fixture instance, so _sysArgs is
    ''' the same object in every test, along with its events and registry.
    ''' </summary>
    Public Sub New(ByVal db As ApplicationLogicDatabase)
        _db = db
        _sysArgs = db.App.SysArgs
    End Sub

    <Fact>
    Public Sub AnInvoicedDespatchHasItsInvoiceLinesAndTheApprovedInvoiceOneApproval()
        ' True asks for a priced order. The test then follows the despatch screen's path: it
        ' invoices the despatch with the screen's lines, handling units and pallets, finds the
        ' live invoice, and approves it as a separate step.
        Dim despatchId As Integer = ApplicationLogicExamples.MakeSalesDespatch(_sysArgs, True)
        Dim creator As New SalesInvoiceCreator(_sysArgs, Nothing)
        Dim sinv As New SalesInvoice(_sysArgs)
        Dim errMsg As String = ""
        Assert.True(creator.InvoiceDespatch(errMsg, despatchId, ApplicationLogicExamples.DespatchScreenLines(_sysArgs, despatchId),
                                            sinv.GetDespatchHandlingUnits(despatchId), sinv.GetDespatchPallets(despatchId), FromDespatchForm:=True), errMsg)
        ' A row counts as live only while its DeletedDate is later than the current time, so a
        ' deleted invoice for this despatch is not picked up.
        Dim invoiceId As Integer = CInt(_db.Scalar("SELECT SalesInvioceID FROM SalesInvoice WHERE DespatchID = @id AND DeletedDate > GETDATE()", despatchId))
        Dim approved As IMethodResult = creator.ApproveSalesInvoice(invoiceId)
        Assert.True(approved.IsSuccessful, approved.ErrorMessage)

        ' The invoice has to carry all 12 packs at a unit price of 8.50, and approval has to leave
        ' exactly one live approval row. The despatch is also marked as exported.
        Assert.Equal(12D, CDec(_db.Scalar("SELECT SUM(Quantity) FROM SalesInvoiceLine WHERE SalesInvoiceID = @id", invoiceId)))
        Assert.Equal(8.5D, CDec(_db.Scalar("SELECT MAX(UnitPrice) FROM SalesInvoiceLine WHERE SalesInvoiceID = @id", invoiceId)))
        Assert.Equal(1, CInt(_db.Scalar("SELECT COUNT(*) FROM InvoiceApproval WHERE InvoiceTypeId = 1 AND InvoiceId = @id AND DeletedDate > GETDATE()", invoiceId)))
        Assert.True(CBool(_db.Scalar("SELECT Exported FROM Despatch WHERE DespatchID = @id", despatchId)))
    End Sub

    <Fact>
    Public Sub AnInvoiceApprovedOnFinalisationAlreadyHoldsItsLines()
        Dim despatchId As Integer = ApplicationLogicExamples.MakeSalesDespatch(_sysArgs, True)
        ' The count starts at -1, so the assertion at the end fails if the approval event never
        ' fires during invoicing.
        Dim linesWhenApproved As Integer = -1
        Dim onApproved As IObjectEvents.evtObjectChangedEventHandler =
            Sub(objectType, action, values)
                ' When the approval's refresh notification fires, the handler counts the invoice
                ' lines for this despatch. This shows whether the lines already exist at the
                ' moment of approval, since no separate approve call is made in this test.
                If objectType = "InvoiceApproval" AndAlso action = IObjectEvents.zalbeRexAction.RefreshList Then
                    linesWhenApproved = CInt(_db.Scalar("SELECT COUNT(*) FROM SalesInvoiceLine l INNER JOIN SalesInvoice s ON s.SalesInvioceID = l.SalesInvoiceID WHERE s.DespatchID = @id AND s.DeletedDate > GETDATE()", despatchId))
                End If
            End Sub
        ' The handler is attached to the shared ObjectEvents. Removing it in Finally keeps later
        ' tests' approvals from running this handler's query.
        AddHandler _sysArgs.ObjectEvents.evtObjectChanged, onApproved
        Try
            Dim errMsg As String = ""
            ' Unlike the first test, this one passes Nothing for the handling units and pallets.
            Assert.True(New SalesInvoiceCreator(_sysArgs, Nothing).InvoiceDespatch(errMsg, despatchId,
                ApplicationLogicExamples.DespatchScreenLines(_sysArgs, despatchId), Nothing, Nothing, FromDespatchForm:=True), errMsg)
        Finally
            RemoveHandler _sysArgs.ObjectEvents.evtObjectChanged, onApproved
        End Try
        Assert.Equal(1, linesWhenApproved)
    End Sub

    <Fact>
    Public Sub ADespatchOfAnUnpricedOrderIsNotInvoiced()
        ' False asks for an order with no prices. Invoicing has to refuse it with exactly this
        ' message and write no invoice row. The count has no DeletedDate filter, so even a deleted
        ' invoice row would fail the test.
        Dim despatchId As Integer = ApplicationLogicExamples.MakeSalesDespatch(_sysArgs, False)
        Dim errMsg As String = ""
        Assert.False(New SalesInvoiceCreator(_sysArgs, Nothing).InvoiceDespatch(errMsg, despatchId,
            ApplicationLogicExamples.DespatchScreenLines(_sysArgs, despatchId), Nothing, Nothing, FromDespatchForm:=True))
        Assert.Equal("Order must be priced before invoicing", errMsg)
        Assert.Equal(0, CInt(_db.Scalar("SELECT COUNT(*) FROM SalesInvoice WHERE DespatchID = @id", despatchId)))
    End Sub

    <Fact>
    Public Sub AReinvoicedDespatchIsInvoicedForThePacksOfEachBatchOnIt()
        Dim despatchId As Integer = ApplicationLogicExamples.MakeSalesDespatch(_sysArgs, True)
        ' A packed pallet on the despatch gives the invoice a batch to carry through to its batch
        ' quantities.
        Dim palletId As Integer = ApplicationLogicExamples.DespatchPackedPallet(_sysArgs, despatchId)
        ' Every open despatch is invoiced again; another test's despatch may fail, this one's invoice is checked.
        Call New SalesInvoiceCreator(_sysArgs, Nothing).UpdateExistingDespatchesForInvoicing("")

        Dim invoiceId As Integer = CInt(_db.Scalar("SELECT SalesInvioceID FROM SalesInvoice WHERE DespatchID = @id AND DeletedDate > GETDATE()", despatchId))
        Assert.Equal(12D, CDec(_db.Scalar("SELECT SUM(Quantity) FROM SalesInvoiceLine WHERE SalesInvoiceID = @id", invoiceId)))
        Assert.Equal(8.5D, CDec(_db.Scalar("SELECT MAX(UnitPrice) FROM SalesInvoiceLine WHERE SalesInvoiceID = @id", invoiceId)))
        ' The batch on the invoice's batch quantities has to match the one on the pallet's line.
        ' MAX reduces the joined rows to a single value.
        Assert.Equal(CInt(_db.Scalar("SELECT BatchId FROM PalletLine WHERE PalletId = @id", palletId)),
                     CInt(_db.Scalar("SELECT MAX(q.BatchId) FROM SalesInvoiceLineBatchQuantities q INNER JOIN SalesInvoiceLine l ON l.SalesInvoiceLineID = q.SalesInvoiceLineId WHERE l.SalesInvoiceID = @id", invoiceId)))
    End Sub

    <Fact>
    Public Sub ReinvoicingNamesADespatchOfAnUnpricedOrder()
        Dim despatchId As Integer = ApplicationLogicExamples.MakeSalesDespatch(_sysArgs, False)
        Dim errMsg As String = ""
        ' The rerun covers every open despatch in the shared catalog, so the result is False once
        ' any of them fails. The message is checked with Contains because other tests' unpriced
        ' despatches may add their own entries. Each entry takes the form of the despatch
        ' reference, then " - ", then the reason.
        Assert.False(New SalesInvoiceCreator(_sysArgs, Nothing).UpdateExistingDespatchesForInvoicing(errMsg))
        Assert.Contains(CStr(_db.Scalar("SELECT DespatchRef FROM Despatch WHERE DespatchID = @id", despatchId)) & " - Order must be priced before invoicing", errMsg)
    End Sub

    <Fact>
    Public Sub ADespatchCostPerPackIsForThePacksOnTheDespatch()
        ' The cost is charged per despatch pack at a rate of 0.3, and the despatch has pallets.
        ' Recalculation has to set the cost's quantity to the 12 packs on the despatch.
        Dim despatchId As Integer = ApplicationLogicExamples.MakeCostedDespatch(_sysArgs, ChargeMethod.ChargeMethodIndex.DespatchPack, 0.3D, True)
        Dim result As IMethodResult = New DorleZa.ApplicationLogic.Costs.OperationalCostCalculator(_sysArgs).RecalculateDespatchOperationalCostByDespatchIds(New List(Of Integer) From {despatchId})
        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Assert.Equal(12D, CDec(_db.Scalar("SELECT Quantity FROM DespatchSundryCost WHERE DespatchID = @id", despatchId)))
    End Sub

    <Fact>
    Public Sub ADespatchWithoutPalletsKeepsItsCostQuantity()
        ' Without pallets there are no packs to count, so the cost keeps its quantity of 1.
        Dim despatchId As Integer = ApplicationLogicExamples.MakeCostedDespatch(_sysArgs, ChargeMethod.ChargeMethodIndex.DespatchPack, 0.3D, False)
        Assert.True(New DorleZa.ApplicationLogic.Costs.OperationalCostCalculator(_sysArgs).RecalculateDespatchOperationalCostByDespatchIds(New List(Of Integer) From {despatchId}).IsSuccessful)
        Assert.Equal(1D, CDec(_db.Scalar("SELECT Quantity FROM DespatchSundryCost WHERE DespatchID = @id", despatchId)))
    End Sub

    <Fact>
    Public Sub APackrunCostPerPackIsForThePacksItPacked()
        ' Here the quantity comes from the packs the packrun packed: 12 with packs, and 0 when it
        ' packed nothing.
        Dim packrunId As Integer = ApplicationLogicExamples.MakeCostedPackrun(_sysArgs, True)
        Dim result As IMethodResult = New DorleZa.ApplicationLogic.Costs.OperationalCostCalculator(_sysArgs).RecalculatePackrunOperationalCostsByPackrunIds(New List(Of Integer) From {packrunId})
        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Assert.Equal(12D, CDec(_db.Scalar("SELECT Quantity FROM PackrunOperationalCost WHERE PackrunId = @id", packrunId)))
    End Sub

    <Fact>
    Public Sub APackrunThatPackedNothingKeepsItsCostQuantity()
        Dim packrunId As Integer = ApplicationLogicExamples.MakeCostedPackrun(_sysArgs, False)
        Assert.True(New DorleZa.ApplicationLogic.Costs.OperationalCostCalculator(_sysArgs).RecalculatePackrunOperationalCostsByPackrunIds(New List(Of Integer) From {packrunId}).IsSuccessful)
        Assert.Equal(0D, CDec(_db.Scalar("SELECT Quantity FROM PackrunOperationalCost WHERE PackrunId = @id", packrunId)))
    End Sub

    <Fact>
    Public Sub APercentageOfSalesCostIsStoredOnThePalletLineOfTheSale()
        Dim despatchId As Integer = ApplicationLogicExamples.MakeCostedDespatch(_sysArgs, ChargeMethod.ChargeMethodIndex.PercentageofSales, 2D, True)
        ' ProcessBatch takes order ids rather than despatch ids, so the despatch's OrderID is
        ' looked up first.
        Dim result As IMethodResult = New DorleZa.ApplicationLogic.StoredCosts.FobCalculator(_sysArgs, Nothing).ProcessBatch(
            New List(Of Integer) From {CInt(_db.Scalar("SELECT OrderID FROM Despatch WHERE DespatchID = @id", despatchId))})
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        Dim costId As Integer = CInt(_db.Scalar("SELECT DespatchSundryCostId FROM DespatchSundryCost WHERE DespatchID = @id", despatchId))
        ' 12 packs at 8.50: the sale's total, at the cost's rate of 2.
        Assert.Equal(102D, CDec(_db.Scalar("SELECT SUM(Quantity) FROM PalletLineStoredCost WHERE UniqueParentId = @id AND CharacteristicParentId = 1", costId)))
        Assert.Equal(2D, CDec(_db.Scalar("SELECT MAX(Rate) FROM PalletLineStoredCost WHERE UniqueParentId = @id AND CharacteristicParentId = 1", costId)))
    End Sub

    <Fact>
    Public Sub AnOrderWithNothingDespatchedStoresNoSalesCost()
        Dim despatchId As Integer = ApplicationLogicExamples.MakeCostedDespatch(_sysArgs, ChargeMethod.ChargeMethodIndex.PercentageofSales, 2D, False)
        ' With nothing despatched, no stored cost may point at any of this despatch's sundry
        ' costs. Stored costs are reached through the join because they refer to the sundry cost,
        ' not to the despatch.
        Assert.True(New DorleZa.ApplicationLogic.StoredCosts.FobCalculator(_sysArgs, Nothing).ProcessBatch(
            New List(Of Integer) From {CInt(_db.Scalar("SELECT OrderID FROM Despatch WHERE DespatchID = @id", despatchId))}).IsSuccessful)
        Assert.Equal(0, CInt(_db.Scalar("SELECT COUNT(*) FROM PalletLineStoredCost c INNER JOIN DespatchSundryCost d ON d.DespatchSundryCostId = c.UniqueParentId WHERE d.DespatchID = @id", despatchId)))
    End Sub

    <Fact>
    Public Sub AStoredCostRunRefusedAsBusyLeavesTheRunningCalculationsFlagSet()
        ' The flag is set by hand, so both overloads see a run as already in progress. Each call
        ' has to refuse, and has to leave the flag set rather than clear it on the way out.
        Registry.AppReg(_sysArgs).StoredCostCalculationInProgress = True
        Try
            Dim calculator As New DorleZa.ApplicationLogic.StoredCosts.StoredCostCalculator(_sysArgs)
            Assert.False(calculator.RecalculatePalletLineStoredCosts(New DorleZa.ApplicationLogic.StoredCosts.StoredCostCalculationFilterArguments()).IsSuccessful)
            Assert.True(Registry.AppReg(_sysArgs).StoredCostCalculationInProgress)
            Assert.False(calculator.RecalculatePalletLineStoredCosts(New DorleZa.ApplicationLogic.StoredCosts.StoredCostCalculationFilterArguments(),
                                                                     New DorleZa.ApplicationLogic.StoredCosts.CostLineFilterArguments()).IsSuccessful)
            Assert.True(Registry.AppReg(_sysArgs).StoredCostCalculationInProgress)
        Finally
            ' The registry is shared by every test in the class, so the flag is cleared here even
            ' when an assertion fails. Otherwise later stored-cost runs would also be refused.
            Registry.AppReg(_sysArgs).StoredCostCalculationInProgress = False
        End Try
    End Sub

    <Fact>
    Public Sub AProcessedPoolPaysItsGrowerPerProductLessThePoolCost()
        Dim costFields As New List(Of PaymentPoolHelper.CustomCost)
        Dim data As DataTable = Nothing
        ' The example fills in data and costFields, which then go unchanged into ProcessPayment.
        Dim poolId As Integer = ApplicationLogicExamples.MakePaymentPool(_sysArgs, data, costFields)
        Dim result As IMethodResult = New PaymentPoolHelper(_sysArgs, poolId).ProcessPayment(data, costFields)
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        Dim invoiceId As Integer = CInt(_db.Scalar("SELECT PaymentInvoiceId FROM PaymentInvoice WHERE PaymentPoolId = @id", poolId))
        ' The grower's invoice lines have to total 1680, and the pool-cost lines with cost type -3
        ' have to total 35. The pool is also marked as processed.
        Assert.Equal(1680D, CDec(_db.Scalar("SELECT SUM(Total) FROM PaymentInvoiceLine WHERE PaymentInvoiceId = @id", invoiceId)))
        Assert.Equal(35D, CDec(_db.Scalar("SELECT SUM(Total) FROM PaymentInvoiceCostLine WHERE PaymentInvoiceId = @id AND CostTypeId = -3 AND PaymentPoolCostId > 0", invoiceId)))
        Assert.True(CBool(_db.Scalar("SELECT Processed FROM PaymentPool WHERE PaymentPoolId = @id", poolId)))
    End Sub

    <Fact>
    Public Sub APoolPooledByTceWithoutTcesIsStillPaid()
        Dim costFields As New List(Of PaymentPoolHelper.CustomCost)
        Dim data As DataTable = Nothing
        Dim poolId As Integer = ApplicationLogicExamples.MakePaymentPool(_sysArgs, data, costFields)
        ' The setting is switched on for this pool only and reset in Finally. The same 1680 total
        ' has to come through even though the pool has no TCE rows to pool by.
        Registry.AppReg(_sysArgs).PoolSalesByTCE = True
        Try
            Dim result As IMethodResult = New PaymentPoolHelper(_sysArgs, poolId).ProcessPayment(data, costFields)
            Assert.True(result.IsSuccessful, result.ErrorMessage)
        Finally
            Registry.AppReg(_sysArgs).PoolSalesByTCE = False
        End Try
        ' The invoice id is not looked up first, so the lines are summed by joining through the
        ' pool's invoices.
        Assert.Equal(1680D, CDec(_db.Scalar("SELECT SUM(l.Total) FROM PaymentInvoiceLine l INNER JOIN PaymentInvoice i ON i.PaymentInvoiceId = l.PaymentInvoiceId WHERE i.PaymentPoolId = @id", poolId)))
    End Sub

    <Fact>
    Public Sub ANumberedInvoiceOfAModuleLevelPoolIsTheModulesAndTheNextRunReusesIt()
        Dim costFields As New List(Of PaymentPoolHelper.CustomCost)
        Dim data As DataTable = Nothing
        Dim poolId As Integer = ApplicationLogicExamples.MakePaymentPool(_sysArgs, data, costFields)
        ' This UPDATE goes through Scalar only for its @id binding, and the result is discarded.
        ' The pool's payment level is set to 2.
        _db.Scalar("UPDATE PaymentPool SET PaymentLevelId = 2 WHERE PaymentPoolId = @id", poolId)
        ' A module is created for the grower on the first data row. Its code includes the pool id
        ' so that each pool's module code differs. SCOPE_IDENTITY then returns the new module id
        ' through Scalar.
        Dim moduleId As Integer = CInt(_db.Scalar($"INSERT INTO SupplierModule (SupplierId, SupplierModuleCode) VALUES (@id, 'M{poolId}'); SELECT CAST(SCOPE_IDENTITY() AS INT)", CInt(data.Rows(0)("SupplierId"))))
        data.Columns.Add("SupplierModuleId", GetType(Integer))
        ' Every payment row is assigned to the new module, so the invoice is raised for the
        ' module.
        For Each row As DataRow In data.Rows : row("SupplierModuleId") = moduleId : Next
        Registry.AppReg(_sysArgs).InvoiceNumberFormatId = 2
        Try
            ' Processing runs twice with the same data. The assertions after the loop require the
            ' second run to reuse the first run's invoice instead of adding another.
            For run As Integer = 1 To 2
                Dim result As IMethodResult = New PaymentPoolHelper(_sysArgs, poolId).ProcessPayment(data, costFields)
                Assert.True(result.IsSuccessful, result.ErrorMessage)
            Next
        Finally
            Registry.AppReg(_sysArgs).InvoiceNumberFormatId = 1
        End Try
        Assert.Equal(1, CInt(_db.Scalar("SELECT COUNT(*) FROM PaymentInvoice WHERE PaymentPoolId = @id", poolId)))
        Assert.Equal(moduleId, CInt(_db.Scalar("SELECT SupplierModuleId FROM PaymentInvoice WHERE PaymentPoolId = @id", poolId)))
    End Sub

    <Fact>
    Public Sub APoolThatDoesNotExistIsNotProcessed()
        ' Processing has to fail when the pool record cannot be opened, and the error has to begin
        ' with the text checked below.
        Dim result As IMethodResult = New PaymentPoolHelper(_sysArgs, 99999).ProcessPayment(New DataTable(), New List(Of PaymentPoolHelper.CustomCost))
        Assert.False(result.IsSuccessful)
        Assert.StartsWith("Error opening payment pool record", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub APurchaseOrderGetsItsGrowersTemplateCost()
        Dim orderId As Integer = ApplicationLogicExamples.MakeTemplatedPurchaseOrder(_sysArgs)
        ' The third argument is False. Applying the default templates has to add exactly one
        ' sundry cost to the order, with Quantity times PricePerUnit summing to 15.
        DorleZa.ApplicationLogic.Costs.CostTemplateHelper.ApplyDefaultTemplatesToPurchaseOrder(_sysArgs, orderId, False)

        Assert.Equal(1, CInt(_db.Scalar("SELECT COUNT(*) FROM PurchaseOrderSundryCost WHERE PurchaseOrderId = @id", orderId)))
        Assert.Equal(15D, CDec(_db.Scalar("SELECT SUM(Quantity * PricePerUnit) FROM PurchaseOrderSundryCost WHERE PurchaseOrderId = @id", orderId)))
    End Sub

    <Fact>
    Public Sub APurchaseOrderThatDoesNotExistGetsNoCosts()
        Assert.False(DorleZa.ApplicationLogic.Costs.CostTemplateHelper.ApplyDefaultTemplatesToPurchaseOrder(_sysArgs, 99999, False).IsSuccessful)
    End Sub

    <Fact>
    Public Sub AReturnedPalletAndItsPacksAreAtTheDockDoorOnTheReceipt()
        Dim packIds As New List(Of Integer)
        Dim facilityId, receiptId As Integer
        ' The example fills packIds, facilityId and receiptId, which the return call then uses.
        ' The dictionary passed to it maps the pallet to the packs being returned with it.
        Dim palletId As Integer = ApplicationLogicExamples.MakeInstorePallet(_sysArgs, packIds, facilityId, receiptId)
        Dim errMsg As String = ""
        Assert.True(New DorleZa.ApplicationLogic.StockReturns.StockReturnHelper(_sysArgs).ReturnInwardsPallets(
            New Dictionary(Of Integer, IEnumerable(Of Integer)) From {{palletId, packIds}}, receiptId, facilityId,
            DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReturnInwardsPalletTransaction, errMsg), errMsg)

        ' After the return, the pallet has the returned-at-dock-door status. The receipt is
        ' recorded on the pack transactions, and the pallet line still holds both packs.
        Assert.Equal(CInt(PalletStatus.PalletStatusIndex.ReturnedDockDoor), CInt(_db.Scalar("SELECT PalletStatusId FROM Pallet WHERE PalletId = @id", palletId)))
        ' Both packs returned (PackStatus Returned, 14) at the dock door (facility -1).
        Assert.Equal(2, CInt(_db.Scalar("SELECT COUNT(*) FROM Pack WHERE PalletID = @id AND PackStatusID = 14 AND FacilityId = -1", palletId)))
        Assert.Equal(receiptId, CInt(_db.Scalar("SELECT MAX(InwardsReceiptId) FROM TransPack WHERE PalletID = @id", palletId)))
        Assert.Equal(2D, CDec(_db.Scalar("SELECT SUM(Quantity) FROM PalletLine WHERE PalletId = @id", palletId)))
    End Sub

    <Fact>
    Public Sub OnlyAnInstorePalletIsReturned()
        Dim packIds As New List(Of Integer)
        ' A written-off pallet is refused. The receipt id of -1 means no receipt is involved, and
        ' the error has to end with the instore requirement.
        Dim palletId As Integer = ApplicationLogicExamples.MakeWrittenOffPallet(_sysArgs, packIds)
        Dim facilityId As Integer = CInt(_db.Scalar("SELECT FacilityId FROM Pallet WHERE PalletId = @id", palletId))
        Dim errMsg As String = ""
        Assert.False(New DorleZa.ApplicationLogic.StockReturns.StockReturnHelper(_sysArgs).ReturnInwardsPallets(
            New Dictionary(Of Integer, IEnumerable(Of Integer)) From {{palletId, packIds}}, -1, facilityId,
            DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReturnInwardsPalletTransaction, errMsg))
        Assert.EndsWith("must be instore to return.", errMsg)
    End Sub

    <Fact>
    Public Sub AReinstatedPalletHasItsPacksInstoreAgainAndRolledUp()
        Dim packIds As New List(Of Integer)
        Dim palletId As Integer = ApplicationLogicExamples.MakeWrittenOffPallet(_sysArgs, packIds)
        ' Reinstating a written-off pallet has to bring all three packs back to pack status 2. No
        ' live write-off pack may remain, the pallet line has to total 3, and no write-off pallet
        ' line row may remain at all.
        Dim result As IMethodResult = New DorleZa.ApplicationLogic.ReinstatePacks.ReinstatePackHelper(_sysArgs, Nothing).ReinstatePallet(palletId, packIds)
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        Assert.Equal(3, CInt(_db.Scalar("SELECT COUNT(*) FROM Pack WHERE PalletID = @id AND PackStatusID = 2", palletId)))
        Assert.Equal(0, CInt(_db.Scalar("SELECT COUNT(*) FROM WriteOffPack WHERE PalletId = @id AND DeletedDate > GETDATE()", palletId)))
        Assert.Equal(3D, CDec(_db.Scalar("SELECT SUM(Quantity) FROM PalletLine WHERE PalletId = @id", palletId)))
        Assert.Equal(0, CInt(_db.Scalar("SELECT COUNT(*) FROM WriteOffPalletLine WHERE PalletId = @id", palletId)))
    End Sub

    <Fact>
    Public Sub APalletThatDoesNotExistIsNotReinstated()
        ' Reinstating pallet id 99999, with pack 1, has to report failure.
        Assert.False(New DorleZa.ApplicationLogic.ReinstatePacks.ReinstatePackHelper(_sysArgs, Nothing).ReinstatePallet(99999, New List(Of Integer) From {1}).IsSuccessful)
    End Sub

End Class
