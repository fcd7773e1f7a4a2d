Imports System.IO
Imports System.Net
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Sends export files to a server: over FTP (FtpWebRequest) or over SFTP through WinSCP.
''' </summary>
Public Class FtpFileUploader

#Region "Public Methods"

    ''' <summary>
    ''' Uploads a local file over FTP to the full file url. Failures come back in errMsg.
    ''' </summary>
    Public Shared Function UploadFile(ByVal filePath As String, ByVal url As String, ByVal userName As String, ByVal password As String, ByRef errMsg As String, ByVal useSsl As Boolean) As Boolean
        Try
            Using fs = File.OpenRead(filePath)
                FtpUpload(fs, url, userName, password, useSsl)
            End Using
            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads a local file over SFTP into remoteDirectory on host. The host key must match
    ''' fingerprint unless acceptAnyHostKey is set. Failures throw.
    ''' </summary>
    Public Shared Sub UploadFileUsingSFTP(ByVal filePath As String, ByVal host As String, ByVal userName As String, ByVal password As String, ByVal remoteDirectory As String,
                                          ByVal acceptAnyHostKey As Boolean, ByVal port As UInteger, ByVal fingerprint As String)
        Using session As New WinSCP.Session
            session.Open(New WinSCP.SessionOptions With {
                         .Protocol = WinSCP.Protocol.Sftp,
                         .HostName = host,
                         .PortNumber = CInt(port),
                         .UserName = userName,
                         .Password = password,
                         .SshHostKeyFingerprint = fingerprint,
                         .GiveUpSecurityAndAcceptAnySshHostKey = acceptAnyHostKey})
            session.PutFileToDirectory(filePath, remoteDirectory)
        End Using
    End Sub

    ''' <summary>
    ''' Uploads the stream as fileName into remoteDirectory of an EDI delivery url, parsed by
    ''' Util.ParseSFTPUri: "sftp://" goes through WinSCP (the delivery method holds no host key, so
    ''' any is accepted), otherwise FTP, with TLS when useTls is set.
    ''' </summary>
    Public Shared Function UploadFileUsingSFTP(ByVal stream As Stream, ByVal fileName As String, ByVal url As String, ByVal userName As String, ByVal password As String,
                                               ByVal remoteDirectory As String, ByVal useTls As Boolean) As IMethodResult
        Try
            Dim sftpUri = BusinessObjects.Util.ParseSFTPUri(url)
            Dim remotePath As String = If(String.IsNullOrEmpty(remoteDirectory), fileName, $"{remoteDirectory.TrimEnd("/"c)}/{fileName}")
            stream.Position = 0
            If sftpUri.Protocol.ToLower = "sftp" Then
                Using session As New WinSCP.Session
                    session.Open(New WinSCP.SessionOptions With {
                                 .Protocol = WinSCP.Protocol.Sftp,
                                 .HostName = sftpUri.Host,
                                 .PortNumber = CInt(sftpUri.Port),
                                 .UserName = userName,
                                 .Password = password,
                                 .GiveUpSecurityAndAcceptAnySshHostKey = True})
                    session.PutFile(stream, remotePath)
                End Using
            Else
                ' Port 22 is ParseSFTPUri's default, so FTP keeps its own default then.
                FtpUpload(stream, $"ftp://{sftpUri.Host}{If(sftpUri.Port = 22UI, "", $":{sftpUri.Port}")}/{remotePath.TrimStart("/"c)}", userName, password, useTls)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

#End Region

#Region "Private Methods"

    Private Shared Sub FtpUpload(ByVal source As Stream, ByVal url As String, ByVal userName As String, ByVal password As String, ByVal useSsl As Boolean)
        Dim request = DirectCast(WebRequest.Create(If(url.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase), url, "ftp://" & url)), FtpWebRequest)
        request.Method = WebRequestMethods.Ftp.UploadFile
        request.Credentials = New NetworkCredential(userName, password)
        request.EnableSsl = useSsl
        Using requestStream = request.GetRequestStream()
            source.CopyTo(requestStream)
        End Using
        request.GetResponse().Close()
    End Sub

#End Region

End Class
