Imports DorleZa.DataExport

''' <summary>
''' 010's period and custom-format exports whose only callers are the DorleZa screens: the packrun invoicing period
''' file, the grower returns file and the custom-format files of a packrun, an inwards receipt and operational costs.
''' Each command makes the rows its job reads (codes of their own each run), sets what the settings screen sets, does
''' the screen's call and no more, and prints the file the job wrote.
''' </summary>
Public Module PeriodExportExamples

#Region "Packrun invoicing"

    ''' <summary>
    ''' packrun-invoicing-export folder: a packrun invoice period of this month (MakePackrunInvoicePeriod) exported
    ''' (PackrunInvoicingExport.Export) into PackrunInvoiceOutputFolder, the folder; prints the file.
    ''' </summary>
    Public Function PackrunInvoicing(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim periodId As Integer = MakePackrunInvoicePeriod(sysArgs)
        IO.Directory.CreateDirectory(args(0))
        Registry.AppReg(sysArgs).PackrunInvoiceOutputFolder = args(0)

        Dim result As IMethodResult = New PackrunInvoicingExport(sysArgs).Export(periodId)
        Return PrintFiles(result, args(0))
    End Function

    ''' <summary>
    ''' The rows a packrun invoice period is exported from: a GST rate of 15% for today (unless one covers it), a
    ''' product of an accounting branch, a throughput charge type, the period (this month, invoiced today) with two
    ''' throughput lines of the product at 0.50 (100 and 40) and two packaging lines (200 at 0.10, 50 at 0.40);
    ''' returns the period's id.
    ''' </summary>
    Public Function MakePackrunInvoicePeriod(ByVal sysArgs As ISystemArguments) As Integer
        Dim stamp As String = NextStamp()
        If GSTRate.GetGSTRate(Today, sysArgs) = 0 Then
            PackingLine.Insert(sysArgs, "GSTRate", "StartDate", "20000101", "EndDate", "20991231", "Rate", 15D)
        End If
        Dim branchId As Integer = PackingLine.Insert(sysArgs, "AccountingBranch", "AccountingBranchCode", "B" & stamp, "AccountingBranchDescription", "Branch " & stamp)
        Dim productId As Integer = MakeProduct(sysArgs, stamp, branchId)
        Dim chargeTypeId As Integer = PackingLine.Insert(sysArgs, "PackrunChargeType", "PackrunChargeTypeCode", "T" & stamp,
                                                         "PackrunChargeTypeDescription", "Throughput", "Throughput", 1)
        Dim firstDay As New Date(Today.Year, Today.Month, 1)
        Dim periodId As Integer = PackingLine.Insert(sysArgs, "PackrunInvoicePeriod", "PeriodNumber", "PI-" & stamp, "StartDate", firstDay.ToString("yyyyMMdd"),
                                                     "EndDate", firstDay.AddMonths(1).AddDays(-1).ToString("yyyyMMdd"), "InvoiceDate", Today.ToString("yyyyMMdd"))
        For Each quantity In {100D, 40D}
            PackingLine.Insert(sysArgs, "PackrunInvoiceThroughputLine", "PackrunInvoicePeriodId", periodId, "ProductId", productId,
                               "PackrunChargeTypeId", chargeTypeId, "Quantity", quantity, "Rate", 0.5D)
        Next
        For Each line In {({200D, 0.1D}), ({50D, 0.4D})}
            PackingLine.Insert(sysArgs, "PackrunInvoicePackagingLine", "PackrunInvoicePeriodId", periodId, "ProductId", productId,
                               "Quantity", line(0), "Rate", line(1))
        Next
        Return periodId
    End Function

#End Region

#Region "Grower returns"

    ''' <summary>
    ''' grower-return-export folder: a grower's return on an order line (MakeGrowerReturn) exported with every return
    ''' not yet exported (GrowerReturnExportPaymentsPlus.ExportGrowerReturn) into GrowerReturnExportFolder, the
    ''' folder; prints the file and the return, marked exported.
    ''' </summary>
    Public Function GrowerReturnExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim growerReturnId As Integer = MakeGrowerReturn(sysArgs)
        IO.Directory.CreateDirectory(args(0))
        Registry.AppReg(sysArgs).GrowerReturnExportFolder = args(0)

        Dim result As IMethodResult = New GrowerReturnExportPaymentsPlus(sysArgs).ExportGrowerReturn()
        Dim growerReturn As New GrowerReturn(sysArgs)
        growerReturn.OpenRecord(growerReturnId).ThrowIfError()
        Console.WriteLine($"grower return {growerReturnId}: exported {growerReturn.Exported}")
        Return PrintFiles(result, args(0))
    End Function

    ''' <summary>
    ''' A grower's return: a supplier with an orchard and planting, a product of 1.2 tray equivalents, an order (its
    ''' number the load out number) with a line of 12 packs of it, despatched (12 packs of the planting), and the return
    ''' of the 12 packs at 6.25 paid today (a return counts no more packs than its grower had despatched on the line);
    ''' returns the return's id.
    ''' </summary>
    Public Function MakeGrowerReturn(ByVal sysArgs As ISystemArguments) As Integer
        Dim stamp As String = NextStamp()
        Dim supplierId As Integer = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "K" & stamp, "SupplierDescription", "Grower " & stamp)
        Dim plantingId As Integer = PackingLine.Insert(sysArgs, "Planting", "PlantingCode", "O" & stamp & "-HW",
                                                       "SupplierModuleId", PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", supplierId, "SupplierModuleCode", "O" & stamp))
        Dim productId As Integer = MakeProduct(sysArgs, stamp, -1)
        Dim orderId As Integer = PackingLine.Insert(sysArgs, "Order", "OrderNumber", "LO-" & stamp, "OrderDate", Today.ToString("yyyyMMdd"))
        Dim lineId As Integer = PackingLine.Insert(sysArgs, "OrderLine", "OrderID", orderId, "LineNumber", "1", "ProductID", productId,
                                                   "Quantity", 12D, "SupplierId", supplierId)
        Dim despatchId As Integer = PackingLine.Insert(sysArgs, "Despatch", "DespatchRef", "D" & stamp, "OrderID", orderId, "DespatchDate", Today.ToString("yyyyMMdd"))
        For pack As Integer = 1 To 12
            Dim packId As Integer = PackingLine.Insert(sysArgs, "Pack", "PackNumber", "9" & stamp & pack.ToString("00"), "ProductID", productId, "PlantingID", plantingId,
                                                       "PackStatusID", CInt(PackStatus.PackStatusIndex.Despatched))
            PackingLine.Insert(sysArgs, "DespatchPack", "DespatchId", despatchId, "PackId", packId, "ProductId", productId, "DispatchedOrderLineId", lineId)
        Next
        Return PackingLine.Insert(sysArgs, "GrowerReturn", "OrderId", orderId, "OrderLineId", lineId, "SupplierId", supplierId,
                                  "Quantity", 12, "UnitPrice", 6.25D, "PaymentDate", Today.ToString("yyyyMMdd"))
    End Function

#End Region

#Region "Custom-format exports"

    ''' <summary>
    ''' custom-file-export packrun|receipt|costs folder: a packrun with a pallet allocated to it, an inwards receipt of
    ''' a pallet, or a packrun's operational cost and a despatch's sundry cost (CustomFileExportOf), in a CSV custom file
    ''' format of their export source, delivered (CustomFileExportHelper.ExportEdiFile) by a delivery method that saves
    ''' the file into the folder (type File Export, the one that needs no screen); prints the file.
    ''' </summary>
    Public Function CustomFileExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim instance As ICustomFileExport = CustomFileExportOf(sysArgs, args(0))
        IO.Directory.CreateDirectory(args(1))
        Dim deliveryMethod As EdiDeliveryMethod = MakeFileDeliveryMethod(sysArgs, args(1))

        Dim result As IMethodResult = CustomFileExportHelper.ExportEdiFile(instance, deliveryMethod)
        If TypeOf instance Is OperationalCostCustomFileExport Then
            For Each costs In CType(instance, OperationalCostCustomFileExport).MyIds
                Console.WriteLine($"{costs.Key} costs {String.Join(", ", costs.Value)}: exported {String.Join(", ", costs.Value.Select(Function(id) OperationalCostExported(sysArgs, costs.Key, id)))}")
            Next
        End If
        Return PrintFiles(result, args(1))
    End Function

    ''' <summary>
    ''' The custom file export of a packrun, an inwards receipt or operational costs as their screen builds it, on rows
    ''' made for it: a CSV format with a column header of its export source (MakeCustomFileFormat) and the records.
    ''' </summary>
    Public Function CustomFileExportOf(ByVal sysArgs As ISystemArguments, ByVal kind As String) As ICustomFileExport
        Dim stamp As String = NextStamp()
        Dim productId As Integer = MakeProduct(sysArgs, stamp, -1)
        Select Case kind
            Case "packrun"
                Dim formatId As Integer = MakeCustomFileFormat(sysArgs, stamp, CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.Packrun,
                    {"Packrun", "Packrun Code", ""}, {"Start", "Start Date", "dd/MM/yyyy"}, {"Pallet", "Allocated Pallet Number", ""},
                    {"Pallet10", "Allocated Pallet Number 10 Digit", ""}, {"Product", "Allocated Product Code", ""}, {"Variety", "Allocated Product Variety Description", ""})
                Dim packrunId As Integer = PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", "R" & stamp, "StartDateTime", Today.ToString("yyyyMMdd"),
                                                              "Comments", "Rework run", "Instructions", "Tip allocated pallets only")
                PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "88000" & stamp.PadLeft(8, "0"c), "ProductId", productId, "AllocatedPackrunId", packrunId)
                Return New PackrunCustomFileExport(sysArgs, packrunId, formatId)
            Case "receipt"
                Dim formatId As Integer = MakeCustomFileFormat(sysArgs, stamp, CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.InwardsReceipt,
                    {"Receipt", "Inwards Receipt Number", ""}, {"Grower", "Supplier Code", ""}, {"Pallet", "Inwards Receipt Pallet Number", ""},
                    {"Pallet type", "Pallet Type Code", ""}, {"Product", "Product Code", ""}, {"Packs", "Pack Quantity", ""}, {"Gross kg", "Gross Weight", "{0:0.0}"})
                Dim supplierId As Integer = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "S" & stamp, "SupplierDescription", "Grower " & stamp)
                Dim receiptId As Integer = PackingLine.Insert(sysArgs, "InwardsReceipt", "InwardsReceiptNumber", "IR" & stamp, "SupplierId", supplierId,
                                                              "ReceiptedDate", Today.ToString("yyyyMMdd"))
                Dim palletTypeId As Integer = PackingLine.Insert(sysArgs, "PalletType", "PalletTypeCode", "B" & stamp, "PalletTypeDescription", "Bin pallet", "TareWeight", 40D)
                Dim palletId As Integer = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "77000" & stamp.PadLeft(8, "0"c), "PalletTypeId", palletTypeId,
                                                             "ProductId", productId, "InwardsReceiptId", receiptId)
                PackingLine.Insert(sysArgs, "InwardsReceiptPallet", "InwardsReceiptId", receiptId, "PalletId", palletId)
                PackingLine.Insert(sysArgs, "PalletLine", "PalletId", palletId, "ProductId", productId, "Quantity", 48D, "Weight", 888D)
                Return New InwardsReceiptCustomFileExport(sysArgs, receiptId, formatId)
            Case "costs"
                Dim formatId As Integer = MakeCustomFileFormat(sysArgs, stamp, CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.OperationalCosts,
                    {"Type", "Operational Cost Object Type Description", ""}, {"Vendor", "Vendor Description", ""}, {"Invoice", "Vendor Invoice Number", ""},
                    {"City", "Vendor City", ""}, {"Account", "Accounting Code", ""}, {"Quantity", "Quantity", "{0:0.00}"}, {"Price", "Unit Price", "{0:0.00}"},
                    {"Amount", "Unit Amount", "{0:0.00}"})
                Dim entityId As Integer = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "V" & stamp, "EntityName", "Vendor " & stamp)
                PackingLine.Insert(sysArgs, "EntityAddress", "EntityId", entityId, "StreetNumber", "4", "StreetRoad", "Cargo Road", "CityTown", "Napier", "IsInvoiceAddress", 1)
                Dim vendorId As Integer = PackingLine.Insert(sysArgs, "Vendor", "VendorCode", "V" & stamp, "VendorDescription", "Vendor " & stamp, "EntityId", entityId)
                Dim costTypeId As Integer = PackingLine.Insert(sysArgs, "SundryCostType", "SundryCostTypeCode", "C" & stamp, "SundryCostTypeDescription", "Cartage",
                                                               "AccountingCode", "5100", "AccountingTaxType", "GST on Expenses")
                Dim packrunId As Integer = PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", "R" & stamp)
                Dim despatchId As Integer = PackingLine.Insert(sysArgs, "Despatch", "DespatchRef", "D" & stamp)
                Dim packrunCostId As Integer = PackingLine.Insert(sysArgs, "PackrunOperationalCost", "PackrunId", packrunId, "SundryCostTypeId", costTypeId,
                                                                  "VendorId", vendorId, "Quantity", 48D, "Rate", 0.35D)
                Dim despatchCostId As Integer = PackingLine.Insert(sysArgs, "DespatchSundryCost", "DespatchID", despatchId, "SundryCostTypeId", costTypeId,
                                                                   "VendorId", vendorId, "Quantity", 1D, "VendorRate", 120D, "InvoiceNum", "INV-" & stamp)
                Dim ids As New Dictionary(Of OperationalCostObjectType.OperationalCostObjectTypeIndex, List(Of Integer)) From {
                    {OperationalCostObjectType.OperationalCostObjectTypeIndex.Packrun, New List(Of Integer) From {packrunCostId}},
                    {OperationalCostObjectType.OperationalCostObjectTypeIndex.Despatch, New List(Of Integer) From {despatchCostId}}}
                Return New OperationalCostCustomFileExport(sysArgs, ids, formatId) With {.FileName = "OperationalCosts" & stamp}
            Case Else
                Throw New ArgumentException("kind is packrun, receipt or costs: " & kind)
        End Select
    End Function

    ''' <summary>
    ''' A CSV custom file format of an export source with a column header, one mapping a column: its name, the export
    ''' field (made for the source when missing) and format string, in the order given.
    ''' </summary>
    Private Function MakeCustomFileFormat(ByVal sysArgs As ISystemArguments, ByVal stamp As String, ByVal source As CustomFileFormatExportSource.CustomFileFormatExportSourceIndex,
                                          ByVal ParamArray columns()() As String) As Integer
        Dim formatId As Integer = PackingLine.Insert(sysArgs, "CustomFileFormat", "CustomFileFormatCode", "CF" & stamp, "CustomFileFormatDescription", source.ToString() & " export",
                                                     "CustomFileFormatFileTypeId", CInt(CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv),
                                                     "SpecifyColumnHeaderInOutputFile", 1, "CustomFileFormatExportSourceId", CInt(source),
                                                     "CustomFileFormatTypeId", CInt(CustomFileFormatType.CustomFileFormatTypeIndex.Export))
        For position As Integer = 0 To columns.Length - 1
            Dim fieldId As Object = Scalar(sysArgs, "SELECT CustomFileFormatMappingExportFieldId FROM CustomFileFormatMappingExportField WHERE CustomFileFormatExportSourceId = @id AND CustomFileFormatMappingExportFieldDescription = @text",
                                           CInt(source), columns(position)(1))
            If fieldId Is Nothing Then
                fieldId = PackingLine.Insert(sysArgs, "CustomFileFormatMappingExportField", "CustomFileFormatMappingExportFieldDescription", columns(position)(1),
                                             "CustomFileFormatExportSourceId", CInt(source))
            End If
            PackingLine.Insert(sysArgs, "CustomFileFormatMapping", "CustomFileFormatId", formatId, "CustomFileFormatMappingExportFieldId", CInt(fieldId),
                               "ColumnPosition", position, "SortIndex", position, "ColumnName", columns(position)(0), "FormatString", columns(position)(2))
        Next
        Return formatId
    End Function

    ''' <summary>A delivery method of type File Export that saves into the folder.</summary>
    Public Function MakeFileDeliveryMethod(ByVal sysArgs As ISystemArguments, ByVal folder As String) As EdiDeliveryMethod
        Dim stamp As String = NextStamp()
        Dim methodId As Integer = PackingLine.Insert(sysArgs, "EdiDeliveryMethod", "EdiDeliveryMethodCode", "FILE" & stamp, "EdiDeliveryMethodDescription", "Save to folder",
                                                     "EdiDeliveryMethodTypeId", CInt(EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FileExport), "ExportFolder", folder)
        Dim deliveryMethod As New EdiDeliveryMethod(sysArgs)
        deliveryMethod.OpenRecord(methodId).ThrowIfError()
        Return deliveryMethod
    End Function

    ''' <summary>Whether an operational cost of the type is marked exported.</summary>
    Public Function OperationalCostExported(ByVal sysArgs As ISystemArguments, ByVal type As OperationalCostObjectType.OperationalCostObjectTypeIndex, ByVal id As Integer) As Boolean
        Dim table As String = If(type = OperationalCostObjectType.OperationalCostObjectTypeIndex.Packrun, "PackrunOperationalCost", "DespatchSundryCost")
        Return CBool(Scalar(sysArgs, $"SELECT Exported FROM {table} WHERE {table}Id = @id", id, ""))
    End Function

#End Region

#Region "Helpers"

    ''' <summary>Prints the result and then each file of the folder; 0 when the result is successful.</summary>
    Private Function PrintFiles(ByVal result As IMethodResult, ByVal folder As String) As Integer
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(result.ErrorMessage)
            Return 1
        End If
        For Each file In IO.Directory.GetFiles(folder)
            Console.WriteLine(file & ":")
            Console.Write(IO.File.ReadAllText(file))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A product of its own produce, variety, grade, size and handling unit (the codes ending in the stamp) in an
    ''' accounting branch (-1 none), 1.2 tray equivalents a pack.
    ''' </summary>
    Private Function MakeProduct(ByVal sysArgs As ISystemArguments, ByVal stamp As String, ByVal branchId As Integer) As Integer
        Dim produceId As Integer = PackingLine.Insert(sysArgs, "Produce", "ProduceCode", "K" & stamp, "ProduceDescription", "Kiwifruit")
        Return PackingLine.Insert(sysArgs, "Product", "ProductCode", "KG27-" & stamp, "ProductDescription", "Green kiwifruit count 27", "ProduceId", produceId,
                                  "VarietyId", PackingLine.Insert(sysArgs, "Variety", "ProduceId", produceId, "VarietyCode", "HW" & stamp, "VarietyDescription", "Hayward"),
                                  "GradeId", PackingLine.Insert(sysArgs, "Grade", "GradeCode", "1" & stamp, "GradeDescription", "Class 1"),
                                  "ProductSizeId", PackingLine.Insert(sysArgs, "ProductSize", "ProduceId", produceId, "ProductSizeCode", "27", "ProductSizeDescription", "Count 27"),
                                  "HandlingUnitId", PackingLine.Insert(sysArgs, "HandlingUnit", "HandlingUnitCode", "TR" & stamp, "HandlingUnitDescription", "Tray", "TareWeight", 0.5D),
                                  "AccountingBranchId", branchId, "TCE", 1.2D, "Weight", 3.3D)
    End Function

    Private _stamp As Integer

    ''' <summary>A short code part of its own for each set of rows made (the second of the day and a count).</summary>
    Private Function NextStamp() As String
        _stamp += 1
        Return CInt(DateTime.Now.TimeOfDay.TotalSeconds).ToString("00000") & _stamp.ToString()
    End Function

    ''' <summary>The first column of the first row a query finds (Nothing when none); @id and @text take the given values.</summary>
    Private Function Scalar(ByVal sysArgs As ISystemArguments, ByVal sql As String, ByVal id As Integer, ByVal text As String) As Object
        Using cmd As Common.DbCommand = sysArgs.Db.GetSqlStringCommand(sql)
            sysArgs.Db.AddInParameter(cmd, "id", DbType.Int32, id)
            sysArgs.Db.AddInParameter(cmd, "text", DbType.String, text)
            Dim value As Object = sysArgs.Db.ExecuteScalar(cmd)
            Return If(IsDBNull(value), Nothing, value)
        End Using
    End Function

#End Region

End Module
