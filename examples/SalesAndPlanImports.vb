Imports System.Data
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport

''' <summary>
''' 011's imports of MG sales invoices, supply plans and customer contract prices, each doing what its screen does:
''' hand the importer the file (or the plan whose source the settings name) and show what comes back. The records
''' the files name come from master.sql beside the file (ExampleRecords.Master), and the few more each needs are
''' made here when the catalog lacks them.
''' </summary>
Public Module SalesAndPlanImports

#Region "MG sales invoices"

    ''' <summary>
    ''' mg-invoice-import file: an MG sales invoice CSV through SalesInvoiceImportHelper (format MG, no message), which
    ''' prices the order lines its rows match; prints the file's lines as written and the order line's price.
    ''' </summary>
    Public Function MGSalesInvoiceImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim orderLineId As Integer = MGInvoiceRecords(sysArgs, IO.Path.GetDirectoryName(args(0)))

        Dim helper As New SalesInvoiceImportHelper(sysArgs, SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatIndex.MG, args(0), 0)
        Dim result As IMethodResult = helper.ImportFile()
        If Not result.IsSuccessful Then Console.WriteLine(result.ErrorMessage) : Return 1

        PrintRows(sysArgs, "SalesInvoiceFileLine",
                  "SELECT l.OrderNumber, l.CustomerProductCode, l.InvoiceReference, l.Quantity, l.Price, l.Processed, l.ErrorMessage, l.OrderLineId, l.HandlingUnitId " &
                  "FROM SalesInvoiceFileLine l JOIN SalesInvoiceFile f ON f.SalesInvoiceFileId = l.SalesInvoiceFileId WHERE f.FileName = @value ORDER BY l.SalesInvoiceFileLineId",
                  IO.Path.GetFileName(args(0)))
        PrintRows(sysArgs, "OrderLine", "SELECT OrderLineID, Quantity, PricePerUnit FROM OrderLine WHERE OrderLineID = @value", orderLineId)
        Return 0
    End Function

    ''' <summary>
    ''' The example file's order MG-5001 of customer FRESHCO, with one line of 40 APL-80 (its handling unit TRAY), and
    ''' MG's product code RG80 for APL-80; made once. Returns the order line's id.
    ''' </summary>
    Public Function MGInvoiceRecords(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String) As Integer
        ExampleRecords.Master(sysArgs, dataFolder)
        Dim productId As Integer = IdOf(sysArgs, "SELECT ProductId FROM Product WHERE ProductCode = @value", "APL-80")
        If IdOf(sysArgs, "SELECT MIN(ProductId) FROM SalesInvoiceFileProductMapping WHERE MappingCode = @value", "RG80") = 0 Then
            Dim customer As New Customer(sysArgs)
            customer.OpenRecordByCustomerCode("FRESHCO").ThrowIfError()
            Dim order As New Order(sysArgs)
            order.AddNew()
            order.CustomerId = CInt(customer.ID)
            order.OrderNumber = "MG-5001"
            order.OrderDate = New Date(2026, 12, 7)
            order.RequiredDate = New Date(2026, 12, 8)
            order.SaveRecord().ThrowIfError()
            Dim line As New OrderLine(sysArgs)
            line.AddNew()
            line.OrderId = CInt(order.ID)
            line.ProductId = productId
            line.LineNumber = "1"
            line.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pack
            line.Quantity = 40
            line.SaveRecord().ThrowIfError()
            Dim mapping As New SalesInvoiceFileProductMapping(sysArgs)
            mapping.AddNew()
            mapping.ProductId = productId
            mapping.MappingCode = "RG80"
            mapping.ImportFormat = SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatIndex.MG
            mapping.SaveRecord().ThrowIfError()
        End If
        Return IdOf(sysArgs, "SELECT MIN(l.OrderLineID) FROM OrderLine l JOIN [Order] o ON o.OrderID = l.OrderID WHERE o.OrderNumber = @value", "MG-5001")
    End Function

#End Region

#Region "Supply plan"

    ''' <summary>
    ''' supply-plan-import file plan-code: a supply plan read from the outside database its settings name
    ''' (SupplyPlanImportHelper.ProcessImport, Database): the file's rows are put in that database's view first
    ''' (SupplyPlanSource), then a new version of the plan is imported, as the plan screen's import does. Prints
    ''' the plan, its lines and their weeks.
    ''' </summary>
    Public Function SupplyPlanImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        SupplyPlanRecords(sysArgs, IO.Path.GetDirectoryName(args(0)))
        SupplyPlanSource(sysArgs, args(0))

        Dim returned As SupplyPlanImportHelper.ImportReturnValues = SupplyPlanImportHelper.ProcessImport(
            sysArgs, SupplyPlanImportHelper.ImportMethod.Database, NewSupplyPlan(sysArgs, args(1)), Sub(message, percent) Console.WriteLine($"{message} {percent}%"))
        If Not returned.MethodResult.IsSuccessful Then Console.WriteLine(returned.MethodResult.ErrorMessage) : Return 1

        Dim planId As Integer = CInt(returned.Plan.ID)
        PrintRows(sysArgs, "SupplyPlan", "SELECT SupplyPlanId, SupplyPlanCode, Version, Active, StartDate, EndDate FROM SupplyPlan WHERE SupplyPlanCode = @value ORDER BY Version", args(1))
        PrintRows(sysArgs, "SupplyPlanLine",
                  "SELECT l.SupplyPlanLineId, g.ProgrammeDescription, v.VarietyCode, l.BrandID, l.GrowingMethodId, p.PortCode, l.LabelledEnumId, l.PackTypeId, l.GradeId, l.ProductSizeId " &
                  "FROM SupplyPlanLine l JOIN Programme g ON g.ProgrammeId = l.ProgrammeId JOIN Variety v ON v.VarietyId = l.VarietyId JOIN Port p ON p.PortId = l.PortId " &
                  "WHERE l.SupplyPlanId = @value ORDER BY l.SupplyPlanLineId", planId)
        PrintRows(sysArgs, "SupplyPlanLineISO",
                  "SELECT i.SupplyPlanLineId, i.Year, i.ISOWeek, i.Total FROM SupplyPlanLineISO i JOIN SupplyPlanLine l ON l.SupplyPlanLineId = i.SupplyPlanLineId " &
                  "WHERE l.SupplyPlanId = @value ORDER BY i.SupplyPlanLineId, i.Year, i.ISOWeek", planId)
        Return 0
    End Function

    ''' <summary>A new, active version of the plan with this code, as the plan screen starts one.</summary>
    Public Function NewSupplyPlan(ByVal sysArgs As ISystemArguments, ByVal code As String) As SupplyPlan
        Dim plan As New SupplyPlan(sysArgs)
        plan.AddNew()
        plan.SupplyPlanCode = code
        plan.SupplyPlanDescription = "Supply plan " & code
        plan.Version = plan.GetNewVersion(code)
        plan.Active = True
        Return plan
    End Function

    ''' <summary>
    ''' The outside database of the supply plan settings: catalog "(this catalog)SupplyPlan" on the same server, whose
    ''' view vw_SupplyPlanImport gives the rows of its table SupplyPlanForecast, filled from the CSV file (its header the
    ''' view's columns). Sets SupplyPlanImportView and SupplyPlanImportConnectionString (encrypted, as the settings
    ''' screen keeps it).
    ''' </summary>
    Public Sub SupplyPlanSource(ByVal sysArgs As ISystemArguments, ByVal file As String)
        Dim builder As New SqlClient.SqlConnectionStringBuilder(sysArgs.Db.ConnectionString)
        builder.InitialCatalog &= "SupplyPlan"
        Dim lines() As String = IO.File.ReadAllLines(file).Where(Function(l) l.Trim().Length > 0).ToArray()
        Dim columns() As String = lines(0).Split(","c)
        Using connection As New SqlClient.SqlConnection(builder.ConnectionString)
            connection.Open()
            Using command As New SqlClient.SqlCommand("SELECT COUNT(*) FROM sys.views WHERE name = 'vw_SupplyPlanImport'", connection)
                If CInt(command.ExecuteScalar()) = 0 Then
                    command.CommandText = "CREATE TABLE [dbo].[SupplyPlanForecast] (" &
                        String.Join(", ", columns.Select(Function(c) $"[{c}] " & If({"Season", "Week", "Qty"}.Contains(c), "INT", "NVARCHAR(50)"))) & ")"
                    command.ExecuteNonQuery()
                    command.CommandText = "CREATE VIEW [dbo].[vw_SupplyPlanImport] AS SELECT " & String.Join(", ", columns.Select(Function(c) $"[{c}]")) & " FROM [dbo].[SupplyPlanForecast]"
                    command.ExecuteNonQuery()
                End If
                command.CommandText = "DELETE FROM [dbo].[SupplyPlanForecast]"
                command.ExecuteNonQuery()
                command.CommandText = "INSERT INTO [dbo].[SupplyPlanForecast] (" & String.Join(", ", columns.Select(Function(c) $"[{c}]")) & ") VALUES (" &
                    String.Join(", ", columns.Select(Function(c, i) "@p" & i)) & ")"
                For Each line In lines.Skip(1)
                    command.Parameters.Clear()
                    Dim values() As String = line.Split(","c)
                    For i As Integer = 0 To columns.Length - 1
                        command.Parameters.AddWithValue("@p" & i, values(i))
                    Next
                    command.ExecuteNonQuery()
                Next
            End Using
        End Using
        Registry.AppReg(sysArgs).SupplyPlanImportView = "vw_SupplyPlanImport"
        Registry.AppReg(sysArgs).SupplyPlanImportConnectionString = Torvovia.Core.RadEncrypt.SimpleEncrypt(Torvovia.Core.RadEncrypt.EncryptMethodIndex.ConnectionString, builder.ConnectionString)
    End Sub

    ''' <summary>
    ''' The records the example plan's codes name beyond master.sql's (variety ROY, grade EXP, size 80): programmes
    ''' Europe Gala and Asia Gala, brand DZ, growing methods CONV and ORG, ports RTM and SIN, pack type TRAY.
    ''' </summary>
    Public Sub SupplyPlanRecords(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String)
        ExampleRecords.Master(sysArgs, dataFolder)
        If IdOf(sysArgs, "SELECT MIN(ProgrammeId) FROM Programme WHERE ProgrammeDescription = @value", "Europe Gala") > 0 Then Return
        PackingLine.Insert(sysArgs, "Programme", "ProgrammeCode", "EUG", "ProgrammeDescription", "Europe Gala")
        PackingLine.Insert(sysArgs, "Programme", "ProgrammeCode", "ASG", "ProgrammeDescription", "Asia Gala")
        PackingLine.Insert(sysArgs, "Brand", "BrandCode", "DZ", "BrandDescription", "DorleZa")
        PackingLine.Insert(sysArgs, "GrowingMethod", "Code", "CONV", "Description", "Conventional")
        PackingLine.Insert(sysArgs, "GrowingMethod", "Code", "ORG", "Description", "Organic")
        PackingLine.Insert(sysArgs, "Port", "PortCode", "RTM", "PortDescription", "Rotterdam")
        PackingLine.Insert(sysArgs, "Port", "PortCode", "SIN", "PortDescription", "Singapore")
        PackingLine.Insert(sysArgs, "PackType", "PackTypeCode", "TRAY", "PackTypeDescription", "Tray")
    End Sub

#End Region

#Region "Customer contract pricing"

    ''' <summary>
    ''' customer-pricing-import file: a contracts workbook (its Contracts sheet) through CustomerPricingImporter, format
    ''' Cmm (Init, then ImportFile), as the pricing screen imports it; prints what the importer reported and the prices
    ''' written for its region's customers.
    ''' </summary>
    Public Function CustomerPricingImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        CustomerPricingRecords(sysArgs, IO.Path.GetDirectoryName(args(0)))

        Dim reported As New List(Of IMethodResult)
        Dim importer As New CustomerPricingImporter(sysArgs)
        AddHandler importer.ImportError, Sub(result) reported.Add(result)
        importer.Init(CustomerPricingImporter.ImportFileFormats.Cmm)
        importer.ImportFile(args(0))
        For Each result In reported
            Console.WriteLine($"reported: {result.ErrorMessage}")
        Next

        PrintRows(sysArgs, "CustomerPricingPeriod", "SELECT COUNT(*) AS Days, MIN(StartDate) AS First, MAX(EndDate) AS Last FROM CustomerPricingPeriod WHERE PricingPeriodTypeId = @value",
                  PricingPeriodType.PricingPeriodTypeIndex.Day)
        PrintRows(sysArgs, "CustomerProductPricing",
                  "SELECT c.CustomerCode, p.ProductCode, y.CurrencyCode, pp.StartDate, cp.Price FROM CustomerProductPricing cp JOIN Customer c ON c.CustomerID = cp.CustomerId " &
                  "JOIN Product p ON p.ProductId = cp.ProductId JOIN Currency y ON y.CurrencyId = cp.CurrencyId " &
                  "JOIN CustomerPricingPeriod pp ON pp.CustomerPricingPeriodId = cp.CustomerPricingPeriodId WHERE c.CustomerCode = @value ORDER BY pp.StartDate, p.ProductCode", "FRESHCO")
        Return If(reported.All(Function(r) r.Result = IMethodResult.MethodResultStatus.FailNotFound), 0, 1)
    End Function

    ''' <summary>
    ''' What the workbook's names refer to: region Auckland with customer FRESHCO in it, APL-80's contract code
    ''' RG80-EXP, and currency NZD as the settings' default currency; made once.
    ''' </summary>
    Public Sub CustomerPricingRecords(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String)
        ExampleRecords.Master(sysArgs, dataFolder)
        Dim currencyId As Integer = IdOf(sysArgs, "SELECT MIN(CurrencyId) FROM Currency WHERE CurrencyCode = @value", "NZD")
        If currencyId > 0 Then Return
        currencyId = PackingLine.Insert(sysArgs, "Currency", "CurrencyCode", "NZD", "CurrencyDescription", "New Zealand dollar")
        Registry.AppReg(sysArgs).DefaultCurrencyId = currencyId
        Dim regionId As Integer = PackingLine.Insert(sysArgs, "Region", "RegionCode", "AKL", "RegionDescription", "Auckland")
        Execute(sysArgs, "UPDATE Customer SET RegionId = @id WHERE CustomerCode = @value", regionId, "FRESHCO")
        Execute(sysArgs, "UPDATE Product SET ExternalProductCode = @value WHERE ProductId = @id",
                IdOf(sysArgs, "SELECT ProductId FROM Product WHERE ProductCode = @value", "APL-80"), "RG80-EXP")
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>The integer the query gives for @value, or 0 when it finds none.</summary>
    Private Function IdOf(ByVal sysArgs As ISystemArguments, ByVal sql As String, ByVal value As String) As Integer
        Using command = sysArgs.Db.GetSqlStringCommand(sql)
            sysArgs.Db.AddInParameter(command, "@value", DbType.String, value)
            Dim found As Object = sysArgs.Db.ExecuteScalar(command)
            Return If(found Is Nothing OrElse IsDBNull(found), 0, CInt(found))
        End Using
    End Function

    ''' <summary>Runs a statement with @id and @value.</summary>
    Private Sub Execute(ByVal sysArgs As ISystemArguments, ByVal sql As String, ByVal id As Integer, ByVal value As String)
        Using command = sysArgs.Db.GetSqlStringCommand(sql)
            sysArgs.Db.AddInParameter(command, "@id", DbType.Int32, id)
            sysArgs.Db.AddInParameter(command, "@value", DbType.String, value)
            sysArgs.Db.ExecuteNonQuery(command)
        End Using
    End Sub

    ''' <summary>Prints the rows a query finds for @value, one line each, under a title.</summary>
    Private Sub PrintRows(ByVal sysArgs As ISystemArguments, ByVal title As String, ByVal sql As String, ByVal value As Object)
        Using command = sysArgs.Db.GetSqlStringCommand(sql)
            sysArgs.Db.AddInParameter(command, "@value", If(TypeOf value Is String, DbType.String, DbType.Int32), value)
            Dim rows As DataTable = sysArgs.Db.ExecuteDataSet(command).Tables(0)
            Console.WriteLine($"{title}: {rows.Rows.Count} row(s)")
            For Each row As DataRow In rows.Rows
                Console.WriteLine("  " & String.Join(", ", rows.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName & "=" & Convert.ToString(row(c)))))
            Next
        End Using
    End Sub

#End Region

End Module
