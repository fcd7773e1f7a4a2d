Imports System.IO
Imports System.IO.Compression
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI
Imports Xunit

''' <summary>
''' The program's /b mode, as Program.Main runs it: StartUp reads the program's .config, logs in by the
''' /u name alone, backs the database up to the /bf file and ends without opening the main window.
''' </summary>
Public Class BackupCommandTests

    <Fact>
    Public Sub BackupModeLogsInByNameWritesTheZippedBackupAndEnds()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dzbackup" & Guid.NewGuid().ToString("N"))).FullName
        Dim exe As String = Path.Combine(folder, "DorleZaWinUI.exe")
        File.Copy(GetType(DorleZaWinUI.MainForm).Assembly.Location, exe)
        File.WriteAllText(exe & ".config", File.ReadAllText(Path.Combine(SourceFolder(), "..", "..", "022_DorleZaWinUI", "src", "App.config")).
                          Replace("Initial Catalog=DorleZa;", $"Initial Catalog=BackupTest{Guid.NewGuid().ToString("N").Substring(0, 8)};"))
        ' An option's value can't start with "/", so the file is named from the working folder. The server
        ' writes it from its own, the repository that scripts/test starts it in, as scripts/start runs the program.
        Dim backup As String = Path.Combine(folder, "dz.bak")
        Dim previousFolder As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Path.GetFullPath(Path.Combine(SourceFolder(), "..", ".."))
        Dim result As StartUp.StartUpResult
        Try
            ' The connection is named: Mono's machine configuration adds a connection of its own (scripts/start leaves it out).
            result = New StartUp({"/b", "/bf", MakeRelative(Environment.CurrentDirectory, backup), "/u", "admin", "/c", "Primary"}).Run(New StartUpArguments With {
                .ExecutablePath = exe, .ProductName = "DorleZaWinUI", .UserPreLoginSettings = New UserPreLoginSettings,
                .ClientType = ISystemArguments.ClientTypeIndex.Windows, .EncryptConnectionString = False})
        Finally
            Environment.CurrentDirectory = previousFolder
        End Try

        Assert.Equal(StartUp.StartUpResult.End, result)
        Using zip = ZipFile.OpenRead(Path.ChangeExtension(backup, ".zip"))
            Assert.Contains(zip.Entries, Function(e) e.Name = "dz.bak" AndAlso e.Length > 0)
        End Using
        Directory.Delete(folder, True)
    End Sub

    Private Shared Function MakeRelative(fromFolder As String, target As String) As String
        Return Uri.UnescapeDataString(New Uri(fromFolder.TrimEnd("/"c) & "/").MakeRelativeUri(New Uri(target)).ToString())
    End Function

    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
