' Runs the core library against one fresh catalog shared by the whole class. The tests cover the
' install and a repeat of it, logins, optimistic concurrency on save, a save, find and delete of a
' registry value, and a grid edit of a text token. Creating the shared CoreApplication already
' installs the core schema, which the first test checks before it calls the install again. Each
' test adds rows with its own values and checks them through new business objects opened from the
' database.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' Torvovia.Core against a database: the SQL Server stand-in that scripts/test starts (127.0.0.1:1433).
''' Each run takes a new, empty catalog.
''' </summary>
Public Class CoreDatabaseTests

    ''' <summary>
    ''' The field is static, so the catalog is created once and every test sees the rows the others
    ''' added.
    ''' </summary>
    Private Shared ReadOnly _app As CoreApplication = New CoreApplication(
        $"Data Source=127.0.0.1,1433;Initial Catalog=CoreTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

    <Fact>
    Public Sub InstallOnAnEmptyDatabaseCreatesTheCoreAndASecondRunChangesNothing()
        Dim db = CType(_app.SysArgs, IDalvaVanbase).Db
        Assert.True(Torvovia.Core.Data.SQLServerClient.TableExists(db, "[Core].[AppUser]"))
        Assert.Equal("6.617", _app.CoreDatabaseVersion)
        ' The user count is taken before the second install, so the check afterwards can show that
        ' the install added no rows.
        Dim users As Integer = New AppUser(_app.SysArgs).ListAsDataTable().Rows.Count

        ' The call returns True even though the structure already exists; the checks after it show
        ' that it changed nothing.
        Assert.True(_app.InstallCoreDataStructureIfNoneExists())

        Assert.Equal("6.617", _app.CoreDatabaseVersion)
        Assert.Equal(users, New AppUser(_app.SysArgs).ListAsDataTable().Rows.Count)
    End Sub

    <Fact>
    Public Sub TheSeededAdministratorLogsInAndAWrongPasswordIsRefused()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, New AppUser(_app.SysArgs).Login("admin", "admin").Result)
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, New AppUser(_app.SysArgs).Login("admin", "wrong").Result)
        ' Nor is the stored form of the password taken for it.
        Dim admin As New AppUser(_app.SysArgs)
        admin.OpenRecordByAppUserLogon("admin")
        ' Passing the stored Password value back as the password must fail, so login does not
        ' simply compare against the stored form.
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, New AppUser(_app.SysArgs).Login("admin", admin.Password).Result)
        ' Through the application, a log-off leaves the next login free to succeed.
        Assert.True(_app.Login("admin", "admin", False))
        ' After LogOff, logging in again with the same user succeeds.
        _app.LogOff()
        Assert.True(_app.Login("admin", "admin", False))
    End Sub

    <Fact>
    Public Sub ABusinessObjectSavesFetchesUpdatesAndRefusesAStaleUpdate()
        Dim group As New AppUserGroup(_app.SysArgs)
        group.AddNew()
        group.AppUserGroupName = "Packers"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, group.SaveRecord().Result)

        ' Both copies are opened before any edit, so they hold the same version of the row.
        Dim first As New AppUserGroup(_app.SysArgs)
        Dim second As New AppUserGroup(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, first.OpenRecord(group.ID).Result)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, second.OpenRecord(group.ID).Result)
        Assert.Equal("Packers", first.AppUserGroupName)

        first.AppUserGroupName = "Graders"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, first.SaveRecord().Result)
        second.AppUserGroupName = "Pickers"
        ' second still holds the version it read before first saved, so its save is refused as
        ' stale instead of overwriting Graders.
        Dim stale As IMethodResult = second.SaveRecord()

        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, stale.Result)
        Assert.Contains("modified by another user", stale.ToValidationString())
        Dim reread As New AppUserGroup(_app.SysArgs)
        reread.OpenRecord(group.ID)
        ' Reading the row again shows that the first save kept its value.
        Assert.Equal("Graders", reread.AppUserGroupName)
    End Sub

    <Fact>
    Public Sub AComputerRegistryValueIsChangedFoundAndDeletedInItsCoreTable()
        Dim value As New ComputerRegistry(_app.SysArgs)
        value.AddNew()
        value.ComputerName = "PACKSTATION1"
        value.BranchName = "Scales"
        value.KeyName = "Port"
        value.KeyValue = "COM1"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, value.SaveRecord().Result)

        ' The edit screen's save checks the row's time stamp, and its delete checks the row exists.
        Dim edited As New ComputerRegistry(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, edited.OpenRecord(value.ID).Result)
        edited.KeyValue = "COM2"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, edited.SaveRecord().Result)
        Assert.True(edited.RecordExists(value.ID))
        ' After the delete, RecordExists returns False for the same id.
        Assert.Equal(IMethodResult.MethodResultStatus.Success, edited.DeleteRecord(value.ID, False, True).Result)
        Assert.False(edited.RecordExists(value.ID))
    End Sub

    <Fact>
    Public Sub ATextTokenEditedInItsGridTableIsSavedWithTheEdit()
        Dim token As New TextToken(_app.SysArgs)
        token.AddNew()
        token.TextTokenName = "PackDate"
        token.ReplacementValue = "dd/MM/yyyy"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, token.SaveRecord().Result)

        Dim args As New TextToken.FilterArguments
        args.TextTokenName = "PackDate"
        ' With True, FetchList gives a DataTable that uses display column names such as
        ' Replacement Value, and that is the column edited here.
        Dim grid = CType(New TextToken(_app.SysArgs).FetchList(args, "", True), System.Data.DataTable)
        grid.Rows(0)("Replacement Value") = "yyyy-MM-dd"
        Dim errMsg As String = ""
        ' GetChanges passes only the modified row; if the save returns False, errMsg carries the
        ' reason.
        Assert.True(New TextToken(_app.SysArgs).SaveDataTableChanges(grid.GetChanges(), False, errMsg), errMsg)

        Dim reread As New TextToken(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, reread.OpenRecord(token.Id).Result)
        Assert.Equal("yyyy-MM-dd", reread.ReplacementValue)
    End Sub

End Class
