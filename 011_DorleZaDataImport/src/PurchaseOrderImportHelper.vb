' Selects a purchase order importer by import type id, fetches purchase order files from an FTP
' server or a local folder, and stores each file as an import file record. The instance side picks
' one IPurchaseOrderImport in the constructor and relays its success and error events through the
' shared LogSuccess and LogError events. The shared side is meant to run in order.
' DownloadFilesFromFtp fills either the shared stream dictionary or a temp directory.
' CreatePurchaseOrderImportFileRecords then reads from whichever source the registry settings
' select, and ArchiveFilesOnFtp moves files on the server. The download step branches on the type
' id stored by the most recently constructed instance, while record creation reads the type id
' from the registry.
Imports DorleZa.BusinessObjects
Imports System.IO
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Xml
Imports DorleZa.Interfaces

Public Class PurchaseOrderImportHelper
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' Shared, so each new instance overwrites it, and the shared DownloadFilesFromFtp reads the
    ''' latest value. Before any instance exists it is zero, which DownloadFilesFromFtp treats as no
    ''' files.
    ''' </summary>
    Private Shared purchaseOrderImportTypeId As Integer
    ''' <summary>
    ''' Keyed by file name and filled only by DownloadFilesFromFtp in the direct ALDI streaming
    ''' path. CreatePurchaseOrderImportFileRecords iterates it under the same condition, so the
    ''' download must run first.
    ''' </summary>
    Private Shared _streams As Dictionary(Of String, System.IO.Stream)
    Dim importer As IPurchaseOrderImport

    Public Sub New(mSysArgs As ISystemArguments, purchaseOrderImportTypeId As Integer)
        Me.mSysArgs = mSysArgs
        PurchaseOrderImportHelper.purchaseOrderImportTypeId = purchaseOrderImportTypeId
        ' Must come before the AddHandler lines because it assigns importer. Ids other than 1, 2
        ' or 3 leave importer unset.
        SetImporterInstance()

        ' Relaying the importer's events through the shared events lets listeners on this class
        ' receive messages from whichever importer was chosen.
        AddHandler importer.ProcessSuccess, AddressOf SuccessLogged
        AddHandler importer.ProcessError, AddressOf ErrorLogged
    End Sub

    ''' <summary>
    ''' This and the next three methods pass straight through to the importer chosen in the
    ''' constructor and return its result unchanged.
    ''' </summary>
    Public Function ImportPurchaseOrderFromFile(fileName As String) As IMethodResult
        Return importer.ImportPurchaseOrderFromFile(fileName)
    End Function

    Public Function ImportPurchaseOrders() As IMethodResult
        Return importer.ImportPurchaseOrders()
    End Function

    Public Function ProcessPendingPurchaseOrderLines(importFileId As Integer) As IMethodResult
        Return importer.ProcessPendingOrderLines(importFileId)
    End Function

    Public Function ProcessOrderlineFacilityCreation(orderlineData As DataTable) As IMethodResult
        Return importer.ProcessOrderlineFacilityCreation(orderlineData)
    End Function

    Private Sub SetImporterInstance()
        ' Id 1 is matched through the enum, while ids 2 and 3 are matched as bare numbers.
        Select Case purchaseOrderImportTypeId
            Case PurchaseOrderImportTypeIndex.ALDI
                importer = New ALDIPurchaseOrderImport(mSysArgs)
            Case 2
                importer = New TrueCommercePOImport(mSysArgs)
            Case 3
                importer = New PrilaVikPOImport(mSysArgs)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the number of files available, starting at -1. The ByRef list is filled only in the
    ''' file-based paths, so the direct streaming path leaves the caller's list as it was.
    ''' </summary>
    Public Shared Function DownloadFilesFromFtp(sysArgs As ISystemArguments,
                                                ByRef filestoDownload As List(Of String)) As Integer

        Dim numberOfFiles = -1

        Try
            Select Case purchaseOrderImportTypeId
                Case PurchaseOrderImportTypeIndex.ALDI
                    Dim reg = Registry.AppReg(sysArgs)
                    ' Streams into memory only when direct processing is on and WinSCP is off.
                    ' Otherwise files go to a temp folder made of the temp path plus the FTP
                    ' directory, for example "C:\Temp\" and "po" give "C:\Temp\po".
                    If reg.ProcessImportDirectlyFromFtp AndAlso reg.UseWinSCP = False Then
                        _streams = FtpFileDownloader.DownloadFilesToStream(reg.PurchaseOrderFtpUrl, reg.PurchaseOrderFtpDirectory, reg.PurchaseOrderFtpUsername, reg.PurchaseOrderFtpPassword, reg.PurchaseOrderUseSSL)
                        numberOfFiles = _streams.Count
                    Else
                        If FtpFileDownloader.DownloadFiles(reg.PurchaseOrderFtpUrl,
                                                        reg.PurchaseOrderFtpDirectory,
                                                        reg.PurchaseOrderFtpUsername,
                                                        reg.PurchaseOrderFtpPassword,
                                                        reg.PurchaseOrderUseSSL,
                                                        reg.UseWinSCP,
                                                        reg.UseWinSCPSftp,
                                                        reg.PurchaseOrderFTPFingerPrint,
                                                        reg.UseWINSCPNoFTPSecure) Then


                            Dim downloadLocation As System.IO.DirectoryInfo =
                            My.Computer.FileSystem.GetDirectoryInfo(
                                String.Format("{0}{1}", Path.GetTempPath, reg.PurchaseOrderFtpDirectory))
                            ' The count and the name list both come from whatever files are in
                            ' that folder after the download, and the names are bare file names
                            ' without paths.
                            numberOfFiles = downloadLocation.EnumerateFiles.Count

                            filestoDownload = downloadLocation.EnumerateFiles.Select(Function(f) f.Name).ToList
                        Else
                            ' A failed download reports zero files and leaves the caller's list
                            ' unchanged.
                            numberOfFiles = 0
                        End If
                    End If


                ' Types 2 and 3 read the local EDI folder. Directory.GetFiles returns full paths
                ' here, unlike the bare names returned by the ALDI branch.
                Case 2, 3
                    filestoDownload =
                        Directory.GetFiles(Registry.AppReg(sysArgs).DefaultPOEDIImportFolder).ToList
                    numberOfFiles = filestoDownload.Count
                Case Else
                    numberOfFiles = 0
            End Select
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try

        Return numberOfFiles

    End Function

    ''' <summary>
    ''' Moves the listed files into an "Archive" folder on the same FTP server, using the same
    ''' registry connection settings as the download. The If/Else only passes the downloader's
    ''' Boolean through.
    ''' </summary>
    Public Shared Function ArchiveFilesOnFtp(sysArgs As ISystemArguments,
                                             filesToArchive As List(Of String)) As Boolean
        Try
            Dim reg = Registry.AppReg(sysArgs)
            Dim res = FtpFileDownloader.ArchiveFiles(reg.PurchaseOrderFtpUrl,
                                            reg.PurchaseOrderFtpDirectory,
                                            "Archive",
                                            reg.PurchaseOrderFtpUsername,
                                            reg.PurchaseOrderFtpPassword,
                                            filesToArchive,
                                            reg.PurchaseOrderUseSSL,
                                            reg.UseWinSCP,
                                            reg.UseWinSCPSftp,
                                            reg.PurchaseOrderFTPFingerPrint,
                                            reg.UseWINSCPNoFTPSecure)

            If res Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Raised directly by the shared record-creation methods and relayed from the instance
    ''' importers.
    ''' </summary>
    Public Shared Event LogSuccess(message As String)
    Public Shared Event LogError(result As IMethodResult)

    ''' <summary>
    ''' Reads the type id from the registry rather than the shared field. The message comes back
    ''' unchanged. Failed saves of single files are reported through LogError, not thrown, so this
    ''' returns Record_Saved_Successful whenever no exception escapes.
    ''' </summary>
    Public Shared Function CreatePurchaseOrderImportFileRecords(mSysArgs As ISystemArguments, ByRef message As String) As IMethodResult
        Dim purchaseOrderImportTypeId = Registry.AppReg(mSysArgs).PurchaseOrderImportTypeId
        Select Case purchaseOrderImportTypeId
            Case 1
                ' Uses the same condition as DownloadFilesFromFtp, so it reads the source that the
                ' download filled.
                If Registry.AppReg(mSysArgs).ProcessImportDirectlyFromFtp AndAlso Registry.AppReg(mSysArgs).UseWinSCP = False Then
                    For Each kvp In _streams
                        CreatePurchaseOrderImportFileFromStream(mSysArgs, kvp.Value, kvp.Key)
                    Next
                Else
                    Dim downloadLocation As String = String.Empty

                    With Registry.AppReg(mSysArgs)
                        downloadLocation = String.Format("{0}{1}", Path.GetTempPath, .PurchaseOrderFtpDirectory)
                    End With


                    For Each f As FileInfo In My.Computer.FileSystem.GetDirectoryInfo(downloadLocation).GetFiles
                        Try
                            Using fs = New FileStream(String.Format("{0}\{1}", f.Directory, f.Name), FileMode.Open, FileAccess.Read)
                                CreatePurchaseOrderImportFileFromStream(mSysArgs, fs, f.Name)
                            End Using
                        Catch ex As Exception
                            ' On any failure the whole temp folder is deleted before rethrowing
                            ' with the file name. Files after the failing one are not recorded in
                            ' this run and must be downloaded again.
                            My.Computer.FileSystem.DeleteDirectory(downloadLocation, FileIO.DeleteDirectoryOption.DeleteAllContents)
                            Throw New Exception(String.Format("Something may be wrong with file {0}, please contact support: {1}", f.Name, ex.Message))
                        End Try

                    Next

                    ' Clears the temp folder after every file is recorded, so the next download
                    ' starts with an empty folder.
                    My.Computer.FileSystem.DeleteDirectory(downloadLocation, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

            Case 2
                Dim directoryFiles = Directory.GetFiles(Registry.AppReg(mSysArgs).DefaultPOEDIImportFolder)
                For Each f In directoryFiles
                    ' The extension test compares the last three characters without regard to
                    ' case. "PO1.XML" passes, and so does a name ending in "xml" with no dot.
                    If f.Substring(f.Length - 3).ToLower = "xml" Then
                        Using fs = New FileStream(f, FileMode.Open, FileAccess.Read)
                            ' Passes the full path as the file name. The record stores only the
                            ' part after the last backslash.
                            CreatePurchaseOrderImportFileFromStream(mSysArgs, fs, fileName:=f)
                        End Using
                    End If
                Next

            Case 3
                Dim directoryFiles = Directory.GetFiles(Registry.AppReg(mSysArgs).DefaultPOEDIImportFolder)
                For Each f In directoryFiles
                    ' Type 3 takes CSV files and records them through the CSV path instead of the
                    ' XML stream path.
                    If f.Substring(f.Length - 3).ToLower = "csv" Then
                        CreatePurchaseOrderImportFileFromCSVFile(mSysArgs, f)
                    End If
                Next
        End Select


        Return New MethodResult(IMethodResult.MethodResultStatus.Record_Saved_Successful, message)
    End Function

    ''' <summary>
    ''' Loads the whole stream as XML, so non-XML content throws here. pHelper is untyped, so its
    ''' members are resolved late. Type 1 and every id other than 2 use the B2be helper.
    ''' </summary>
    Private Shared Sub CreatePurchaseOrderImportFileFromStream(mSysArgs As ISystemArguments, fs As Stream, fileName As String)
        Dim purchaseOrderImportTypeId = Registry.AppReg(mSysArgs).PurchaseOrderImportTypeId
        Dim pHelper

        Dim doc = New XmlDocument
        doc.Load(fs)


        Select Case purchaseOrderImportTypeId
            Case 1
                pHelper = New B2bePurchaseOrderXmlHelper(mSysArgs, doc)

            Case 2
                pHelper = New TrueComPurchaseOrderXmlHelper(mSysArgs, doc)

            Case Else
                pHelper = New B2bePurchaseOrderXmlHelper(mSysArgs, doc)

        End Select

        Dim pofi = New PurchaseOrderImportFile(mSysArgs)

        With pofi
            ' Looks up an existing record by purchase order number and customer id. Any status
            ' other than Record_Retreived_Successful is treated as "no record" and a new one is
            ' added.
            Dim result = .OpenRecordByFilterArguments(New PurchaseOrderImportFile.FilterArguments With
                                        {
                                         .PurchaseOrderNumber = pHelper.PurchaseOrderNumber,
                                         .CustomerId = pHelper.PurchaseOrderCustomerId
                                        })
            If result.Result <> IMethodResult.MethodResultStatus.Record_Retreived_Successful Then
                .AddNew()
                .PurchaseOrderNumber = pHelper.PurchaseOrderNumber
                .PurchaseOrderVersion = pHelper.PurchaseOrderVersion

                ' Keeps the text after the last backslash, so "C:\in\po1.xml" is stored as
                ' "po1.xml", and a name without a backslash is kept whole.
                .FileName = fileName.Split("\").Last
                .FileXml = doc.InnerXml
                .Processed = False
                .CustomerId = pHelper.PurchaseOrderCustomerId

                .PurchaseOrderDate = pHelper.PurchaseOrderOrderDate
                .PurchaseOrderRequiredDate = pHelper.PurchaseOrderRequiredByDate
                .DownloadedDate = Now
                Dim res = .SaveRecord
                If res.Result <> IMethodResult.MethodResultStatus.Record_Saved_Successful Then
                    RaiseEvent LogError(New MethodResult(IMethodResult.MethodResultStatus.Record_Not_Saved, res.ErrorMessage))
                    Exit Sub
                Else
                    RaiseEvent LogSuccess(String.Format("Successfully created record for {0}", fileName))
                End If

            Else
                ' Replaces an existing record only for a strictly higher version. With version 2
                ' stored, an incoming version 3 overwrites the record and resets Processed so it
                ' is imported again. An incoming version 2 is skipped and logged as success.
                If pHelper.PurchaseOrderVersion > .PurchaseOrderVersion Then
                    .PurchaseOrderVersion = pHelper.PurchaseOrderVersion

                    .FileName = fileName.Split("\").Last
                    .FileXml = doc.InnerXml
                    .Processed = False
                    .CustomerId = pHelper.PurchaseOrderCustomerId

                    .PurchaseOrderDate = pHelper.PurchaseOrderOrderDate
                    .PurchaseOrderRequiredDate = pHelper.PurchaseOrderRequiredByDate
                    .DownloadedDate = Now
                    Dim res = .SaveRecord
                    If res.Result <> IMethodResult.MethodResultStatus.Record_Saved_Successful Then
                        RaiseEvent LogError(New MethodResult(IMethodResult.MethodResultStatus.Record_Not_Saved, res.ErrorMessage))
                        Exit Sub
                    Else
                        RaiseEvent LogSuccess(String.Format("Successfully updated file record {0}", fileName))
                    End If
                Else
                    RaiseEvent LogSuccess(String.Format("Purchase order file record {0} with version {1} already exists. File will be skipped...", fileName, pHelper.PurchaseOrderVersion))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' CSV files are deduplicated by version date rather than by version number. A new record is
    ''' added only when the purchase order has no stored version date or the file's date is later.
    ''' Because the version is always set to 1, each newer file adds another record instead of
    ''' updating one.
    ''' </summary>
    Private Shared Sub CreatePurchaseOrderImportFileFromCSVFile(mSysArgs As ISystemArguments, fileName As String)
        Dim fileContents = File.ReadAllLines(fileName)
        Dim pHelper = New PrilaVikPOImportHelper(mSysArgs, fileContents)

        Dim pofi = New PurchaseOrderImportFile(mSysArgs)
        Dim fileVersionDate = pofi.GetHighestVersionDateFromPurchaseOrderNumber(mSysArgs, pHelper.PurchaseOrderNumber)

        If fileVersionDate = Constants.EmptyDateValue OrElse pHelper.PurchaseOrderVersionDate > fileVersionDate Then

            pofi.AddNew()
            pofi.PurchaseOrderVersion = 1
            pofi.PurchaseOrderNumber = pHelper.PurchaseOrderNumber

            ' The CSV lines are joined back with newlines and kept in the FileXml field.
            pofi.FileXml = String.Join(Environment.NewLine, fileContents)

            pofi.FileName = fileName.Split("\").Last
            pofi.Processed = False
            pofi.CustomerId = pHelper.CustomerId

            ' The CSV carries no order date that is used here, so the current time is stored, and
            ' the shipment date becomes the required date.
            pofi.PurchaseOrderDate = Now
            pofi.PurchaseOrderRequiredDate = pHelper.DateOfShipment

            pofi.DownloadedDate = Now
            pofi.VersionDate = pHelper.PurchaseOrderVersionDate

            Dim res = pofi.SaveRecord

            If res.Result <> IMethodResult.MethodResultStatus.Record_Saved_Successful Then
                RaiseEvent LogError(New MethodResult(IMethodResult.MethodResultStatus.Record_Not_Saved, res.ErrorMessage))
                Exit Sub
            Else
                RaiseEvent LogSuccess(String.Format("Successfully created record for {0}", fileName))
            End If

        End If

    End Sub

    ''' <summary>
    ''' This and ErrorLogged receive the importer's instance events and raise them again as the
    ''' shared events.
    ''' </summary>
    Private Sub SuccessLogged(message As String)
        RaiseEvent LogSuccess(message)
    End Sub

    Private Sub ErrorLogged(result As IMethodResult)
        RaiseEvent LogError(result)
    End Sub

    ''' <summary>
    ''' Only id 1 has a name. The code uses ids 2 and 3 as plain numbers.
    ''' </summary>
    Public Enum PurchaseOrderImportTypeIndex
        ALDI = 1
    End Enum

End Class
