Imports System.IO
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
        ' The customer that the example's files name by external code, made once.
        Dim customer As New Customer(sysArgs)
        If Not customer.OpenRecordByExternalCustomerCode("ALDI-DC1").IsSuccessful Then
            customer.AddNew()
            customer.CustomerCode = "ALDI"
            customer.CustomerDescription = "ALDI DC1"
            customer.ExternalCustomerCode = "ALDI-DC1"
            customer.SaveRecord().ThrowIfError()
        End If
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

End Module
