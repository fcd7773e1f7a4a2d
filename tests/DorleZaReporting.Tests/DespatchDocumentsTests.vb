' Builds a fresh catalog for each test, fills the DorleZa tables by hand and checks the text
' exports of despatch documents and of the Dalrovel sales invoice. The first test inserts a
' customer, order, facility, product, despatch, order line, pallet and packs through a local
' insert lambda, then opens the Despatch business object. It renders the consignment note,
' delivery docket and sales invoice, then removes the facility's address, switches registry flags
' and renders the note again. The second test gives DalrovelSalesInvoice a hand-built DataTable
' and builds it twice before exporting. Each export is split into trimmed, non-empty lines, and
' the asserts compare those lines.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' On the DorleZa tables (a new catalog on the SQL Server stand-in): ReportHelper's consignment note, delivery docket
''' and sales invoice of a despatch of a customer's order, exported as text, as the example despatch-documents does.
''' </summary>
Public Class DespatchDocumentsTests

    <Fact>
    Public Sub ADespatchsDocumentsShowItsAddressesAndTheInvoiceItsOrderLine()
        ' A random eight-hex-digit suffix gives each run its own catalog, so rows left by earlier
        ' runs cannot satisfy the asserts.
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ' ThrowIfError stops the test at once if installing the tables fails, before any insert
        ' runs against a missing table.
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        app.SysArgs.AppUserId = 1
        Dim sysArgs = app.SysArgs
        ' Takes a flat array of column name and value pairs, such as {"PalletNumber", "900077"}.
        ' The column count is half the array length, so a trailing unpaired name is ignored. The
        ' new row's identity comes back from SCOPE_IDENTITY in the same batch.
        Dim insert = Function(table As String, values As Object()) As Integer
                         Dim names = Enumerable.Range(0, values.Length \ 2).Select(Function(i) CStr(values(2 * i))).ToList()
                         Using cmd = sysArgs.Db.GetSqlStringCommand($"INSERT INTO [dbo].[{table}] ({String.Join(", ", names)}) VALUES (@{String.Join(", @", names)}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
                             For i As Integer = 0 To names.Count - 1
                                 ' Integer values go as Int32 and Decimal values as Decimal.
                                 ' Everything else, including dates written as yyyyMMdd text, is
                                 ' sent as a string parameter and left to SQL Server to convert.
                                 sysArgs.Db.AddInParameter(cmd, names(i), If(TypeOf values(2 * i + 1) Is Integer, DbType.Int32, If(TypeOf values(2 * i + 1) Is Decimal, DbType.Decimal, DbType.String)), values(2 * i + 1))
                             Next
                             Return CInt(sysArgs.Db.ExecuteScalar(cmd))
                         End Using
                     End Function
        Dim customerEntityId = insert("Entity", {"EntityName", "Fresh Market Ltd"})
        Dim addressId = insert("EntityAddress", {"EntityId", customerEntityId, "StreetNumber", "12", "StreetRoad", "Market Road", "Suburb", "Epping", "CityTown", "Sydney", "PostalCode", "2121", "Country", "Australia"})
        Dim groupId = insert("CustomerGroup", {"CustomerGroupCode", "SM"})
        ' The inner insert runs first, so the Customer row exists and its id becomes the Order's
        ' CustomerID in one expression.
        Dim orderId = insert("Order", {"CustomerID", insert("Customer", {"EntityID", customerEntityId, "CustomerGroupID", groupId, "CustomerCode", "FM", "CustomerDescription", "Fresh Market Ltd"}), "OrderTypeID", 1, "PONumber", "PO77"})
        Dim facilityEntityId = insert("Entity", {"EntityName", "Packhouse One"})
        insert("EntityAddress", {"EntityId", facilityEntityId, "StreetNumber", "1", "StreetRoad", "Orchard Lane", "Suburb", "Hastings", "CityTown", "Hastings", "PostalCode", "4120", "Country", "New Zealand"})
        Dim facilityId = insert("Facility", {"FacilityCode", "PH1", "FacilityDescription", "Packhouse One", "EntityId", facilityEntityId})
        Dim productId = insert("Product", {"ProductCode", "APL", "ProductDescription", "Apples", "HandlingUnitId", insert("HandlingUnit", {"HandlingUnitCode", "CTN"}), "Weight", 12.5D})
        insert("CustomerGroupProductDefinition", {"CustomerGroupId", groupId, "ProductId", productId, "CustomerProductNumber", "FM-APL-12", "CustomerProductDescription", "Apples carton"})
        ' The despatch ships to the customer's address and leaves from the facility, whose entity
        ' holds the second address, so the documents can show both roads.
        Dim despatchId = insert("Despatch", {"DespatchRef", "D77", "DespatchDate", Today.ToString("yyyyMMdd"), "OrderID", orderId, "EntityAddressID", addressId, "SourceFacilityId", facilityId})
        ' Quantity 2 at 24 per unit gives the Amount of 48 that the invoice assertion expects.
        Dim lineId = insert("OrderLine", {"OrderID", orderId, "ProductID", productId, "Quantity", 2D, "OrderUnitTypeID", 1, "PricePerUnit", 24D, "Amount", 48D, "DespatchId", despatchId})
        Dim palletId = insert("Pallet", {"PalletNumber", "900077", "PalletTypeId", insert("PalletType", {"PalletTypeCode", "CHEP", "TareWeight", 25D}), "ProductId", productId})
        ' Two packs on the one pallet, each tied to the despatch and to its order line.
        For i As Integer = 1 To 2
            insert("DespatchPack", {"DespatchId", despatchId, "PackId", insert("Pack", {"ProductID", productId, "PalletID", palletId, "Weight", 12.5D}), "PalletId", palletId, "DispatchedOrderLineId", lineId, "ProductId", productId})
        Next
        ' A single 15 percent rate from its start date onward. On the 48.00 line it yields the
        ' 7.20 of GST checked below.
        insert("GSTRate", {"StartDate", "20000101", "Rate", 15D})
        Dim despatch As New Despatch(sysArgs)
        ' The despatch is loaded because CreateSalesInvoiceReport takes the business object, while
        ' the note and docket take only the id.
        despatch.OpenRecord(despatchId).ThrowIfError()

        ' CreateDocument must run before ExportToText so the export has pages. The text is split
        ' on both line-ending styles, empty lines are dropped and each line is trimmed, so the
        ' asserts can match whole lines.
        Dim text = Function(report As DevExpress.XtraReports.UI.XtraReport) As List(Of String)
                       report.CreateDocument()
                       Using ms As New MemoryStream()
                           report.ExportToText(ms)
                           Return System.Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToList()
                       End Using
                   End Function
        Dim note = text(ReportHelper.CreateConsignmentNoteReport(sysArgs, despatchId))
        Dim docket = text(ReportHelper.CreateDeliveryDocket(sysArgs, despatchId))
        Dim invoice = text(ReportHelper.CreateSalesInvoiceReport(sysArgs, despatch))

        Assert.Contains("Market Road", note)
        Assert.Contains("Orchard Lane", note)
        ' Each Contains here needs a whole trimmed line. The note has the road on a line of its
        ' own, and the docket has the number and the road together.
        Assert.Contains("12 Market Road", docket)
        Assert.Contains("1 Orchard Lane", docket)
        ' The invoice line starts with the customer group's product number and description and a
        ' quantity of 2 to three decimals. It ends, tab-separated, with GST of 7.20 (15% of 48.00)
        ' and the amount of 48.00.
        Assert.Contains(invoice, Function(l) l.StartsWith("FM-APL-12" & vbTab & "Apples carton" & vbTab & "2.000") AndAlso l.EndsWith("$7.20" & vbTab & "$48.00"))
        Assert.Contains("Fresh Market Ltd", invoice)

        ' The source facility loses its address (null Source columns) and the order's marketer id is 0, with marketers in use.
        Using cmd = sysArgs.Db.GetSqlStringCommand($"DELETE FROM [dbo].[EntityAddress] WHERE EntityId = {facilityEntityId}; UPDATE [dbo].[Order] SET MarketerId = 0 WHERE OrderID = {orderId}")
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
        ' The flag is set after the delete, so the next note is built with marketers in use for an
        ' order whose marketer id is 0.
        Registry.AppReg(sysArgs).UseMarketer = True
        Dim bareNote = text(ReportHelper.CreateConsignmentNoteReport(sysArgs, despatchId))
        ' UseMarketer stays on while this second flag selects the other layout of the same
        ' despatch, which shows the street number and road together.
        Registry.AppReg(sysArgs).UseCalsaVelConsignmentNote = True
        Dim calsaVelNote = text(ReportHelper.CreateConsignmentNoteReport(sysArgs, despatchId))

        Assert.Contains("Market Road", bareNote)
        Assert.Contains("12 Market Road", calsaVelNote)
        ' Neither layout may show the deleted facility road, so the null source columns leave that
        ' address off both notes.
        Assert.DoesNotContain(bareNote.Concat(calsaVelNote), Function(l) l.Contains("Orchard Lane"))
    End Sub

    <Fact>
    Public Sub TheDalrovelInvoiceMergesAProductsRowsAndTakesGstAtTheInvoiceDateEachTimeItIsBuilt()
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        Dim sysArgs = app.SysArgs
        ' Two rates meet at the end of the first period, 10 up to its end date and 15 from the
        ' next day, so the invoice date decides which one applies.
        Using cmd = sysArgs.Db.GetSqlStringCommand("INSERT INTO [dbo].[GSTRate] (StartDate, EndDate, Rate) VALUES ('20000101', '20240630', 10), ('20240701', '20991231', 15)")
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
        ' Two rows of one product at one price, invoiced on the last day of the 10% period.
        Dim values As New Dictionary(Of String, Object) From {{"DespatchRef", "D80"}, {"ProductCode", "APL"}, {"ProductDescription", "Apples"}, {"Quantity", 10D}, {"PricePerUnit", 2.5D}, {"GSTApplicable", True},
            {"SalesInvoiceDate", #6/30/2024#}, {"NumberOfDays", 30}, {"FromEndOfMonth", False}, {"EntityId", -1}, {"StreetNumber", "12"}, {"StreetRoad", "Market Road"}, {"CityTown", "Sydney"},
            {"Region", "NSW"}, {"PostalCode", "2121"}, {"Country", "Australia"}}
        ' Columns follow vw_DalrovelSalesInvoice.FieldNames. A field with a value in the
        ' dictionary takes that value's type; any other field is a String column filled with
        ' DBNull.
        Dim dt As New DataTable("vw_DalrovelSalesInvoice")
        For Each name In vw_DalrovelSalesInvoice.FieldNames.ToArray()
            dt.Columns.Add(name, If(values.ContainsKey(name), values(name).GetType(), GetType(String)))
        Next
        ' The one dictionary is reused, so the two rows differ only in Quantity, 10 and 6, which
        ' the report is expected to merge into 16.
        For Each quantity In {10D, 6D}
            values("Quantity") = quantity
            dt.Rows.Add(dt.Columns.Cast(Of DataColumn)().Select(Function(c) If(values.ContainsKey(c.ColumnName), values(c.ColumnName), DBNull.Value)).ToArray())
        Next

        ' Built for the preview, then again for the export.
        Dim report As New DalrovelSalesInvoice(sysArgs) With {.DataSource = dt, .DataMember = ""}
        ' Two builds of the same report instance. The asserts on the export check that the second
        ' build still gives one merged row and the same GST.
        report.CreateDocument()
        report.CreateDocument()
        Dim lines As List(Of String)
        Using ms As New MemoryStream()
            report.ExportToText(ms)
            lines = System.Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToList()
        End Using

        ' 16 units at 2.50 make 40.00, and GST at 10.0000 percent adds 4.00, so the line ends with
        ' 44.00.
        Assert.Contains("APL" & vbTab & "Apples" & vbTab & "16" & vbTab & "2.50" & vbTab & "10.0000" & vbTab & "44.00", lines)
        Assert.Contains("Total GST" & vbTab & "4.00", lines)
        ' The invoice total equals the single line's 44.00, so the GST of 4.00 was counted once.
        Assert.Contains("INVOICE TOTAL (INC GST)" & vbTab & "44.00", lines)
    End Sub

End Class
