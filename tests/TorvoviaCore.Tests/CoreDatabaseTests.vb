Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' Torvovia.Core against a database: the SQL Server stand-in that scripts/test starts (127.0.0.1:1433).
''' Each run takes a new, empty catalog.
''' </summary>
Public Class CoreDatabaseTests

    Private Shared ReadOnly _app As CoreApplication = New CoreApplication(
        $"Data Source=127.0.0.1,1433;Initial Catalog=CoreTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

    <Fact>
    Public Sub InstallOnAnEmptyDatabaseCreatesTheCoreAndASecondRunChangesNothing()
        Dim db = CType(_app.SysArgs, IDalvaVanbase).Db
        Assert.True(Torvovia.Core.Data.SQLServerClient.TableExists(db, "[Core].[AppUser]"))
        Assert.Equal("6.617", _app.CoreDatabaseVersion)
        Dim users As Integer = New AppUser(_app.SysArgs).ListAsDataTable().Rows.Count

        Assert.True(_app.InstallCoreDataStructureIfNoneExists())

        Assert.Equal("6.617", _app.CoreDatabaseVersion)
        Assert.Equal(users, New AppUser(_app.SysArgs).ListAsDataTable().Rows.Count)
    End Sub

    <Fact>
    Public Sub TheSeededAdministratorLogsInAndAWrongPasswordIsRefused()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, New AppUser(_app.SysArgs).Login("admin", "admin").Result)
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, New AppUser(_app.SysArgs).Login("admin", "wrong").Result)
    End Sub

    <Fact>
    Public Sub ABusinessObjectSavesFetchesUpdatesAndRefusesAStaleUpdate()
        Dim group As New AppUserGroup(_app.SysArgs)
        group.AddNew()
        group.AppUserGroupName = "Packers"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, group.SaveRecord().Result)

        Dim first As New AppUserGroup(_app.SysArgs)
        Dim second As New AppUserGroup(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, first.OpenRecord(group.ID).Result)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, second.OpenRecord(group.ID).Result)
        Assert.Equal("Packers", first.AppUserGroupName)

        first.AppUserGroupName = "Graders"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, first.SaveRecord().Result)
        second.AppUserGroupName = "Pickers"
        Dim stale As IMethodResult = second.SaveRecord()

        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, stale.Result)
        Assert.Contains("modified by another user", stale.ToValidationString())
        Dim reread As New AppUserGroup(_app.SysArgs)
        reread.OpenRecord(group.ID)
        Assert.Equal("Graders", reread.AppUserGroupName)
    End Sub

End Class
