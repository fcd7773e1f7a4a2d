Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

' The sync makes business objects without arguments, which take the last CoreApplication's (one shared) system
' arguments: tests that each make their own CoreApplication run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' LDAP against the directory stand-in that scripts/ldap-start runs (slapd with stubs/ActiveDirectory's
''' domain on 127.0.0.1, port LDAP_PORT or 3389) and the SQL Server stand-in that scripts/test starts.
''' Each test takes a new catalog whose Core Settings' LDAP page names that directory.
''' </summary>
Public Class LdapTests

    Private Const Ou As String = "OU=Packhouse,DC=dorleza,DC=test"
    Private Shared ReadOnly _root As String = IO.Path.GetFullPath(IO.Path.Combine(SourceFolder(), "..", ".."))
    Private Shared ReadOnly _url As String = "ldap://127.0.0.1:" & If(Environment.GetEnvironmentVariable("LDAP_PORT"), "3389") & "/"

    <Fact>
    Public Sub TheSyncMakesTheDirectorysUsersInTheirGroupsASecondSyncChangesNothingAndARemovedMemberLeavesTheGroup()
        Dim app As CoreApplication = NewAppOnTheDirectory()
        ' The Core groups name their directory groups, as the User Groups edit form's LDAP group does.
        For Each name As String In {"Graders", "Supervisors"}
            Dim group As New AppUserGroup(app.SysArgs)
            group.AddNew()
            group.AppUserGroupName = name
            group.LdapSamAccountName = name
            Assert.Equal(IMethodResult.MethodResultStatus.Success, group.SaveRecord().Result)
        Next

        Dim result As String = app.SyncLDAP(False)
        AssertIn("3 record(s) added; 0 record(s) updated. 0 record(s) deleted.", result)
        AssertIn("4 record(s) added; 0 record(s) deleted. 0 existing record(s) found.", result)
        Dim made As String() = LdapUsersAndGroups(app)
        Assert.Equal({"anna Anna Berg anna@dorleza.test Graders", "ben Ben Cole ben@dorleza.test Graders", "ben Ben Cole ben@dorleza.test Supervisors", "cara Cara Diaz  Supervisors"}, made)

        result = app.SyncLDAP(False)
        AssertIn("0 record(s) added; 0 record(s) deleted. 4 existing record(s) found.", result)
        Assert.Equal(made, LdapUsersAndGroups(app))

        ChangeDirectory("delete")
        Try
            result = app.SyncLDAP(False)
            AssertIn("0 record(s) added; 1 record(s) deleted. 3 existing record(s) found.", result)
            Assert.Equal({made(0), made(2), made(3)}, LdapUsersAndGroups(app))
        Finally
            ChangeDirectory("add")
        End Try
    End Sub

    <Fact>
    Public Sub AnLdapUserLogsInWithTheDirectorysPasswordAndNotWithAnother()
        Dim app As CoreApplication = NewAppOnTheDirectory()
        Dim user As New AppUser(app.SysArgs)
        user.SkipPasswordValidation = True
        user.AddNew()
        user.LogonName = "cara"
        user.AppUserName = "Cara Diaz"
        user.AppUserTypeId = 2
        user.Activated = True
        user.IsLdapUser = True
        Assert.Equal(IMethodResult.MethodResultStatus.Success, user.SaveRecord(False).Result)

        Assert.Equal(IMethodResult.MethodResultStatus.Success, New AppUser(app.SysArgs).Login("cara", "Cara-pw1").Result)
        Dim wrong As IMethodResult = New AppUser(app.SysArgs).Login("cara", "Anna-pw1")
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, wrong.Result)
        Assert.Contains("Login name or password is invalid.", wrong.ErrorMessage)
    End Sub

    ''' <summary>Starts the directory (scripts/ldap-start leaves a running one be) and a new catalog set to use it.</summary>
    Private Shared Function NewAppOnTheDirectory() As CoreApplication
        Using start = Process.Start(New ProcessStartInfo("bash", $"""{_root}/scripts/ldap-start""") With {.UseShellExecute = False})
            start.WaitForExit()
            Assert.Equal(0, start.ExitCode)
        End Using
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=LdapTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        With CType(app.ApplicationRegistry, AppRegistry)
            .LDAPAuthenticationEnabled = True
            .LdapDomainNameAndPort = New Uri(_url).Authority
            .LdapUsersPath = Ou
            .LdapGroupsPath = Ou
        End With
        app.LDAPSettingsReset()
        Return app
    End Function

    ''' <summary>Each LDAP user's logon, name and e-mail with one of its groups, a line each, sorted.</summary>
    Private Shared Function LdapUsersAndGroups(app As CoreApplication) As String()
        Dim db = CType(app.SysArgs, IDalvaVanbase).Db
        Dim rows As DataRowCollection = db.ExecuteDataSet(CommandType.Text,
            "SELECT u.LogonName, u.AppUserName, u.EmailAddress, g.AppUserGroupName FROM [Core].[AppUser] u " &
            "INNER JOIN [Core].[AppUserToAppUserGroup] l ON l.AppUserId = u.AppUserId " &
            "INNER JOIN [Core].[AppUserGroup] g ON g.AppUserGroupId = l.AppUserGroupId WHERE u.IsLdapUser = 1").Tables(0).Rows
        Return (From r As DataRow In rows Let line = String.Join(" ", r.ItemArray) Order By line Select line).ToArray()
    End Function

    ''' <summary>Takes ben out of the directory's Graders group ("delete") or puts him back ("add").</summary>
    Private Shared Sub ChangeDirectory(change As String)
        Dim info As New ProcessStartInfo("ldapmodify", $"-x -H {_url} -D CN=admin,DC=dorleza,DC=test -w admin") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Using modify = Process.Start(info)
            modify.StandardInput.Write($"dn: CN=Graders,{Ou}{vbLf}changetype: modify{vbLf}{change}: member{vbLf}member: CN=Ben Cole,{Ou}{vbLf}")
            modify.StandardInput.Close()
            modify.WaitForExit()
            Assert.Equal(0, modify.ExitCode)
        End Using
    End Sub

    ''' <summary>Fails with the whole of the sync's text (which holds any exception it met) when the line is not in it.</summary>
    Private Shared Sub AssertIn(expected As String, result As String)
        Assert.True(result.Contains(expected), result)
    End Sub

    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
