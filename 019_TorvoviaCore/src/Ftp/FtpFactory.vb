' Runs scheduled FTP transfers. Process takes either the upload and download jobs that are due or
' one job by id. Each job moves files between a local folder and an FTP URL, then stamps its last
' send or receive and moves its next run on. Uploads send matching local files and move each sent
' file into a Sent subfolder. Downloads list the remote folder, fetch the matches, delete them on
' the server unless marked copy only, and unpack .gz files. Every step becomes a row in the FTP
' access log, with -1 as the job id for run-level messages.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports Torvovia.Interfaces

Namespace Ftp
    Partial Public Class FtpFactory
        Private SysArgs As ISystemArguments
        ''' <summary>
        ''' A single log record object is reused for every entry. LogError and LogInfo call AddNew
        ''' on it before setting fields and saving.
        ''' </summary>
        Private Log As FtpAccessLog
        Private AppUserId As Integer
        ''' <summary>
        ''' Machine, program and user are captured once here and stamped on every log row this
        ''' instance writes.
        ''' </summary>
        Private MachineName As String
        Private ExeName As String
        Public Sub New(sysArgs As ISystemArguments)
            Me.SysArgs = sysArgs
            MachineName = System.Environment.MachineName
            ExeName = System.Reflection.Assembly.GetEntryAssembly.GetName.Name
            AppUserId = sysArgs.CoreApp.AppUserId
            Log = New FtpAccessLog(sysArgs)
            ' Age in days read from the registry. When it is zero or negative, the purge below is
            ' skipped.
            Dim ftpLogItemAgeThreshold = New AppRegistry(sysArgs).RemoveFtpLogItemsOlderThanNDays
            If ftpLogItemAgeThreshold > 0 Then
                ' The delete runs on its own FtpAccessLog instance, separate from the Log field
                ' used for writing entries.
                With New FtpAccessLog(sysArgs)
                    Dim fa = New FtpAccessLog.FilterArguments()
                    ' Selects rows dated before the cut-off. With a threshold of 30, every log row
                    ' older than 30 days from this moment is deleted.
                    fa.Dated("<") = Now.AddDays(-ftpLogItemAgeThreshold)
                    .EnforceDelete = True
                    .DeleteRecordsByFilterArguments(fa, False, True)
                End With
            End If
        End Sub

        ''' <summary>
        ''' Runs one job on demand. The job is wrapped in a one-item list so the same run methods as
        ''' the scheduled path handle it, including the last send stamp and the next-run update.
        ''' </summary>
        Public Sub Process(ftpAccessId As Integer)
            Dim readyToProcess = New List(Of FtpAccess)
            Dim access = New FtpAccess(SysArgs)

            With access
                ' If the record does not open with a Pass result, nothing runs and nothing is
                ' logged.
                If .OpenRecord(ftpAccessId).Result = IMethodResult.MethodResultStatus.Pass Then
                    Select Case .FtpAccessDirectionId
                        Case FtpAccessDirection.FtpAccessDirectionIndex.Up
                            readyToProcess.Add(access)
                            RunUploadProcesses(readyToProcess)
                        Case FtpAccessDirection.FtpAccessDirectionIndex.Down
                            readyToProcess.Add(access)
                            RunDownloadProcesses(readyToProcess)
                        Case Else
                            ' Any direction other than up or down is only logged, under id -1, and
                            ' no transfer runs.
                            LogInfo(-1, $"{.FtpAccessDirection.FtpAccessDirectionName} is not supported for Run Now.")
                    End Select
                End If
            End With
        End Sub
        ''' <summary>
        ''' Scheduled path: every due upload runs to completion before the due downloads are listed
        ''' and run.
        ''' </summary>
        Public Sub Process()
            ' get upload processes due
            Dim uploadProcesses = New FtpAccess(SysArgs).ListAsFtpAccesssReadyToProcess(FtpAccessDirection.FtpAccessDirectionIndex.Up)
            RunUploadProcesses(uploadProcesses)
            ' get download processes due
            Dim downloadProcesses = New FtpAccess(SysArgs).ListAsFtpAccesssReadyToProcess(FtpAccessDirection.FtpAccessDirectionIndex.Down)
            RunDownloadProcesses(downloadProcesses)
        End Sub
        ''' <summary>
        ''' Runs the jobs in list order. UploadDirectoryToFtp logs its own errors and does not
        ''' rethrow them, so each job still gets its last send stamp and next-run update, and the
        ''' loop goes on.
        ''' </summary>
        Private Sub RunUploadProcesses(ftpUploadAccesses As List(Of FtpAccess))
            If ftpUploadAccesses.Count = 0 Then
                LogInfo(-1, $"No Upload processes due.")
            Else
                ' IIf picks the singular for exactly one job. One job gives "Starting 1 Upload
                ' process" and three give "Starting 3 Upload processes".
                LogInfo(-1, $"Starting {ftpUploadAccesses.Count} Upload {IIf(ftpUploadAccesses.Count = 1, "process", "processes")}")
            End If
            For Each access In ftpUploadAccesses
                UploadDirectoryToFtp(access.Id, access.SourceOrDestinationFolder, access.FtpWildCardFetch, access.GetCredentials, access.FtpAddress)
                ' The last send or receive is stamped before the next run is worked out. Only a
                ' next-run result other than Pass is reported.
                access.UpdateLastSendOrReceive(access.Id)
                Dim methodResult = access.NextRunUpdate(access.Id)
                If Not methodResult.Result = IMethodResult.MethodResultStatus.Pass Then
                    LogError(access.Id, $"Unable to update Next Run date. {methodResult.ErrorMessage}")
                End If
            Next
        End Sub
        Private Sub RunDownloadProcesses(ftpDownloadAccesses As List(Of FtpAccess))
            If ftpDownloadAccesses.Count = 0 Then
                LogInfo(-1, $"No Download processes due.")
            Else
                LogInfo(-1, $"Starting {ftpDownloadAccesses.Count} {IIf(ftpDownloadAccesses.Count = 1, "process", "processes")}")
            End If
            ' As with uploads, DownloadFtpDirectory catches its own listing and per-file errors,
            ' so each job is stamped and rescheduled whatever happened to its files.
            For Each access In ftpDownloadAccesses
                DownloadFtpDirectory(access.Id, access.FtpAddress, access.FtpWildCardFetch, access.GetCredentials, access.SourceOrDestinationFolder)
                access.UpdateLastSendOrReceive(access.Id)
                Dim methodResult = access.NextRunUpdate(access.Id)
                If Not methodResult.Result = IMethodResult.MethodResultStatus.Pass Then
                    LogError(access.Id, $"Unable to update Next Run date. {methodResult.ErrorMessage}")
                End If
            Next
        End Sub


        ''' <summary>
        ''' Sends matching files from localPath to url one at a time. A missing source folder ends
        ''' the job with one error row.
        ''' </summary>
        Private Sub UploadDirectoryToFtp(ftpAccessId As Integer, localPath As String, searchPattern As String, credentials As NetworkCredential, url As String)
            Dim ftpHost As String = String.Empty
            Dim ftpPath As String = String.Empty
            If Not Directory.Exists(localPath) Then
                LogError(ftpAccessId, $"Source folder does not exist: [{localPath}].")
                Exit Sub
            End If
            Try
                ' The Sent folder is created inside localPath. GetFiles only searches the top
                ' directory, so files archived there are not picked up again.
                Dim ArchivePath As String = Path.Combine(localPath, "Sent")
                If Not Directory.Exists(ArchivePath) Then
                    Directory.CreateDirectory(ArchivePath)
                End If
                Dim di = New DirectoryInfo(localPath)
                Dim fileList As List(Of FileInfo) = New List(Of FileInfo)
                ' A pattern such as "*.csv;*.txt" is split on semicolons and each part is passed
                ' to GetFiles. An empty pattern takes every file in the folder.
                If searchPattern.Length > 0 Then
                    Dim splitBySemiColon = Split(searchPattern, ";")
                    For Each searchItem In splitBySemiColon
                        For Each fi In di.GetFiles(searchItem)
                            fileList.Add(fi)
                        Next
                    Next
                Else
                    fileList = di.GetFiles().ToList
                End If
                If fileList.Count = 0 Then
                    LogInfo(ftpAccessId, "No files to upload.")
                Else
                    For Each fi In fileList
                        Try
                            ' Each file has its own try. A failed upload is logged and the file
                            ' stays in place for the next run. The move to Sent only happens after
                            ' the upload returns without error.
                            UploadFileToFtp(fi.FullName, credentials, url)
                            LogInfo(ftpAccessId, $"Uploaded file [{fi.FullName}].")
                            ' ok to archive this file 
                            File.Move(fi.FullName, Path.Combine(ArchivePath, fi.Name))

                        Catch ex As Exception
                            LogError(ftpAccessId, $"Error uploading file [{fi.FullName}]:{ex.Message}.")
                        End Try
                    Next
                End If

            Catch ex As Exception
                ' The outer catch covers creating the Sent folder and listing the local files. It
                ' logs the full exception text.
                LogError(ftpAccessId, ex.ToString)
            End Try
        End Sub
        Private Sub UploadFileToFtp(filePath As String, credentials As NetworkCredential, url As String)
            Dim completeftpPath As String = Trim(url)
            If Not completeftpPath.EndsWith("/") Then
                completeftpPath += "/"
            End If
            completeftpPath += IO.Path.GetFileName(filePath)
            ' The result is assigned to FtpWebRequest, so url must have the ftp scheme.
            ' WebRequest.Create returns other request types for other schemes, and the assignment
            ' then fails.
            Dim request As FtpWebRequest = WebRequest.Create(completeftpPath)
            request.Credentials = credentials
            request.Method = WebRequestMethods.Ftp.UploadFile

            ' The whole file is streamed into the request body. Any exception reaches the per-file
            ' catch in UploadDirectoryToFtp.
            Using fileStream As Stream = File.OpenRead(filePath)
                Using requestStream As Stream = request.GetRequestStream()
                    fileStream.CopyTo(requestStream)
                End Using
            End Using
        End Sub
        ''' <summary>
        ''' Fetches the files listed at url that match filePattern into localPath. Each file is
        ''' handled in its own try, so one failure does not stop the others.
        ''' </summary>
        Public Sub DownloadFtpDirectory(ftpAccessId As Integer, url As String, filePattern As String, credentials As NetworkCredential, localPath As String)
            Dim ftpHost As String = String.Empty
            Dim ftpPath As String = String.Empty
            If Not Directory.Exists(localPath) Then
                LogError(ftpAccessId, $"Destination folder does not exist: [{localPath}].")
                Exit Sub
            End If
            ' A listing error (such as a 530 for a wrong password) is logged against this job,
            ' which then ends; RunDownloadProcesses still moves its next run on and goes on.
            Dim fileInstructions As List(Of DownloadFileInstruction)
            Try
                fileInstructions = GetListOfFilesFromFtpFolder(url, filePattern, credentials)
            Catch ex As Exception
                LogError(ftpAccessId, $"Error listing [{url}]:{ex.Message}.")
                Exit Sub
            End Try
            If fileInstructions.Count = 0 Then
                LogInfo(ftpAccessId, "No files to download.")
                Exit Sub
            Else
                LogInfo(ftpAccessId, $"{fileInstructions.Count} file(s) to download.")
            End If

            ' The slash is added only after listing, so the listing request uses url as given.
            ' Each file URL is then url, a single slash and the name.
            If Not url.EndsWith("/") Then
                url += "/"
            End If

            For Each fileInstruct In fileInstructions
                ' File names come from the server listing, so the combined local path is checked
                ' before anything is written.
                Dim localFilePath = Path.Combine(localPath, fileInstruct.FileName)
                Dim fullUrlPath As String = $"{url}{fileInstruct.FileName}"
                Try
                    ' This guard rejects names that resolve outside localPath. For example,
                    ' "C:\in" with "..\x" resolves to "C:\x", which fails the prefix test and is
                    ' skipped with an error.
                    If Not IsPathInsideFolder(localPath, localFilePath) Then
                        LogError(ftpAccessId, $"File name [{fileInstruct.FileName}] resolves outside the destination folder.")
                        Continue For
                    End If
                    ' Any transfer exception skips the server delete and unpacking for this file
                    ' and is logged by the catch below.
                    DownloadFile(ftpAccessId, fullUrlPath, credentials, localFilePath)
                    LogInfo(ftpAccessId, $"File downloaded: {fileInstruct.FileName}.")
                    ' Delete file on server if file exists (downloaded ) and file is set for both deletion
                    If Not fileInstruct.CopyOnly AndAlso File.Exists(localFilePath) Then
                        DeleteFileOnFtpServer(ftpAccessId, fullUrlPath, credentials)
                    End If
                    ' The extension is lowered, so ".GZ" is unpacked too. The decompressed copy is
                    ' written next to the downloaded file in localPath.
                    Dim ext = Path.GetExtension(localFilePath).ToLower
                    ' unpack specific file formats
                    Select Case ext
                        Case ".gz"
                            DeCompressGzipFile(ftpAccessId, localFilePath)
                    End Select
                Catch ex As Exception
                    LogError(ftpAccessId, $"Error downloading file [{fullUrlPath}]:{ex.Message}.")
                End Try
            Next
        End Sub
        ''' <summary>
        ''' Decides whether candidate lies strictly inside folder, after both are made absolute. A
        ''' separator is added to the root, so for "C:\in" the root is "C:\in\" and "C:\inbox\a"
        ''' does not pass. The length check rejects the folder itself. Case is ignored.
        ''' </summary>
        Private Shared Function IsPathInsideFolder(folder As String, candidate As String) As Boolean
            Dim root = Path.GetFullPath(folder)
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                root &= Path.DirectorySeparatorChar
            End If
            Dim full = Path.GetFullPath(candidate)
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase) AndAlso full.Length > root.Length
        End Function
        ''' <summary>
        ''' Decompresses byte by byte into the same path with ".gz" removed, then moves the .gz into
        ''' a Processed subfolder. Errors are logged and not rethrown.
        ''' </summary>
        Private Sub DeCompressGzipFile(ftpAccessId As Integer, sourceFileName As String)
            sourceFileName = Replace(sourceFileName, """", "")
            ' VB Replace removes every ".gz" occurrence, with case-sensitive matching by default.
            ' For example, "C:\in\data.csv.gz" gives "C:\in\data.csv".
            Dim targetFileName As String = Replace(sourceFileName, ".gz", "")

            Try
                Dim inFile As FileStream = New FileStream(sourceFileName, FileMode.Open)
                ' FileMode.Create overwrites any existing decompressed file of the same name.
                Dim outFile As FileStream = New FileStream(targetFileName, FileMode.Create)
                Dim decompress As GZipStream = New GZipStream(inFile, CompressionMode.Decompress)
                Dim byteRead As Integer
                byteRead = decompress.ReadByte()
                While (byteRead <> -1)
                    outFile.WriteByte(CType(byteRead, Byte))
                    byteRead = decompress.ReadByte()
                End While
                decompress.Close()
                inFile.Close()
                outFile.Close()

                LogInfo(ftpAccessId, $"Decompressed {sourceFileName} to {targetFileName} successfully.")
                ' move to a /Processed folder
                Dim ArchivePath As String = Path.Combine(Path.GetDirectoryName(sourceFileName), "Processed")
                If Not Directory.Exists(ArchivePath) Then
                    Directory.CreateDirectory(ArchivePath)
                End If
                Dim newTargetFilePath = Path.Combine(ArchivePath, Path.GetFileName(sourceFileName))
                ' File.Move does not overwrite, so an earlier copy in Processed is deleted first.
                If File.Exists(newTargetFilePath) Then
                    File.Delete(newTargetFilePath)
                End If
                File.Move(sourceFileName, newTargetFilePath)

                LogInfo(ftpAccessId, $"{sourceFileName} moved to {ArchivePath}.")
            Catch ex As Exception
                LogError(ftpAccessId, $"Unable to decompress {sourceFileName} to {targetFileName}. Error: {ex.Message}")
            End Try
        End Sub
        ''' <summary>
        ''' Copies the server response into a new local file in chunks. File.Create overwrites an
        ''' existing local file. Exceptions are left to the caller's per-file catch.
        ''' </summary>
        Private Sub DownloadFile(ftpAccessId As Integer, fileUrl As String, credentials As NetworkCredential, localFilePath As String)
            Dim request As FtpWebRequest = WebRequest.Create(fileUrl)
            request.Method = WebRequestMethods.Ftp.DownloadFile
            request.Credentials = credentials
            Using response As FtpWebResponse = request.GetResponse()
                Using responseStream As Stream = response.GetResponseStream()
                    Using fileStream As Stream = IO.File.Create(localFilePath)
                        ' VB array bounds are inclusive, so buffer(10239) holds 10240 bytes.
                        Dim buffer(10239) As Byte
                        Dim bytesRead As Integer
                        ' Read returns 0 only at the end of the stream. Shorter reads are written
                        ' as they come.
                        Do
                            bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                            If bytesRead > 0 Then
                                fileStream.Write(buffer, 0, bytesRead)
                            End If
                        Loop While bytesRead > 0
                    End Using
                End Using
            End Using
        End Sub
        ''' <summary>
        ''' Failures here are logged rather than thrown, so a file that stays on the server still
        ''' counts as downloaded and is unpacked.
        ''' </summary>
        Private Sub DeleteFileOnFtpServer(ftpAccessId As Integer, fileUrl As String, credentials As NetworkCredential)
            Try
                Dim request As FtpWebRequest = WebRequest.Create(fileUrl)
                request.Credentials = credentials
                request.Method = WebRequestMethods.Ftp.DeleteFile

                Dim response As FtpWebResponse = request.GetResponse()
                Dim msg = response.StatusCode.ToString
                ' The status is compared by its enum name. FileActionOK is FTP reply 250, the
                ' normal success reply to a delete.
                If Not (msg = "OK" OrElse msg = "FileActionOK") Then
                    LogError(ftpAccessId, $"{fileUrl} failed to delete on FTP server. Status Code={response.StatusCode}.")
                End If
            Catch ex As Exception
                LogError(ftpAccessId, $"{fileUrl} failed to delete on FTP server. Error={ex.Message}.") ' This can happen if agent holds a lock on file
            End Try
        End Sub
        ''' <summary>
        ''' One parsed pattern item: the upper-cased text before and after the first "*", and
        ''' whether the item started with "+".
        ''' </summary>
        Private Class DownloadMethod
            Public Prefix As String
            Public Suffix As String
            Public CopyOnly As Boolean
        End Class
        ''' <summary>
        ''' A remote file chosen for download, with the copy-only flag of the pattern item that
        ''' matched it.
        ''' </summary>
        Private Class DownloadFileInstruction
            Public FileName As String
            Public CopyOnly As Boolean
        End Class
        ''' <summary>
        ''' Parses a pattern such as "+report*.csv". It is upper-cased, so "+" sets CopyOnly, the
        ''' star is found at position 7, Prefix is "REPORT" and Suffix is ".CSV". Only the first
        ''' star splits an item; any later star is kept as literal suffix text. An item with no star
        ''' becomes a suffix. A lone "*" or an empty item between semicolons has neither part. An
        ''' empty pattern gives an empty list, which the lister treats as matching all files.
        ''' </summary>
        Private Function GetDownLoadMethods(filePattern As String) As List(Of DownloadMethod)
            Dim downLoadMethods As List(Of DownloadMethod) = New List(Of DownloadMethod)
            If filePattern.Length = 0 Then Return downLoadMethods
            Dim splitBySemiColon() As String = New String() {}
            Dim splitItems = Split(filePattern, ";")
            For Each searchItem In splitItems
                Dim downloadMethod = New DownloadMethod()
                With downloadMethod
                    searchItem = searchItem.ToUpper
                    If searchItem.StartsWith("+") Then
                        .CopyOnly = True
                        searchItem = Mid(searchItem, 2)
                    End If
                    Dim posOfStar = InStr(searchItem, "*")
                    Select Case posOfStar
                        Case 0
                            .Prefix = String.Empty
                            .Suffix = searchItem
                        Case 1
                            .Prefix = String.Empty
                            .Suffix = Mid(searchItem, 2)
                        Case Else
                            .Prefix = Mid(searchItem, 1, posOfStar - 1)
                            .Suffix = Mid(searchItem, posOfStar + 1)
                    End Select
                End With
                downLoadMethods.Add(downloadMethod)
            Next
            Return downLoadMethods
        End Function
        ''' <summary>
        ''' Requests a detailed listing and reads each line as Unix-style ls output. The line is
        ''' split on spaces into at most 9 fields, so the ninth field keeps any spaces in the file
        ''' name. Lines whose first character is "d" are directories and are skipped.
        ''' </summary>
        Private Function GetListOfFilesFromFtpFolder(url As String, filePattern As String, credentials As NetworkCredential) As List(Of DownloadFileInstruction)
            Dim request As FtpWebRequest = WebRequest.Create(url)
            request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            request.Credentials = credentials
            Dim list As List(Of DownloadFileInstruction) = New List(Of DownloadFileInstruction)
            Dim downLoadMethods = GetDownLoadMethods(filePattern)
            Dim matches As Boolean
            Using response As FtpWebResponse = request.GetResponse()
                Using responseStream As Stream = response.GetResponseStream()
                    Using reader As StreamReader = New StreamReader(responseStream)
                        While Not reader.EndOfStream
                            Dim splitRow = reader.ReadLine.Split(New Char() {" "}, 9, StringSplitOptions.RemoveEmptyEntries)
                            Dim filename = splitRow(splitRow.Length - 1)
                            If Not splitRow(0)(0) = "d" Then ' not a directory
                                If downLoadMethods.Count > 0 Then
                                    For Each dm In downLoadMethods
                                        ' Names are upper-cased to match the upper-cased pattern,
                                        ' so matching ignores case. With both parts set, "REPORT"
                                        ' and ".CSV" match "Report_1.csv" but not "Report_1.txt".
                                        If dm.Prefix.Length > 0 And dm.Suffix.Length > 0 Then
                                            matches = filename.ToUpper.StartsWith(dm.Prefix) And filename.ToUpper.EndsWith(dm.Suffix)
                                        Else
                                            matches = True ' "*" has neither prefix nor suffix and matches every file
                                            If dm.Prefix.Length > 0 Then
                                                matches = filename.ToUpper.StartsWith(dm.Prefix)
                                            End If
                                            ' In this branch at most one part is set, so that part
                                            ' alone decides the match.
                                            If dm.Suffix.Length > 0 Then
                                                matches = filename.ToUpper.EndsWith(dm.Suffix)
                                            End If
                                        End If
                                        ' The first matching item wins and its CopyOnly flag is
                                        ' used. GoTo skips the remaining items, so a file is added
                                        ' only once.
                                        If matches Then
                                            Dim downloadFileInstruction = New DownloadFileInstruction()
                                            With downloadFileInstruction
                                                .CopyOnly = dm.CopyOnly
                                                ' Drops any leading path the server puts on the
                                                ' name. Mid is 1-based, so "in/a.csv", with its
                                                ' slash at index 2, gives Mid from 4, which is
                                                ' "a.csv". A name whose only slash is at index 0 is
                                                ' kept whole.
                                                Dim posOfLastSlash = filename.LastIndexOf("/")
                                                If posOfLastSlash > 0 Then
                                                    .FileName = Mid(filename, posOfLastSlash + 2)
                                                Else
                                                    .FileName = filename
                                                End If
                                            End With
                                            list.Add(downloadFileInstruction)
                                            GoTo ItemEnds
                                        End If
                                    Next
                                Else
                                    ' With no pattern, every non-directory is taken. CopyOnly
                                    ' keeps its default of False, so each file is deleted on the
                                    ' server after download.
                                    list.Add(New DownloadFileInstruction With {.FileName = filename})
                                End If
                            End If
ItemEnds:
                        End While
                    End Using
                End Using
            End Using
            Return list
        End Function

        ''' <summary>
        ''' Appends one error row through the shared Log object. Each message gets its own AddNew
        ''' and SaveRecord.
        ''' </summary>
        Private Sub LogError(ftpAccessId As Integer, errMsg As String)
            With Log
                .AddNew()
                .FtpAccessId = ftpAccessId
                .FtpAccessLogTypeId = FtpAccessLogType.FtpAccessLogTypeIndex.Error
                .Dated = Now
                .Details = errMsg
                .MachineName = MachineName
                .ExeName = ExeName
                .AppUserId = AppUserId
                .SaveRecord(False)
            End With
        End Sub
        ''' <summary>
        ''' Same as LogError but writes an Info row. An id of -1 marks run-level messages that do
        ''' not belong to one job.
        ''' </summary>
        Private Sub LogInfo(ftpAccessId As Integer, info As String)
            With Log
                .AddNew()
                .FtpAccessId = ftpAccessId
                .FtpAccessLogTypeId = FtpAccessLogType.FtpAccessLogTypeIndex.Info
                .Dated = Now
                .Details = info
                .MachineName = MachineName
                .ExeName = ExeName
                .AppUserId = AppUserId
                .SaveRecord(False)
            End With
        End Sub
    End Class
End Namespace
