Imports DevExpress.XtraNavBar
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The program from the login to its main window, against the SQL Server stand-in and under the
''' virtual display that scripts/test provides.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub TheMainWindowListsTheNavGroupsAndOpensOneScreenOfEach()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=StartTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("torvovia", "torvovia", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)
        ' Any error the screens report comes as a modal dialog: note it and close it.
        Dim errors As New List(Of String)
        Dim watcher As New Timer With {.Interval = 200}
        AddHandler watcher.Tick, Sub()
                                     For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                         If f.Modal Then
                                             errors.Add(f.GetType().Name & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                             f.DialogResult = DialogResult.Cancel
                                         End If
                                     Next
                                 End Sub
        watcher.Start()

        Using main As New DorleZaWinUI.MainForm(winApp, coreApp.SysArgs)
            main.Show()
            Dim nav As NavBarControl = main.Controls.OfType(Of NavBarControl)().Single()
            Dim groups = nav.Groups.Cast(Of NavBarGroup)().Select(Function(g) g.Caption).ToList()
            For Each caption In {"Core Admin", "FTP", "Scheduling", "Security", "Core Torvovia Only", "User", "General", "My Settings"}
                Assert.Contains(caption, groups)
            Next

            For Each key In {"ErrorLogs", "FTPAccesss", "Subscriptions", "ObjectSecurityGroups", "AppLogs", "AppUsers"}
                Dim before As Integer = System.Windows.Forms.Application.OpenForms.Count
                Assert.True(winApp.ShowByNavControlItemTag(key), key)
                System.Windows.Forms.Application.DoEvents()
                Assert.True(System.Windows.Forms.Application.OpenForms.Count > before, key)
            Next
        End Using
        watcher.Stop()
        Assert.Empty(errors)
    End Sub

End Class
