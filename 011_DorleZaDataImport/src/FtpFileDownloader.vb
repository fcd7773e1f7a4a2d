Imports System.IO
Imports System.Net
Imports DorleZa.BusinessObjects

''' <summary>
''' Fetches the purchase order files of a folder on the FTP site and archives them there. The files
''' go over SFTP through WinSCP when both UseWinSCP and UseWinSCPSftp are set, otherwise over FTP
''' (FtpWebRequest); with WinSCP on and SFTP off, UseWINSCPNoFTPSecure turns the FTP's TLS off.
''' </summary>
Public Class FtpFileDownloader

#Region "Public Methods"

    ''' <summary>
    ''' Reads every file of the folder over FTP into memory, keyed on the file name.
    ''' </summary>
    Public Shared Function DownloadFilesToStream(ByVal url As String, ByVal directory As String, ByVal userName As String, ByVal password As String, ByVal useSsl As Boolean) As Dictionary(Of String, Stream)
        Dim result As New Dictionary(Of String, Stream)
        For Each fileName In ListFtpFiles(url, directory, userName, password, useSsl)
            Dim request = CreateFtpRequest(FtpUri(url, directory, fileName), WebRequestMethods.Ftp.DownloadFile, userName, password, useSsl)
            Using response = request.GetResponse(), responseStream = response.GetResponseStream()
                Dim ms As New MemoryStream
                responseStream.CopyTo(ms)
                ms.Position = 0
                result.Add(fileName, ms)
            End Using
        Next
        Return result
    End Function

    ''' <summary>
    ''' Downloads every file of the folder into the local temp folder's sub folder of the same name
    ''' (temp path followed by directory, as PurchaseOrderImportHelper reads it back).
    ''' </summary>
    Public Shared Function DownloadFiles(ByVal url As String, ByVal directory As String, ByVal userName As String, ByVal password As String, ByVal useSsl As Boolean,
                                         ByVal useWinScp As Boolean, ByVal useWinScpSftp As Boolean, ByVal fingerprint As String, ByVal noFtpSecure As Boolean) As Boolean
        Dim localFolder As String = String.Format("{0}{1}", Path.GetTempPath, directory)
        IO.Directory.CreateDirectory(localFolder)

        If useWinScp AndAlso useWinScpSftp Then
            Using session = OpenSftpSession(url, userName, password, fingerprint)
                For Each remoteFile In session.ListDirectory(directory).Files.Where(Function(f) Not f.IsDirectory)
                    session.GetFileToDirectory(remoteFile.FullName, localFolder)
                Next
            End Using
        Else
            For Each item In DownloadFilesToStream(url, directory, userName, password, If(useWinScp, Not noFtpSecure, useSsl))
                Using fs = File.Create(Path.Combine(localFolder, item.Key))
                    item.Value.CopyTo(fs)
                End Using
                item.Value.Dispose()
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Moves the named files (names or paths; only the name counts) into archiveFolder below the
    ''' folder on the site.
    ''' </summary>
    Public Shared Function ArchiveFiles(ByVal url As String, ByVal directory As String, ByVal archiveFolder As String, ByVal userName As String, ByVal password As String, ByVal files As List(Of String),
                                        ByVal useSsl As Boolean, ByVal useWinScp As Boolean, ByVal useWinScpSftp As Boolean, ByVal fingerprint As String, ByVal noFtpSecure As Boolean) As Boolean
        Dim fileNames = files.Select(Function(f) Path.GetFileName(f))

        If useWinScp AndAlso useWinScpSftp Then
            Using session = OpenSftpSession(url, userName, password, fingerprint)
                Dim remoteFolder As String = directory.TrimEnd("/"c)
                For Each fileName In fileNames
                    session.MoveFile($"{remoteFolder}/{fileName}", $"{remoteFolder}/{archiveFolder}/{fileName}")
                Next
            End Using
        Else
            Dim ssl As Boolean = If(useWinScp, Not noFtpSecure, useSsl)
            For Each fileName In fileNames
                Dim request = CreateFtpRequest(FtpUri(url, directory, fileName), WebRequestMethods.Ftp.Rename, userName, password, ssl)
                request.RenameTo = $"{archiveFolder}/{fileName}"
                request.GetResponse().Close()
            Next
        End If
        Return True
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The url gives the host and, optionally, the protocol, user and port (Util.ParseSFTPUri).
    ''' </summary>
    Private Shared Function OpenSftpSession(ByVal url As String, ByVal userName As String, ByVal password As String, ByVal fingerprint As String) As WinSCP.Session
        Dim sftpUri = Util.ParseSFTPUri(url)
        Dim session As New WinSCP.Session
        session.Open(New WinSCP.SessionOptions With {
                     .Protocol = WinSCP.Protocol.Sftp,
                     .HostName = sftpUri.Host,
                     .PortNumber = CInt(sftpUri.Port),
                     .UserName = userName,
                     .Password = password,
                     .SshHostKeyFingerprint = fingerprint})
        Return session
    End Function

    Private Shared Function ListFtpFiles(ByVal url As String, ByVal directory As String, ByVal userName As String, ByVal password As String, ByVal useSsl As Boolean) As List(Of String)
        Dim request = CreateFtpRequest(FtpUri(url, directory) & "/", WebRequestMethods.Ftp.ListDirectory, userName, password, useSsl)
        Dim result As New List(Of String)
        Using response = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
            Do While Not reader.EndOfStream
                Dim line As String = reader.ReadLine().Split("/"c).Last()
                ' Sub folders such as the archive folder are not files to fetch.
                If line.Length > 0 AndAlso line.Contains(".") Then result.Add(line)
            Loop
        End Using
        Return result
    End Function

    Private Shared Function CreateFtpRequest(ByVal uri As String, ByVal method As String, ByVal userName As String, ByVal password As String, ByVal useSsl As Boolean) As FtpWebRequest
        Dim request = DirectCast(WebRequest.Create(uri), FtpWebRequest)
        request.Method = method
        request.Credentials = New NetworkCredential(userName, password)
        request.EnableSsl = useSsl
        Return request
    End Function

    Private Shared Function FtpUri(ByVal url As String, ByVal ParamArray parts() As String) As String
        Dim result As String = If(url.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase), url, "ftp://" & url).TrimEnd("/"c)
        For Each part In parts.Where(Function(p) Not String.IsNullOrEmpty(p))
            result &= "/" & part.Trim("/"c)
        Next
        Return result
    End Function

#End Region

End Class
