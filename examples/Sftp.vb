Imports System.IO
Imports DorleZa.DataExport
Imports DorleZa.DataImport

''' <summary>
''' The SFTP exchanges of 010 and 011 (through the WinSCP stand-in) against the SFTP server of scripts/sftp-start,
''' each doing what its screen does: the server's address, sign-in and host key go into the settings or rows that
''' the code reads, then the job runs and what it sent, fetched and wrote is shown.
''' </summary>
Public Module SftpExamples

    ''' <summary>
    ''' po-download url user password fingerprint folder: the ALDI purchase order files of a folder on the server
    ''' (PurchaseOrderImportHelper.DownloadFilesFromFtp over WinSCP's SFTP), made into purchase order import file
    ''' records (CreatePurchaseOrderImportFileRecords) and moved into the folder's Archive on the server
    ''' (ArchiveFilesOnFtp).
    ''' </summary>
    Public Function PurchaseOrderDownload(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        With Registry.AppReg(sysArgs)
            .PurchaseOrderImportTypeId = PurchaseOrderImportHelper.PurchaseOrderImportTypeIndex.ALDI
            .UseWinSCP = True
            .UseWinSCPSftp = True
            .PurchaseOrderFtpUrl = args(0)
            .PurchaseOrderFtpUsername = args(1)
            .PurchaseOrderFtpPassword = args(2)
            .PurchaseOrderFTPFingerPrint = args(3)
            .PurchaseOrderFtpDirectory = args(4)
        End With
        ExampleCustomer(sysArgs)
        Dim helper As New PurchaseOrderImportHelper(sysArgs, PurchaseOrderImportHelper.PurchaseOrderImportTypeIndex.ALDI)
        Dim failed As Boolean = False
        AddHandler PurchaseOrderImportHelper.LogSuccess, Sub(message) Console.WriteLine(message)
        AddHandler PurchaseOrderImportHelper.LogError, Sub(result)
                                                           Console.Error.WriteLine(result.ErrorMessage)
                                                           failed = True
                                                       End Sub
        Try
            Dim files As New List(Of String)
            Dim count As Integer = PurchaseOrderImportHelper.DownloadFilesFromFtp(sysArgs, files)
            Console.WriteLine($"{count} file(s) fetched from {args(0)} {args(4)}: {String.Join(", ", files)}")
            If count <= 0 Then Return 1
            PurchaseOrderImportHelper.CreatePurchaseOrderImportFileRecords(sysArgs, String.Empty)
            Dim records As DataTable = New PurchaseOrderImportFile(sysArgs).FetchUnprocessedFiles(New PurchaseOrderImportFile.FilterArguments, String.Empty)
            For Each row As DataRow In records.Rows
                Console.WriteLine($"PurchaseOrderImportFile: {row.NzStr("File Name")} PO {row.NzStr("Purchase Order Number")}")
            Next
            If Not PurchaseOrderImportHelper.ArchiveFilesOnFtp(sysArgs, files) Then Return 1
            Console.WriteLine($"moved to {args(4)}/Archive on the server: {String.Join(", ", files)}")
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        Return If(failed, 1, 0)
    End Function

    ''' <summary>
    ''' b2be-upload url user password fingerprint folder: the B2Be invoice file of a finalised despatch
    ''' (DespatchEdiExportFactory's B2Be exporter, ExportEdiFile), saved into the local folder and sent over WinSCP's
    ''' SFTP to the server of the B2Be EDI export format's url. The despatch (B2BE1 from facility PH1 to the ALDI
    ''' customer, 40 cartons) is made here once, as the despatch screen would have made it.
    ''' </summary>
    Public Function B2beUpload(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        With Registry.AppReg(sysArgs)
            .UseWinSCP = True
            .UseWinSCPSftp = True
            .PurchaseOrderFTPFingerPrint = args(3)
        End With
        Directory.CreateDirectory(args(4))
        Dim format As New EdiExportFormat(sysArgs)
        format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.B2BeExport).ThrowIfError()
        format.ExportUrl = args(0)
        format.ExportUsername = args(1)
        format.ExportPassword = args(2)
        format.ExportFolder = args(4)
        format.SaveRecord().ThrowIfError()

        Dim despatch As New Despatch(sysArgs)
        If Not despatch.OpenRecordByDespatchRef("B2BE1").IsSuccessful Then
            MakeDespatch(sysArgs, "B2BE1")
            despatch.OpenRecordByDespatchRef("B2BE1").ThrowIfError()
        End If

        Dim before As New HashSet(Of String)(Directory.GetFiles(args(4)))
        Dim result As IMethodResult = DespatchEdiExportFactory.FetchExporterInstance(sysArgs, EdiExportFormat.EdiExportFormatIndex.B2BeExport).ExportEdiFile(CInt(despatch.ID))
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Console.Error.WriteLine(result.ErrorMessage)
            Return 1
        End If
        For Each file In Directory.GetFiles(args(4)).Where(Function(f) Not before.Contains(f))
            Console.WriteLine($"{Path.GetFileName(file)} saved in {args(4)} and sent to {args(0)}:")
            Console.WriteLine(IO.File.ReadAllText(file))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A finalised despatch of one order line from facility PH1 (its entity's despatch address) to the ALDI customer. Entity
    ''' and facility PH1 (which receipt-import and gardelin-connect make without an entity), order unit type CTN and product
    ''' group APL are used where they stand and made where they are missing.
    ''' </summary>
    Private Sub MakeDespatch(ByVal sysArgs As ISystemArguments, ByVal despatchRef As String)
        Dim customer As Customer = ExampleCustomer(sysArgs)
        Dim entity As New Entity(sysArgs)
        If Not entity.OpenRecordByEntityCode("PH1").IsSuccessful Then
            entity.AddNew()
            entity.EntityCode = "PH1"
            entity.EntityName = "Packhouse One"
            entity.SaveRecord().ThrowIfError()
            NewAddress(sysArgs, CInt(entity.ID), "PH1", "12", "Orchard Road", "Packtown")
        End If
        Dim customerAddress As EntityAddress = NewAddress(sysArgs, customer.EntityId, "DC1", "1", "Distribution Drive", "Storeville")
        Dim site As New Facility(sysArgs)
        If Not site.OpenRecordByFacilityCode("PH1").IsSuccessful Then
            site.AddNew()
            site.FacilityCode = "PH1"
            site.FacilityDescription = "Packhouse One"
        End If
        If site.EntityId <= 0 Then site.EntityId = CInt(entity.ID)
        If site.EdiName = "" Then site.EdiName = "DZ"
        site.SaveRecord().ThrowIfError()
        Dim unitTypeId As Integer = WebApi.CodeId(sysArgs, "OrderUnitType", "OrderUnitTypeCode", "CTN")
        Dim group As New ProductGroup(sysArgs)
        If Not group.OpenRecordByProductGroupCode("APL").IsSuccessful Then
            group.AddNew()
            group.ProductGroupCode = "APL"
            group.DescriptionField = "Apples"
            group.SaveRecord().ThrowIfError()
        End If
        Dim product As New Product(sysArgs)
        product.AddNew()
        product.ProductGroupId = CInt(group.ID)
        product.OrderUnitTypeId = unitTypeId
        product.FruitPerPack = 12
        product.Weight = 12D
        product.ProductCode = "APL12"
        product.ProductDescription = "Apples 12kg carton"
        product.ExternalProductCode = "APL-12"
        product.ExternalProductBarCode = "9300000000012"
        product.SaveRecord().ThrowIfError()
        Dim order As New Order(sysArgs)
        order.AddNew()
        order.CustomerId = CInt(customer.ID)
        order.OrderNumber = "SO1"
        order.PoNumber = "4500012345"
        order.OrderDate = Today
        order.SaveRecord().ThrowIfError()
        Dim carrier As New TransportCompany(sysArgs)
        carrier.AddNew()
        carrier.TransportCompanyCode = "OWN"
        carrier.TransportCompanyDescription = "Own truck"
        carrier.SaveRecord().ThrowIfError()
        Dim despatch As New Despatch(sysArgs)
        despatch.AddNew()
        despatch.LocalTransportCompanyId = CInt(carrier.ID)
        despatch.DespatchRef = despatchRef
        despatch.DespatchDate = Today
        despatch.OrderId = CInt(order.ID)
        despatch.SourceFacilityId = CInt(site.ID)
        despatch.EntityAddressId = CInt(customerAddress.ID)
        despatch.Exported = True
        despatch.SaveRecord().ThrowIfError()
        Dim line As New OrderLine(sysArgs)
        line.AddNew()
        line.OrderId = CInt(order.ID)
        line.ProductId = CInt(product.ID)
        line.DespatchId = CInt(despatch.ID)
        line.OrderUnitTypeId = unitTypeId
        line.Quantity = 40
        line.PricePerUnit = 18.5D
        line.SaveRecord().ThrowIfError()
    End Sub

    Private Function NewAddress(ByVal sysArgs As ISystemArguments, ByVal entityId As Integer, ByVal code As String, ByVal streetNumber As String, ByVal street As String, ByVal city As String) As EntityAddress
        Dim address As New EntityAddress(sysArgs)
        address.AddNew()
        address.EntityId = entityId
        address.EntityAddressTypeId = Registry.AppReg(sysArgs).DefaultDespatchAddressType
        address.ExternalCode = code
        address.StreetNumber = streetNumber
        address.StreetRoad = street
        address.CityTown = city
        address.SaveRecord().ThrowIfError()
        Return address
    End Function

    ''' <summary>The customer that the example's purchase order files and despatch name by external code ALDI-DC1, made once.</summary>
    Private Function ExampleCustomer(ByVal sysArgs As ISystemArguments) As Customer
        Dim customer As New Customer(sysArgs)
        If Not customer.OpenRecordByExternalCustomerCode("ALDI-DC1").IsSuccessful Then
            Dim entity As New Entity(sysArgs)
            entity.AddNew()
            entity.EntityCode = "ALDI"
            entity.EntityName = "ALDI DC1"
            entity.SaveRecord().ThrowIfError()
            customer.AddNew()
            customer.EntityId = CInt(entity.ID)
            customer.CustomerCode = "ALDI"
            customer.CustomerDescription = "ALDI DC1"
            customer.ExternalCustomerCode = "ALDI-DC1"
            customer.SaveRecord().ThrowIfError()
        End If
        Return customer
    End Function

End Module
