' Checks the purchase order download over SFTP against a local sshd that the sftp-start script
' runs. Every test shares one catalog and one started server, both set up by a shared field
' initializer. Each test first writes every SFTP setting into the registry through ServerSettings
' and then calls the helper's static download, record and archive methods. The download fills a
' list of file names, and the archive step uses that same list to move those files on the server.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The ALDI purchase order download over SFTP (WinSCP stand-in) from the SFTP server that scripts/sftp-start runs
''' (sshd on 127.0.0.1, port SFTP_PORT or 2222, files in .sftp/files), on a new catalog with the DorleZa tables.
''' </summary>
Public Class PurchaseOrderSftpTests

    ''' <summary>
    ''' Resolves two folders above this source file's folder, using the compile-time path that
    ''' SourceFolder captures.
    ''' </summary>
    Private Shared ReadOnly _root As String = Path.GetFullPath(Path.Combine(SourceFolder(), "..", ".."))
    ''' <summary>
    ''' Uses the SFTP_PORT environment variable when it is set, otherwise port 2222.
    ''' </summary>
    Private Shared ReadOnly _url As String = "sftp://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SFTP_PORT"), "2222")
    ''' <summary>
    ''' Shared initialisers run in the order written, so _root and _url are already set when
    ''' NewCatalogAndServer starts the server and builds the catalog.
    ''' </summary>
    Private Shared ReadOnly _sysArgs As ISystemArguments = NewCatalogAndServer()

    <Fact>
    Public Sub TheFolderIsFetchedMadeIntoImportFileRecordsAndArchivedOnTheServer()
        ' A unique remote folder per run, so earlier files or archives do not affect the counts.
        Dim folder As String = "po" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim remote As String = Path.Combine(_root, ".sftp", "files", folder)
        ' The Archive subfolder is created in advance, because archiving moves fetched files into
        ' it.
        Directory.CreateDirectory(Path.Combine(remote, "Archive"))
        File.Copy(Path.Combine(_root, "examples", "data", "sftp", "orders", "PO-4500012345.xml"), Path.Combine(remote, "PO-4500012345.xml"))
        ServerSettings(folder, "dorleza-sftp")
        ' Runs after the example file is copied, so the script hands the new file over to the
        ' server's sign-in.
        ServerOwnsItsFiles()

        Dim files As New List(Of String)
        ' Returns the number of files downloaded and adds their names to the list.
        Assert.Equal(1, PurchaseOrderImportHelper.DownloadFilesFromFtp(_sysArgs, files))
        Assert.Equal({"PO-4500012345.xml"}, files)
        PurchaseOrderImportHelper.CreatePurchaseOrderImportFileRecords(_sysArgs, String.Empty)
        Dim record As New PurchaseOrderImportFile(_sysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success,
                     record.OpenRecordByFilterArguments(New PurchaseOrderImportFile.FilterArguments With {.PurchaseOrderNumber = "4500012345"}).Result)
        Assert.Equal("PO-4500012345.xml", record.FileName)
        Assert.Contains("<CustomerCode>ALDI-DC1</CustomerCode>", record.FileXml)

        ' The same list of names drives the archive step, which moves each file into the remote
        ' Archive folder.
        Assert.True(PurchaseOrderImportHelper.ArchiveFilesOnFtp(_sysArgs, files))
        Assert.True(File.Exists(Path.Combine(remote, "Archive", "PO-4500012345.xml")))
        Assert.False(File.Exists(Path.Combine(remote, "PO-4500012345.xml")))
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndAServerThatDoesNotAnswerIsReported()
        ServerSettings("orders", "wrong")
        Dim files As New List(Of String)
        ' With a wrong password the download throws, and its message carries the server's
        ' "Permission denied".
        Dim refused = Assert.Throws(Of Exception)(Sub() PurchaseOrderImportHelper.DownloadFilesFromFtp(_sysArgs, files))
        Assert.Contains("Permission denied", refused.Message)

        ServerSettings("orders", "dorleza-sftp")
        ' Nothing listens on port 1, so the connection is refused. The URL stays broken only until
        ' the next ServerSettings call rewrites it.
        Registry.AppReg(_sysArgs).PurchaseOrderFtpUrl = "sftp://127.0.0.1:1"
        Dim unanswered = Assert.Throws(Of Exception)(Sub() PurchaseOrderImportHelper.DownloadFilesFromFtp(_sysArgs, files))
        Assert.Contains("refused", unanswered.Message.ToLower())
    End Sub

    ''' <summary>The settings page's SFTP download: WinSCP over SFTP to the server, its host key and a folder.</summary>
    Private Shared Sub ServerSettings(ByVal folder As String, ByVal password As String)
        ' Rewrites every SFTP setting, so a setting changed by a previous test never carries over.
        With Registry.AppReg(_sysArgs)
            .PurchaseOrderImportTypeId = PurchaseOrderImportHelper.PurchaseOrderImportTypeIndex.ALDI
            .UseWinSCP = True
            .UseWinSCPSftp = True
            .PurchaseOrderFtpUrl = _url
            .PurchaseOrderFtpUsername = "dorleza-sftp"
            .PurchaseOrderFtpPassword = password
            ' The host key fingerprint is read from the server's fingerprint file, with
            ' surrounding whitespace trimmed.
            .PurchaseOrderFTPFingerPrint = File.ReadAllText(Path.Combine(_root, ".sftp", "fingerprint")).Trim()
            .PurchaseOrderFtpDirectory = folder
        End With
        Dim helper As New PurchaseOrderImportHelper(_sysArgs, PurchaseOrderImportHelper.PurchaseOrderImportTypeIndex.ALDI)
    End Sub

    ''' <summary>Starts the server (scripts/sftp-start leaves a running one be, and hands the files to its sign-in).</summary>
    Private Shared Sub ServerOwnsItsFiles()
        ' Runs the script through bash and waits for it to finish. Exit code 0 is required.
        Using start = Process.Start(New ProcessStartInfo("bash", $"""{_root}/scripts/sftp-start""") With {.UseShellExecute = False})
            start.WaitForExit()
            Assert.Equal(0, start.ExitCode)
        End Using
    End Sub

    ''' <summary>The server, and a new catalog with the DorleZa tables and the customer the example's file names.</summary>
    Private Shared Function NewCatalogAndServer() As ISystemArguments
        ' The server is started before the catalog is built.
        ServerOwnsItsFiles()
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=SftpTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        app.SysArgs.AppUserId = 1
        Dim customer As New Customer(app.SysArgs)
        customer.AddNew()
        customer.CustomerCode = "ALDI"
        customer.CustomerDescription = "ALDI DC1"
        ' The test expects this external code to match the CustomerCode element in the example
        ' order file.
        customer.ExternalCustomerCode = "ALDI-DC1"
        customer.SaveRecord().ThrowIfError()
        Return app.SysArgs
    End Function

    ''' <summary>
    ''' The compiler fills in the path of this source file, so the folder does not depend on the
    ''' working directory.
    ''' </summary>
    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
