' Builds one despatch in a fresh database, then renders the sales invoice and the delivery docket
' through ReportHelper and reads their text exports. The insert helper writes each row with
' parameterised SQL and returns its new identity, so rows go in parents first and their ids feed
' the children. The despatch is opened as a business object before the invoice is made, while the
' docket is built from the despatch id alone. The checks read the exported lines: the invoice must
' show the order's payment terms, and a docket data row is read by matching its columns to the
' header line.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The fields of a despatch's documents, as ReportHelper makes them and the example despatch-documents exports them as
''' text, on a new catalog of the SQL Server stand-in: the sales invoice's footer label "[PaymentTerms]" shows the
''' order's terms, and the delivery docket, whose layout is not kept, prints its rows' fields (ReportLayout).
''' </summary>
Public Class ReportFieldTests

    <Fact>
    Public Sub TheInvoiceShowsItsOrdersPaymentTermsAndTheDeliveryDocketItsProduct()
        ' Eight characters of a new GUID in the catalog name give each run its own empty database,
        ' which InstallAndRegister then fills with the schema.
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        app.SysArgs.AppUserId = 1
        Dim sysArgs = app.SysArgs
        ' values alternates column name and value, so {"EntityName", "Fresh Market Ltd"} gives one
        ' column, EntityName, bound to @EntityName; with the integer division, an odd trailing
        ' element is ignored.
        Dim insert = Function(table As String, values As Object()) As Integer
                         Dim names = Enumerable.Range(0, values.Length \ 2).Select(Function(i) CStr(values(2 * i))).ToList()
                         ' Insert and SCOPE_IDENTITY run in one command, so the id returned is the
                         ' row just written; the table name is bracketed but the column names are
                         ' not, so they must be plain identifiers.
                         Using cmd = sysArgs.Db.GetSqlStringCommand($"INSERT INTO [dbo].[{table}] ({String.Join(", ", names)}) VALUES (@{String.Join(", @", names)}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
                             For i As Integer = 0 To names.Count - 1
                                 ' The parameter type follows the value's runtime type: Integer
                                 ' maps to Int32, Decimal to Decimal, and anything else, including
                                 ' dates passed as yyyyMMdd strings, to String.
                                 sysArgs.Db.AddInParameter(cmd, names(i), If(TypeOf values(2 * i + 1) Is Integer, DbType.Int32, If(TypeOf values(2 * i + 1) Is Decimal, DbType.Decimal, DbType.String)), values(2 * i + 1))
                             Next
                             Return CInt(sysArgs.Db.ExecuteScalar(cmd))
                         End Using
                     End Function
        Dim groupId = insert("CustomerGroup", {"CustomerGroupCode", "SM"})
        Dim entityId = insert("Entity", {"EntityName", "Fresh Market Ltd"})
        Dim addressId = insert("EntityAddress", {"EntityId", entityId, "StreetNumber", "12", "StreetRoad", "Market Road", "CityTown", "Sydney", "Country", "Australia"})
        Dim customerId = insert("Customer", {"EntityID", entityId, "CustomerGroupID", groupId, "CustomerCode", "FM"})
        Dim facilityEntityId = insert("Entity", {"EntityName", "Packhouse One"})
        insert("EntityAddress", {"EntityId", facilityEntityId, "StreetNumber", "1", "StreetRoad", "Orchard Lane", "CityTown", "Hastings", "Country", "New Zealand"})
        Dim facilityId = insert("Facility", {"FacilityCode", "PH1", "FacilityDescription", "Packhouse One", "EntityId", facilityEntityId})
        ' This payment terms text is what the invoice assertion later looks for.
        Dim orderId = insert("Order", {"CustomerID", customerId, "OrderTypeID", 1, "PONumber", "PO78", "PaymentTerms", "Net 20th of the month"})
        Dim productId = insert("Product", {"ProductCode", "APL", "ProductDescription", "Apples", "Weight", 12.5D})
        ' This definition holds the customer product number and description that the docket
        ' assertions expect.
        insert("CustomerGroupProductDefinition", {"CustomerGroupId", groupId, "ProductId", productId, "CustomerProductNumber", "FM-APL-12", "CustomerProductDescription", "Apples 12.5 kg carton"})
        Dim despatchId = insert("Despatch", {"DespatchRef", "D78", "DespatchDate", Today.ToString("yyyyMMdd"), "OrderID", orderId, "EntityAddressID", addressId, "SourceFacilityId", facilityId})
        Dim lineId = insert("OrderLine", {"OrderID", orderId, "ProductID", productId, "Quantity", 2D, "OrderUnitTypeID", 1, "PricePerUnit", 24D, "Amount", 48D, "DespatchId", despatchId})
        Dim palletId = insert("Pallet", {"PalletNumber", "900078", "ProductId", productId})
        ' Two packs on one pallet each get a DespatchPack row; the inner insert of the Pack runs
        ' first, so its id is passed in.
        For i As Integer = 1 To 2
            insert("DespatchPack", {"DespatchId", despatchId, "PackId", insert("Pack", {"ProductID", productId, "PalletID", palletId, "Weight", 12.5D}), "PalletId", palletId, "DispatchedOrderLineId", lineId, "ProductId", productId})
        Next
        insert("GSTRate", {"StartDate", "20000101", "Rate", 15D})
        Dim despatch As New Despatch(sysArgs)
        ' ThrowIfError turns a failed open into an exception, so the test stops here instead of
        ' rendering an empty invoice.
        despatch.OpenRecord(despatchId).ThrowIfError()

        ' Renders the report, exports it as text to memory, decodes it as UTF-8 and splits it into
        ' trimmed, non-empty lines, accepting either CRLF or LF endings.
        Dim text = Function(report As DevExpress.XtraReports.UI.XtraReport) As List(Of String)
                       report.CreateDocument()
                       Using ms As New MemoryStream()
                           report.ExportToText(ms)
                           Return System.Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToList()
                       End Using
                   End Function
        Dim invoice = text(ReportHelper.CreateSalesInvoiceReport(sysArgs, despatch))
        ' The docket takes only the despatch id, so it reads its own data rather than the opened
        ' Despatch object.
        Dim docket = text(ReportHelper.CreateDeliveryDocket(sysArgs, despatchId))

        Assert.Contains("Net 20th of the month", invoice)
        ' A literal [PaymentTerms] in the output would mean the label's placeholder was printed
        ' without being replaced.
        Assert.DoesNotContain(invoice, Function(l) l.Contains("[PaymentTerms]"))
        ' The docket's fields under their names: the despatch, the customer's product number and description, the pallet.
        Dim fields = docket.Single(Function(l) l.StartsWith("DespatchID" & vbTab)).Split(vbTab(0)).ToList()
        ' The header and data lines use the same tab-separated column order, so a field name's
        ' index in the header picks its value out of the row; the row is the one that starts with
        ' the despatch id.
        Dim row = docket.Single(Function(l) l.StartsWith(despatchId & vbTab)).Split(vbTab(0))
        Assert.Equal("FM-APL-12", row(fields.IndexOf("CustomerProductNumber")))
        Assert.Equal("Apples 12.5 kg carton", row(fields.IndexOf("CustomerProductDescription")))
        Assert.Equal("900078", row(fields.IndexOf("PalletNumber")))
    End Sub

End Class
