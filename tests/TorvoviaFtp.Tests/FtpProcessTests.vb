' Runs FtpFactory end to end. Each test first saves FtpAccess records through SaveAccess, pointing
' them at MiniFtpServer instances and temporary local folders. It then calls Process, either with
' no argument to run the due accesses or with an Id to run just that one. Finally it checks the
' files on both sides, the FtpAccessLog rows for each access and the rescheduled NextRun. All
' tests share one logged-in CoreApplication and therefore one catalog, which is created with a
' random name the first time the class is used.
Imports System.IO
Imports System.IO.Compression
Imports Torvovia.Core
Imports Torvovia.Core.Ftp
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The FTP job (/ftpprocess, "FTP Access Run", Run Now): FtpFactory sends matching local files up, fetches
''' remote files down (deleting them remotely, un-gzipping .gz) and logs to [Core].[FTPAccessLog].
''' Against the SQL Server stand-in (new catalog per run) and MiniFtpServer.
''' </summary>
Public Class FtpProcessTests

    ''' <summary>
    ''' This is a shared field, so its initializer runs once per test run, and every test works
    ''' against the same catalog and session.
    ''' </summary>
    Private Shared ReadOnly _app As CoreApplication = LoggedIn()

    Private Shared Function LoggedIn() As CoreApplication
        ' Eight hex characters taken from a new GUID give each run a catalog name of its own.
        Dim app As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=FtpTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ' An assertion failure here happens inside shared initialization, so it surfaces in every
        ' test as a type initialization failure.
        Assert.True(app.Login("admin", "admin", False))
        Return app
    End Function

    Private Shared Function NewFolder(ParamArray files() As (Name As String, Text As String)) As String
        ' Each call creates a new uniquely named folder under the temp path and writes the given
        ' name and text pairs into it.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ftploc" & Guid.NewGuid().ToString("N"))).FullName
        For Each f In files
            File.WriteAllText(Path.Combine(folder, f.Name), f.Text)
        Next
        Return folder
    End Function

    ''' <summary>An FTP access saved as the FTP Access edit screen saves it; repeats daily.</summary>
    Private Shared Function SaveAccess(direction As FtpAccessDirection.FtpAccessDirectionIndex, url As String, password As String,
                                       wildCards As String, folder As String, nextRun As Date) As FtpAccess
        Dim access As New FtpAccess(_app.SysArgs)
        access.AddNew()
        access.FtpAccessDirectionId = direction
        access.FtpAddress = url
        access.Active = True
        access.FtpUsername = "packhouse"
        access.FtpPassword = password
        ' Patterns are separated by semicolons, as in "INV*.csv;*.dat".
        access.FtpWildCardFetch = wildCards
        access.SourceOrDestinationFolder = folder
        ' Together with a past NextRun, a one-day repeat is what the later NextRun checks of more
        ' than 23 hours ahead rely on.
        access.RepeatEveryNDays = 1
        ' A NextRun in the past makes the access due for a Process call that has no Id.
        access.NextRun = nextRun
        Assert.Equal(IMethodResult.MethodResultStatus.Success, access.SaveRecord().Result)
        Return access
    End Function

    Private Shared Function Names(folder As String) As String()
        ' Names are sorted ordinally, so the assertions compare exact arrays regardless of the
        ' order the file system returns.
        Return Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub ADueUploadSendsOnlyMatchingFilesAndADueDownloadFetchesDeletesRemotelyAndUnzips()
        Dim upServer As New MiniFtpServer("secret")
        Dim upFolder As String = NewFolder(("INV001.csv", "inv,1"), ("INV002.csv", "inv,2"), ("PAL1.dat", "pal"), ("notes.txt", "keep"))
        ' "INV*.csv;*.dat" matches INV001.csv, INV002.csv and PAL1.dat but not notes.txt.
        Dim up As FtpAccess = SaveAccess(FtpAccessDirection.FtpAccessDirectionIndex.Up, upServer.Url, "secret", "INV*.csv;*.dat", upFolder, Date.Now.AddMinutes(-5))

        Dim downServer As New MiniFtpServer("secret")
        File.WriteAllText(Path.Combine(downServer.Folder, "DLV1.dat"), "delivery")
        File.WriteAllText(Path.Combine(downServer.Folder, "readme.txt"), "not wanted")
        ' The writer and the GZipStream are disposed in order on leaving the Using block, so the
        ' compressed file is complete before the job lists it.
        Using gz As New GZipStream(File.Create(Path.Combine(downServer.Folder, "STK1.csv.gz")), CompressionMode.Compress), w As New StreamWriter(gz)
            w.Write("stock,7")
        End Using
        Dim downFolder As String = NewFolder()
        ' The lowercase "dlv*" matches DLV1.dat and "*.GZ" matches STK1.csv.gz, so the test relies
        ' on case-insensitive matching; readme.txt matches neither pattern.
        Dim down As FtpAccess = SaveAccess(FtpAccessDirection.FtpAccessDirectionIndex.Down, downServer.Url, "secret", "dlv*;*.GZ", downFolder, Date.Now.AddMinutes(-5))

        ' With no Id, Process picks up every due access, including both accesses saved above.
        Call New FtpFactory(_app.SysArgs).Process()

        ' Up: only the pattern's files reach the server and move into Sent; the rest stay.
        Assert.Equal({"INV001.csv", "INV002.csv", "PAL1.dat"}, Names(upServer.Folder))
        Assert.Equal("inv,2", File.ReadAllText(Path.Combine(upServer.Folder, "INV002.csv")))
        Assert.Equal({"notes.txt"}, Names(upFolder))
        Assert.Equal({"INV001.csv", "INV002.csv", "PAL1.dat"}, Names(Path.Combine(upFolder, "Sent")))
        ' Down: matching files fetched and deleted remotely, the .gz unpacked and archived.
        Assert.Equal({"readme.txt"}, Names(downServer.Folder))
        ' The .gz file arrives unpacked as STK1.csv, and the compressed copy moves into Processed.
        Assert.Equal({"DLV1.dat", "STK1.csv"}, Names(downFolder))
        Assert.Equal("delivery", File.ReadAllText(Path.Combine(downFolder, "DLV1.dat")))
        Assert.Equal("stock,7", File.ReadAllText(Path.Combine(downFolder, "STK1.csv")))
        Assert.Equal({"STK1.csv.gz"}, Names(Path.Combine(downFolder, "Processed")))

        ' Each run is logged, without errors, and the job waits a day for its next run.
        Dim upLog = New FtpAccessLog(_app.SysArgs).ListAsFtpAccessLogsByFtpAccessId(up.Id)
        ' One "Uploaded file [" entry is expected per sent file, which makes three.
        Assert.Equal(3, upLog.Where(Function(l) l.Details.StartsWith("Uploaded file [")).Count())
        Assert.All(upLog, Sub(l) Assert.Equal(CInt(FtpAccessLogType.FtpAccessLogTypeIndex.Info), l.FtpAccessLogTypeId))
        Dim downLog = New FtpAccessLog(_app.SysArgs).ListAsFtpAccessLogsByFtpAccessId(down.Id)
        ' The two files are DLV1.dat and STK1.csv.gz; readme.txt is not counted.
        Assert.Contains(downLog, Function(l) l.Details = "2 file(s) to download.")
        Assert.Contains(downLog, Function(l) l.Details = "File downloaded: STK1.csv.gz.")
        Assert.All(downLog, Sub(l) Assert.Equal(CInt(FtpAccessLogType.FtpAccessLogTypeIndex.Info), l.FtpAccessLogTypeId))
        Dim again As New FtpAccess(_app.SysArgs)
        again.OpenRecord(down.Id)
        ' With a one-day repeat, NextRun must land roughly a day ahead; the 23-hour bound leaves
        ' slack for the time the run takes.
        Assert.True(again.NextRun > Date.Now.AddHours(23), $"NextRun {again.NextRun:o}")
    End Sub

    <Fact>
    Public Sub ARefusedLoginOnRunNowIsLoggedAsAnErrorAndLeavesTheFileUnsent()
        Dim server As New MiniFtpServer("secret")
        Dim folder As String = NewFolder(("INV9.csv", "inv,9"))
        ' The wrong password makes the server answer 530, the wildcard list is empty, and NextRun
        ' is the empty date, so this access is only run through its Id.
        Dim access As FtpAccess = SaveAccess(FtpAccessDirection.FtpAccessDirectionIndex.Up, server.Url, "wrong", "", folder, Interfaces.Constants.EmptyDateValue)

        ' Passing the Id runs this single access, as Run Now does.
        Call New FtpFactory(_app.SysArgs).Process(access.Id)

        ' The PASS command reaching the server shows the login was actually attempted before it
        ' failed.
        Assert.Contains("PASS wrong", server.Commands)
        Assert.Empty(Names(server.Folder))
        ' The unsent file stays in place and is not moved into Sent.
        Assert.Equal({"INV9.csv"}, Names(folder))
        Dim errors = New FtpAccessLog(_app.SysArgs).ListAsFtpAccessLogsByFtpAccessId(access.Id).Where(Function(l) l.FtpAccessLogTypeId = FtpAccessLogType.FtpAccessLogTypeIndex.Error).ToList()
        Assert.Single(errors)
        Assert.StartsWith($"Error uploading file [{Path.Combine(folder, "INV9.csv")}]", errors(0).Details)
    End Sub

    <Fact>
    Public Sub ADueDownloadWhoseListingIsRefusedLogsAnErrorMovesOnAndTheNextDueDownloadStillRuns()
        ' Saved first, so listed and run first.
        Dim badServer As New MiniFtpServer("secret")
        File.WriteAllText(Path.Combine(badServer.Folder, "DLV7.dat"), "kept")
        ' This access is saved first and so runs first; its refused login must not stop the access
        ' that follows.
        Dim bad As FtpAccess = SaveAccess(FtpAccessDirection.FtpAccessDirectionIndex.Down, badServer.Url, "wrong", "dlv*", NewFolder(), Date.Now.AddMinutes(-5))
        Dim goodServer As New MiniFtpServer("secret")
        File.WriteAllText(Path.Combine(goodServer.Folder, "DLV8.dat"), "delivery")
        Dim goodFolder As String = NewFolder()
        Dim good As FtpAccess = SaveAccess(FtpAccessDirection.FtpAccessDirectionIndex.Down, goodServer.Url, "secret", "dlv*", goodFolder, Date.Now.AddMinutes(-5))

        Call New FtpFactory(_app.SysArgs).Process()

        Dim errors = New FtpAccessLog(_app.SysArgs).ListAsFtpAccessLogsByFtpAccessId(bad.Id).Where(Function(l) l.FtpAccessLogTypeId = FtpAccessLogType.FtpAccessLogTypeIndex.Error).ToList()
        Assert.Single(errors)
        Assert.StartsWith($"Error listing [{badServer.Url}]", errors(0).Details)
        ' The server's 530 reply code is carried into the logged error text.
        Assert.Contains("530", errors(0).Details)
        ' The listing failed, so nothing was fetched or deleted remotely.
        Assert.Equal({"DLV7.dat"}, Names(badServer.Folder))
        Assert.Equal({"DLV8.dat"}, Names(goodFolder))
        ' Both accesses must be rescheduled a day ahead, including the one that failed.
        For Each access In {bad, good}
            Dim again As New FtpAccess(_app.SysArgs)
            again.OpenRecord(access.Id)
            Assert.True(again.NextRun > Date.Now.AddHours(23), $"NextRun {again.NextRun:o}")
        Next
    End Sub

    <Fact>
    Public Sub ADownloadWithTheStarPatternFetchesEveryFile()
        Dim server As New MiniFtpServer("secret")
        File.WriteAllText(Path.Combine(server.Folder, "DLV1.dat"), "delivery")
        File.WriteAllText(Path.Combine(server.Folder, "readme.txt"), "notes")
        Dim folder As String = NewFolder()
        ' NextRun is tomorrow, so the access is not due; the run by Id happens anyway.
        Dim access As FtpAccess = SaveAccess(FtpAccessDirection.FtpAccessDirectionIndex.Down, server.Url, "secret", "*", folder, Date.Now.AddDays(1))

        Call New FtpFactory(_app.SysArgs).Process(access.Id)

        Assert.Equal({"DLV1.dat", "readme.txt"}, Names(folder))
        ' Each fetched file is deleted remotely, so with "*" the server folder ends up empty.
        Assert.Empty(Names(server.Folder))
    End Sub

End Class
