' Drives the MG sales invoice, supply plan and customer contract pricing imports after the
' examples program's loaders have written their prerequisite records, then checks what the imports
' wrote. Each test calls a SalesAndPlanImports loader, runs the importer, and asserts on its
' result object, its error events, or rows read back through the single parameterised helper Rows.
' The class fixture installs the tables and registers the notification handlers once, before any
' test runs. All tests share that catalog, so records written by one test stay visible to the
' others.
Imports System.IO
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports DorleZaExamples
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The MG sales invoice, supply plan and customer contract pricing imports as the examples program's commands call
''' them, on their files in examples/data and the records the commands make, on one new catalog of the SQL Server
''' stand-in (127.0.0.1:1433) with the DorleZa tables installed once for the class.
''' </summary>
Public Class SalesAndPlanImportTests
    Implements IClassFixture(Of SalesAndPlanImportTests.Catalog)

    ''' <summary>A new catalog with the DorleZa tables.</summary>
    Public NotInheritable Class Catalog
        ''' <summary>
        ''' The GUID suffix gives each fixture instance its own catalog name.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=SalesPlanTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        Public Sub New()
            DorleZaApplication.InstallAndRegister(App.SysArgs).ThrowIfError()
            ' Handlers are registered after the install succeeds and before the user id is set and
            ' any test runs.
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
        End Sub
    End Class

    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    <Fact>
    Public Sub AnMGInvoiceFilePricesTheOrderLineItsRowMatchesAndKeepsARowOfAnUnknownOrderUnprocessed()
        ' The loader answers the id of the order line that the invoice row is expected to price.
        Dim orderLineId As Integer = SalesAndPlanImports.MGInvoiceRecords(_sysArgs, ExampleFiles.DataFolder())
        Dim file As String = Path.Combine(ExampleFiles.DataFolder(), "mg-sales-invoices.csv")

        Dim result = New SalesInvoiceImportHelper(_sysArgs, SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatIndex.Mg, file, 0).ImportFile()

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        ' The matching row's price of 21.75 is now the order line's PricePerUnit.
        Assert.Equal(21.75D, CDec(Rows("SELECT PricePerUnit FROM OrderLine WHERE OrderLineID = @value", orderLineId).Rows(0)(0)))
        Dim trayId = Rows("SELECT HandlingUnitId FROM HandlingUnit WHERE HandlingUnitCode = @value", "TRAY").Rows(0)(0)
        ' Each stored file line is flattened to one string: the matched row has an empty error
        ' message, which leaves a trailing space, while MG-5999 stays unprocessed with -1 for both
        ' ids and "Order number not found".
        Assert.Equal({$"MG-5001 MG7001 40 21.75 True {orderLineId} {trayId} ", "MG-5999 MG7001 10 20.00 False -1 -1 Order number not found"},
                     Rows("SELECT l.* FROM SalesInvoiceFileLine l JOIN SalesInvoiceFile f ON f.SalesInvoiceFileId = l.SalesInvoiceFileId WHERE f.FileName = @value ORDER BY l.SalesInvoiceFileLineId",
                          "mg-sales-invoices.csv").AsEnumerable().Select(Function(r) $"{r("OrderNumber")} {r("InvoiceReference")} {r("Quantity"):0} {r("Price"):0.00} {r("Processed")} {r("OrderLineId")} {r("HandlingUnitId")} {r("ErrorMessage")}"))
    End Sub

    <Fact>
    Public Sub ASupplyPlanFromTheOutsideViewHasALinePerCodesAndItsWeeksFromMondayToSundayAndAnUnknownCodeKeepsNothing()
        SalesAndPlanImports.SupplyPlanRecords(_sysArgs, ExampleFiles.DataFolder())
        ' The loaders write the codes and the plan's source rows before ProcessImport reads them.
        SalesAndPlanImports.SupplyPlanSource(_sysArgs, Path.Combine(ExampleFiles.DataFolder(), "supply-plan.csv"))

        Dim returned = SupplyPlanImportHelper.ProcessImport(_sysArgs, SupplyPlanImportHelper.ImportMethod.Database, SalesAndPlanImports.NewSupplyPlan(_sysArgs, "PLAN1"), Nothing)

        Assert.True(returned.MethodResult.IsSuccessful, returned.MethodResult.ErrorMessage)
        ' ISO week 10 of 2027 starts on Monday 8 March (the year's first days are in 2026's week 53); week 11 ends on Sunday 21 March.
        Dim plan = Rows("SELECT * FROM SupplyPlan WHERE SupplyPlanId = @value", CInt(returned.Plan.ID)).Rows(0)
        ' Dates are formatted as yyyy-MM-dd; the new plan is version 1 and active.
        Assert.Equal("2027-03-08 2027-03-21 1 True", $"{plan("StartDate"):yyyy-MM-dd} {plan("EndDate"):yyyy-MM-dd} {plan("Version")} {plan("Active")}")
        ' Europe Gala at RTM is one line with weeks 10 and 11 at 1500 each, and Asia Gala at SIN
        ' is a second line with week 11 at 800; ordering by line id, then week, fixes the order.
        Assert.Equal({"Europe Gala RTM 2027/10 1500", "Europe Gala RTM 2027/11 1500", "Asia Gala SIN 2027/11 800"},
                     Rows("SELECT g.ProgrammeDescription, p.PortCode, i.Year, i.ISOWeek, i.Total FROM SupplyPlanLineISO i JOIN SupplyPlanLine l ON l.SupplyPlanLineId = i.SupplyPlanLineId " &
                          "JOIN Programme g ON g.ProgrammeId = l.ProgrammeId JOIN Port p ON p.PortId = l.PortId WHERE l.SupplyPlanId = @value ORDER BY l.SupplyPlanLineId, i.ISOWeek", CInt(returned.Plan.ID)).
                         AsEnumerable().Select(Function(r) $"{r("ProgrammeDescription")} {r("PortCode")} {r("Year")}/{r("ISOWeek")} {r("Total")}"))

        ' A variety the catalog does not have stops the import, and the plan is not kept.
        Dim file = Path.GetTempFileName()
        ' Same header as the plan file, with a single row whose variety KIKU is not in the
        ' catalog.
        IO.File.WriteAllLines(file, {"Programme,VarietyCode,Brand,GrowMethod,ArrivalPort,Season,Week,Qty,Grade_Code,Size,PackType,Labelled",
                                     "Europe Gala,KIKU,DZ,CONV,RTM - Rotterdam,2027,14,600,EXP,80,TRAY,UN"})
        SalesAndPlanImports.SupplyPlanSource(_sysArgs, file)
        returned = SupplyPlanImportHelper.ProcessImport(_sysArgs, SupplyPlanImportHelper.ImportMethod.Database, SalesAndPlanImports.NewSupplyPlan(_sysArgs, "PLAN2"), Nothing)
        ' The failure is reported as UnknownError status in the returned result, not as an
        ' exception.
        Assert.Equal(IMethodResult.MethodResultStatus.UnknownError, returned.MethodResult.Result)
        Assert.StartsWith("Unable to open Variety with VarietyCode = KIKU", returned.MethodResult.ErrorMessage)
        ' No SupplyPlan row has the code PLAN2, so the failed plan was not kept.
        Assert.Equal(0, CInt(Rows("SELECT COUNT(*) FROM SupplyPlan WHERE SupplyPlanCode = @value", "PLAN2").Rows(0)(0)))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub AContractsWorkbookPricesEachDayOfItsPeriodForTheRegionsCustomersAndReportsAnUnknownProductCode()
        SalesAndPlanImports.CustomerPricingRecords(_sysArgs, ExampleFiles.DataFolder())
        Dim reported As New List(Of String)
        Dim importer As New CustomerPricingImporter(_sysArgs)
        ' Each ImportError event adds its message, and the import goes on after a reported error,
        ' since pricing rows are still written below.
        AddHandler importer.ImportError, Sub(result) reported.Add(result.ErrorMessage)

        ' Init selects the Cmm file format, and it must be called before ImportFile.
        importer.Init(CustomerPricingImporter.ImportFileFormats.Cmm)
        importer.ImportFile(Path.Combine(ExampleFiles.DataFolder(), "customer-contracts.xlsx"))

        Assert.Equal({"Could not find any Products for Product Code RG70-EXP"}, reported)
        ' 365 day periods are written, one for each day of the contract's period.
        Assert.Equal(365, CInt(Rows("SELECT COUNT(*) FROM CustomerPricingPeriod WHERE PricingPeriodTypeId = @value", CInt(PricingPeriodType.PricingPeriodTypeIndex.Day)).Rows(0)(0)))
        ' Days 1 to 7 give the first seven dates in order ("0{d}" pads single digits only), each
        ' with the same NZD price of 21.50 for FRESHCO.
        Assert.Equal(Enumerable.Range(1, 7).Select(Function(d) $"APL-80 NZD 2027-03-0{d} 21.50"),
                     Rows("SELECT p.ProductCode, y.CurrencyCode, pp.StartDate, cp.Price FROM CustomerProductPricing cp JOIN Customer c ON c.CustomerID = cp.CustomerId " &
                          "JOIN Product p ON p.ProductId = cp.ProductId JOIN Currency y ON y.CurrencyId = cp.CurrencyId " &
                          "JOIN CustomerPricingPeriod pp ON pp.CustomerPricingPeriodId = cp.CustomerPricingPeriodId WHERE c.CustomerCode = @value ORDER BY pp.StartDate", "FRESHCO").
                         AsEnumerable().Select(Function(r) $"{r("ProductCode")} {r("CurrencyCode")} {r("StartDate"):yyyy-MM-dd} {r("Price"):0.00}"))
    End Sub

    ''' <summary>The rows a query finds, @value given.</summary>
    Private Function Rows(ByVal sql As String, ByVal value As Object) As DataTable
        Using command = _sysArgs.Db.GetSqlStringCommand(sql)
            ' The parameter type follows the value: a String binds as DbType.String and anything
            ' else as Int32, so callers pass only text or integers.
            _sysArgs.Db.AddInParameter(command, "@value", If(TypeOf value Is String, DbType.String, DbType.Int32), value)
            ' Only the first table of the result is returned.
            Return _sysArgs.Db.ExecuteDataSet(command).Tables(0)
        End Using
    End Function

End Class
