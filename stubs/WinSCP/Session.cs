// Stands in for WinSCP's .NET assembly (WinSCPnet): Session, SessionOptions and the Protocol enum as
// 010 FtpFileUploader, 011 FtpFileDownloader and 008 Util.SFtpUri use them. An SFTP session is handed
// on to SSH.NET's SftpClient; a session of any other protocol is refused when it opens.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Renci.SshNet;
using Renci.SshNet.Common;

namespace WinSCP
{
    public enum Protocol
    {
        Sftp = 0,
        Ftp = 2
    }

    public sealed class SessionOptions
    {
        public Protocol Protocol { get; set; }
        public string HostName { get; set; }
        /// <summary>0 takes the protocol's default port (22 for SFTP).</summary>
        public int PortNumber { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        /// <summary>"type bits fingerprint": an MD5 fingerprint (xx:xx:...) or a SHA-256 one in base64.</summary>
        public string SshHostKeyFingerprint { get; set; }
        public bool GiveUpSecurityAndAcceptAnySshHostKey { get; set; }
    }

    public sealed class RemoteFileInfo
    {
        public string Name { get; internal set; }
        public string FullName { get; internal set; }
        public bool IsDirectory { get; internal set; }
    }

    public sealed class RemoteDirectoryInfo
    {
        public IList<RemoteFileInfo> Files { get; internal set; }
    }

    public sealed class Session : IDisposable
    {
        private SftpClient _client;

        public void Open(SessionOptions sessionOptions)
        {
            // Unlike WinSCP, which also opens FTP sessions, this stub throws NotSupportedException
            // for any protocol but SFTP.
            if (sessionOptions.Protocol != Protocol.Sftp)
                throw new NotSupportedException($"The WinSCP stand-in opens SFTP sessions only, not {sessionOptions.Protocol}.");
            if (!sessionOptions.GiveUpSecurityAndAcceptAnySshHostKey && string.IsNullOrWhiteSpace(sessionOptions.SshHostKeyFingerprint))
                throw new ArgumentException("SessionOptions.SshHostKeyFingerprint is not set.");
            var port = sessionOptions.PortNumber > 0 ? sessionOptions.PortNumber : 22;
            _client = new SftpClient(sessionOptions.HostName, port, sessionOptions.UserName, sessionOptions.Password ?? string.Empty);
            _client.HostKeyReceived += (sender, e) =>
                e.CanTrust = sessionOptions.GiveUpSecurityAndAcceptAnySshHostKey || FingerprintMatches(sessionOptions.SshHostKeyFingerprint, e);
            _client.Connect();
        }

        private static bool FingerprintMatches(string expected, HostKeyEventArgs e)
        {
            // WinSCP accepts several fingerprints separated by semicolons, but this stub compares
            // only the last space-separated word: as MD5 when it has colons, otherwise as base64
            // SHA-256 with the padding ignored.
            var fingerprint = expected.Trim().Split(' ').Last();
            if (fingerprint.Contains(":"))
                return string.Equals(fingerprint, e.FingerPrintMD5, StringComparison.OrdinalIgnoreCase);
            return fingerprint.TrimEnd('=') == e.FingerPrintSHA256.TrimEnd('=');
        }

        public RemoteDirectoryInfo ListDirectory(string path)
        {
            return new RemoteDirectoryInfo
            {
                Files = _client.ListDirectory(path)
                    .Select(f => new RemoteFileInfo { Name = f.Name, FullName = f.FullName, IsDirectory = f.IsDirectory })
                    .ToList()
            };
        }

        public void GetFileToDirectory(string remoteFilePath, string localDirectory)
        {
            using (var local = File.Create(Path.Combine(localDirectory, Path.GetFileName(remoteFilePath))))
                _client.DownloadFile(remoteFilePath, local);
        }

        public void PutFileToDirectory(string localFilePath, string remoteDirectory)
        {
            using (var local = File.OpenRead(localFilePath))
                PutFile(local, RemotePath(remoteDirectory, Path.GetFileName(localFilePath)));
        }

        public void PutFile(Stream stream, string remoteFilePath)
        {
            _client.UploadFile(stream, remoteFilePath, true);
        }

        public void MoveFile(string sourcePath, string targetPath)
        {
            _client.RenameFile(sourcePath, targetPath);
        }

        private static string RemotePath(string directory, string fileName)
        {
            return string.IsNullOrEmpty(directory) ? fileName : directory.TrimEnd('/') + "/" + fileName;
        }

        public void Dispose()
        {
            if (_client == null) return;
            if (_client.IsConnected) _client.Disconnect();
            _client.Dispose();
            _client = null;
        }
    }
}
