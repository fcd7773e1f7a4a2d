' Builds one packrun with packs of three grades and one tipped bin. It checks both the rows and
' the exported text of the combined packout report in final mode, then builds a second layout for
' the same run. Rows are inserted through a local lambda that takes column name and value pairs
' and returns the new identity. The factory's report first gets a one-column table of packrun ids
' as its data source. After LoadReport, the data source is a table of report rows, which the test
' reads back before exporting.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' On the DorleZa tables (a new catalog on the SQL Server stand-in): the combined packout report that
''' CombinedPackoutReportFactory picks for a packrun, loaded in its final mode and exported as text, as the example
''' packout-report does; it reads vw_RunPackoutSummaryReport, vw_RunPackoutTipped and vw_RunPackoutTippedByPallet.
''' </summary>
Public Class PackoutReportTests

    <Fact>
    Public Sub APackrunsReportHasARowAGradeAndSizeWithItsPacksAndTheBinsTipped()
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        app.SysArgs.AppUserId = 1
        Dim sysArgs = app.SysArgs
        ' Name and value pairs as in the despatch tests. Integer values go as Int32 and Decimal
        ' values as Decimal; anything else, such as the yyyyMMdd dates, goes as a string.
        Dim insert = Function(table As String, values As Object()) As Integer
                         Dim names = Enumerable.Range(0, values.Length \ 2).Select(Function(i) CStr(values(2 * i))).ToList()
                         Using cmd = sysArgs.Db.GetSqlStringCommand($"INSERT INTO [dbo].[{table}] ({String.Join(", ", names)}) VALUES (@{String.Join(", @", names)}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
                             For i As Integer = 0 To names.Count - 1
                                 sysArgs.Db.AddInParameter(cmd, names(i), If(TypeOf values(2 * i + 1) Is Integer, DbType.Int32, If(TypeOf values(2 * i + 1) Is Decimal, DbType.Decimal, DbType.String)), values(2 * i + 1))
                             Next
                             Return CInt(sysArgs.Db.ExecuteScalar(cmd))
                         End Using
                     End Function
        Dim supplierId = insert("Supplier", {"SupplierCode", "G1", "SupplierDescription", "Hillside Orchards",
                                              "EntityId", insert("Entity", {"EntityCode", "G1", "EntityName", "Hillside Orchards Ltd"})})
        Dim plantingId = insert("Planting", {"SupplierModuleId", insert("SupplierModule", {"SupplierId", supplierId, "SupplierModuleCode", "B1"}), "PlantingCode", "P1"})
        ' The Packout enumerator is cast to Integer so the lambda sends it as Int32.
        Dim packrunId = insert("Packrun", {"PackrunCode", "R1", "PackrunTypeID", CInt(DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Packout), "PlantingId", plantingId,
                                           "StartDateTime", "20261214", "EndDateTime", "20261214"})
        Dim produceId = insert("Produce", {"ProduceCode", "APL", "ProduceDescription", "Apples"})
        Dim varietyId = insert("Variety", {"ProduceId", produceId, "VarietyCode", "ROY", "VarietyDescription", "Royal Gala"})
        Dim trayId = insert("HandlingUnit", {"HandlingUnitCode", "TRAY"})
        ' SML is a marketable grade whose packs weigh nothing.
        For Each packed In {({"EXP", 1, "80", 3, 18.5D}), ({"JCE", 0, "J", 1, 18.5D}), ({"SML", 1, "120", 2, 0D})}
            ' Each tuple holds grade code, Marketable flag, size code, pack count and pack weight.
            ' The product code joins grade and size, so EXP and 80 give EXP80.
            Dim productId = insert("Product", {"ProductCode", CStr(packed(0)) & CStr(packed(2)), "GradeId", insert("Grade", {"GradeCode", packed(0), "GradeDescription", packed(0), "Marketable", packed(1)}),
                                               "ProductSizeId", insert("ProductSize", {"ProductSizeCode", packed(2)}), "ProduceId", produceId, "VarietyId", varietyId, "TCE", 1D, "HandlingUnitId", trayId})
            Dim jobId = insert("PackJob", {"PackrunID", packrunId, "ProductID", productId})
            ' EXP gets 3 packs, JCE 1 and SML 2, all Instore and all on one pack job per product.
            For i As Integer = 1 To CInt(packed(3))
                insert("Pack", {"ProductID", productId, "PackJobID", jobId, "PackStatusID", CInt(PackStatus.PackStatusIndex.Instore), "Weight", packed(4)})
            Next
        Next
        ' The bin pallet type marks the pallet as a bin, and TippedPackrunId ties it to the run.
        ' Its single Tipped pack weighs 400.
        Dim binId = insert("Pallet", {"PalletNumber", "7001", "PalletTypeId", insert("PalletType", {"PalletTypeCode", "BIN", "IsBinPalletType", 1}), "TippedPackrunId", packrunId})
        insert("Pack", {"PalletID", binId, "PackStatusID", CInt(PackStatus.PackStatusIndex.Tipped), "Weight", 400D})

        ' The factory returns an object that the test casts to XtraReport to set its data source.
        ' LoadReport must run only after the packrun table is in place.
        Dim report = CombinedPackoutReportFactory.LoadCombinePackoutReport(sysArgs, "Packout", True, False, "")
        Dim packruns As New DataTable()
        packruns.Columns.Add("PackrunID", GetType(Integer))
        packruns.Rows.Add(packrunId)
        DirectCast(report, DevExpress.XtraReports.UI.XtraReport).DataSource = packruns
        report.LoadReport(CombinedPackoutReportFactory.ReportMode.Final)

        ' Sorting by GradeCode gives the order EXP, JCE, SML whatever order the report's query
        ' returns.
        Dim rows = CType(DirectCast(report, DevExpress.XtraReports.UI.XtraReport).DataSource, DataTable).AsEnumerable().OrderBy(Function(r) r.NzStr("GradeCode")).ToList()
        Assert.Equal({"EXP", "JCE", "SML"}, rows.Select(Function(r) r.NzStr("GradeCode")).ToArray())
        Assert.Equal({3, 1, 2}, rows.Select(Function(r) r.NzInt("PackedQuantity")).ToArray())
        ' Packed weight is pack count times pack weight: 3 × 18.5 = 55.5, 1 × 18.5 = 18.5 and 2 ×
        ' 0 = 0.
        Assert.Equal({55.5D, 18.5D, 0D}, rows.Select(Function(r) r.NzDec("PackedWeight")).ToArray())
        ' The run's weight in final mode is what it packed; Units are the bins tipped into it.
        Assert.All(rows, Sub(r)
                             ' 74 is 55.5 + 18.5 + 0, the run's total packed weight, not the 400
                             ' of the tipped bin. Every grade row carries this run total.
                             Assert.Equal(74D, r.NzDec("TippedWeight"))
                             ' One bin pallet was tipped into the run, so Units is 1 on every row.
                             Assert.Equal(1, r.NzInt("Units"))
                         End Sub)
        Dim xtraReport = DirectCast(report, DevExpress.XtraReports.UI.XtraReport)
        xtraReport.CreateDocument()
        Using ms As New MemoryStream()
            xtraReport.ExportToText(ms)
            Dim text = System.Text.Encoding.UTF8.GetString(ms.ToArray())
            ' The grower's and the variety's descriptions must both reach the exported text.
            Assert.Contains("Hillside Orchards", text)
            Assert.Contains("Royal Gala", text)
        End Using

        ' The Velralin layout of the same run, whose season holds no standard packrun, still builds.
        Dim velralin As New RunPackoutReportDalvaTroVelralin(sysArgs, New List(Of Integer) From {packrunId}, "Packout", Nothing)
        velralin.CreateDocument()
        Using ms As New MemoryStream()
            velralin.ExportToText(ms)
            Assert.Contains("Royal Gala", System.Text.Encoding.UTF8.GetString(ms.ToArray()))
        End Using
    End Sub

End Class
