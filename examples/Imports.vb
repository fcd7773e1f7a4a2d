Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport

''' <summary>
''' The 011 imports (picker file, order file, custom file) and 008's inwards receipt importer, each doing
''' what its screen does: choose the importer, hand it the file and the records picked on the screen, and
''' show what comes back. The records a screen would offer for picking are made here when the catalog
''' lacks them (by code, once).
''' </summary>
Public Module ImportExamples

    ''' <summary>
    ''' picker-import file season group: the Montage picker file into the pickers of a payroll season and
    ''' picker group (PickerImportFactory.GetPickerImporter); prints the table the importer returns.
    ''' </summary>
    Public Function PickerImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim season As New PayrollSeason(sysArgs)
        If Not season.OpenRecordByPayrollSeasonCode(args(1)).IsSuccessful Then
            season.AddNew()
            season.PayrollSeasonCode = args(1)
            season.PayrollSeasonStartDate = New Date(Now.Year, 1, 1)
            season.PayrollSeasonEndDate = New Date(Now.Year, 12, 31)
            season.SaveRecord().ThrowIfError()
        End If
        Dim group As New PickerGroup(sysArgs)
        If Not group.OpenRecordByPickerGroupCode(args(2)).IsSuccessful Then
            group.AddNew()
            group.PickerGroupCode = args(2)
            group.PickerGroupDescription = args(2)
            group.SaveRecord().ThrowIfError()
        End If

        Dim importer As IPickerImport = PickerImportFactory.GetPickerImporter(sysArgs, PayrollExportFormat.PayrollExportFormatIndex.Montage)
        Dim result As DataTable = importer.ImportPickerData(args(0), CInt(season.ID), CInt(group.ID))
        For Each row As DataRow In result.Rows
            Console.WriteLine(String.Join(" | ", row.ItemArray))
        Next
        Return If(result.AsEnumerable().All(Function(r) r.NzStr("ImportResult") = "Picker record saved"), 0, 1)
    End Function

    ''' <summary>
    ''' custom-file-import format file: a file read by its custom file format (CSV or Excel, its mappings
    ''' naming the file's columns) and handed to the importer of the format's import method
    ''' (CustomFileImportFactory.GetImporterInstance). The example's formats ALTPALCSV and ALTPALXLS update
    ''' alternate pallet numbers; its pallets 880000101 and 880000102 are made in PH1 when missing.
    ''' </summary>
    Public Function CustomFileImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim format As New CustomFileFormat(sysArgs)
        If Not format.OpenRecordByCustomFileFormatCode(args(0)).IsSuccessful Then
            Dim excel As Boolean = args(0).EndsWith("XLS")
            format.AddNew()
            format.CustomFileFormatCode = args(0)
            format.CustomFileFormatDescription = "Alternate pallet numbers"
            format.CustomFileFormatImportMethodId = CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.AlternatePalletNumberUpdate
            format.CustomFileFormatFileTypeId = If(excel, CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Excel, CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv)
            format.CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeIndex.Import
            format.ExcelSheetName = "Pallets"
            format.RowOffset = If(excel, 1, 0)
            format.SaveRecord().ThrowIfError()
            For Each mapping In {({"Pallet No", "PalletNumber"}), ({"Alt Pallet No", "AlternatePalletNumber"})}
                Dim row As New CustomFileFormatMapping(sysArgs) With {.CustomFileFormatId = CInt(format.ID), .ColumnName = mapping(0), .ImportFieldName = mapping(1)}
                row.SaveRecord().ThrowIfError()
            Next
            Dim site As Facility = ExampleRecords.FacilityWithPacker(sysArgs, "PH1")
            ExampleRecords.PalletInStore(sysArgs, "880000101", CInt(site.ID))
            ExampleRecords.PalletInStore(sysArgs, "880000102", CInt(site.ID))
        End If

        Dim importer As ICustomFileImport = CustomFileImportFactory.GetImporterInstance(sysArgs, format.CustomFileFormatImportMethodId)
        importer.OnLogReceived = Sub(message) Console.WriteLine(message)
        Dim result As IMethodResult = importer.ImportFile(format, args(1))
        Console.WriteLine(If(result.IsSuccessful, result.SuccessMessage, result.ErrorMessage & result.ToValidationString()))
        Return If(result.IsSuccessful, 0, 1)
    End Function

    ''' <summary>
    ''' receipt-import file: an inwards receipt for supplier SUP1 into facility PH1 (008's
    ''' InwardsReceiptImporter): a workbook's ZSHIP_CM sheet (format 1, ImportFile) or a SollaRex XML file
    ''' (format 2, LoadImportXMLData, then ImportXML with the mapping it resolved). The supplier and products
    ''' that the files name come from master.sql beside the file (ExampleRecords.Master). Prints
    ''' what the importer reported and the receipt's pallets and packs.
    ''' </summary>
    Public Function ReceiptImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ExampleRecords.Master(sysArgs, IO.Path.GetDirectoryName(args(0)))
        Dim supplier As New Supplier(sysArgs)
        supplier.OpenRecordBySupplierCode("SUP1").ThrowIfError()
        Dim site As Facility = ExampleRecords.FacilityWithPacker(sysArgs, "PH1")

        Dim reported As New List(Of IMethodResult)
        Dim xml As Boolean = args(0).EndsWith(".xml", StringComparison.OrdinalIgnoreCase)
        Dim importer As New InwardsReceiptImporter(sysArgs, If(xml, 2, 1))
        AddHandler importer.ImportError, Sub(result) reported.Add(result)
        AddHandler importer.ProcessError, Sub(result) reported.Add(result)
        If xml Then
            Dim mapping As DataSet = Nothing
            AddHandler importer.ImportDataToFix, Sub(data) mapping = data
            importer.Init(CInt(site.ID))
            If importer.LoadImportXMLData(args(0), importer).IsSuccessful Then importer.ImportXML(2, args(0), mapping)
        Else
            importer.Init(CInt(supplier.ID), CInt(site.ID))
            importer.ImportFile(args(0))
        End If
        For Each result In reported
            Console.WriteLine($"{If(result.IsSuccessful, "ok", "failed")}: {result.ErrorMessage}")
        Next

        Using command = sysArgs.Db.GetSqlStringCommand(
            "SELECT r.InwardsReceiptNumber, r.ExternalLoadRef, p.PalletNumber, p.FacilityId, COUNT(k.PackID) AS Packs " &
            "FROM InwardsReceipt r JOIN InwardsReceiptPallet rp ON rp.InwardsReceiptId = r.InwardsReceiptId " &
            "JOIN Pallet p ON p.PalletId = rp.PalletId LEFT JOIN Pack k ON k.PalletID = p.PalletId " &
            "WHERE r.ImportFileName = @file GROUP BY r.InwardsReceiptNumber, r.ExternalLoadRef, p.PalletNumber, p.FacilityId")
            sysArgs.Db.AddInParameter(command, "@file", DbType.String, IO.Path.GetFileName(args(0)))
            Dim written As DataTable = sysArgs.Db.ExecuteDataSet(command).Tables(0)
            For Each row As DataRow In written.Rows
                Console.WriteLine($"receipt {row("InwardsReceiptNumber")} ({row("ExternalLoadRef")}): pallet {row("PalletNumber")} in facility {row("FacilityId")}, {row("Packs")} packs")
            Next
            Return If(written.Rows.Count > 0 AndAlso reported.All(Function(r) r.IsSuccessful), 0, 1)
        End Using
    End Function

    ''' <summary>
    ''' order-import file customer: a Brarovan purchase order file into orders, despatches and order lines of a
    ''' customer (OrderImportFactory.GetImporterInstance, ImportOrderFile), as the order screen imports it, with
    ''' carrier FRT1 as the default transport company of the settings; the customer FRESHCO and the carrier come
    ''' from master.sql. Prints the orders written.
    ''' </summary>
    Public Function OrderImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ExampleRecords.Master(sysArgs, IO.Path.GetDirectoryName(args(0)))
        Dim customer As New Customer(sysArgs)
        customer.OpenRecordByCustomerCode(args(1)).ThrowIfError()
        Dim carrier As New TransportCompany(sysArgs)
        carrier.OpenRecordByTransportCompanyCode("FRT1").ThrowIfError()
        Registry.AppReg(sysArgs).DefaultTransportCompany = CInt(carrier.ID)

        Dim importer As IOrderImport = OrderImportFactory.GetImporterInstance(sysArgs, OrderImportFormat.OrderImportFormatIndex.Brarovan)
        Dim orderIds As New List(Of Integer)
        Dim result As IMethodResult = importer.ImportOrderFile(args(0), CInt(customer.ID), orderIds)
        If Not result.IsSuccessful Then Console.WriteLine(result.ErrorMessage) : Return 1
        For Each orderId In orderIds
            Dim order As New Order(sysArgs)
            order.OpenRecord(orderId).ThrowIfError()
            Console.WriteLine($"order {order.PoNumber} version {order.VersionNo} for {order.RequiredDate:yyyy-MM-dd}, status {order.OrderStatusId}: " &
                              String.Join(", ", order.OrderLines.Select(Function(line) $"line {line.LineNumber} {line.Product.ProductCode} x {line.Quantity} at {line.PricePerUnit}")))
        Next
        Return 0
    End Function

End Module
