' Logs into a fresh catalog, opens the main window and drives it as a user would: it checks the
' navigation bar's group captions, opens one screen for each navigation key, and opens three
' built-in reports by id. A DialogWatcher runs for the whole test and cancels any modal dialog, so
' its empty text list at the end shows that no screen raised a dialog.
Imports DevExpress.XtraNavBar
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The program from the login to its main window, against the SQL Server stand-in and under the
''' virtual display that scripts/test provides.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub TheMainWindowListsTheNavGroupsAndOpensOneScreenOfEachAndTheBuiltInReports()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=StartTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("torvovia", "torvovia", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)
        Dim dialogs As New DialogWatcher()
        Using main As New DorleZaWinUI.MainForm(winApp, coreApp.SysArgs)
            main.Show()
            Dim nav As NavBarControl = main.Controls.OfType(Of NavBarControl)().Single()
            Dim groups = nav.Groups.Cast(Of NavBarGroup)().Select(Function(g) g.Caption).ToList()
            For Each caption In {"Core Admin", "FTP", "Scheduling", "Security", "Core Torvovia Only", "User", "General", "My Settings"}
                Assert.Contains(caption, groups)
            Next

            For Each key In {"ErrorLogs", "FTPAccesss", "Subscriptions", "ScheduleProcesses", "ObjectSecurityGroups", "ObjectSecurityMaps", "PurgeTableList", "AppLogs", "AppUsers", "AppUserConnections"}
                ' Each key must raise the open form count; DoEvents lets the new form appear
                ' before the count, and a key that opens nothing fails with its own name as the
                ' message.
                Dim before As Integer = System.Windows.Forms.Application.OpenForms.Count
                Assert.True(winApp.ShowByNavControlItemTag(key), key)
                System.Windows.Forms.Application.DoEvents()
                Assert.True(System.Windows.Forms.Application.OpenForms.Count > before, key)
            Next

            ' The report menu's built-in reports open their report forms.
            Dim menu As New Torvovia.WinUI.ReportMenuControl
            ' Init gets a throwaway Panel, since only the report forms it opens are counted.
            menu.Init(coreApp.SysArgs, New Panel)
            For Each report In {"81E74927-8AE6-442F-B23D-7EFF7C36159D", "02253F45-0B48-4D4A-8DA5-B2D24EC7B41E", "DE87C9A1-5EE5-4875-BFCB-574085C1BF7E"}
                menu.ShowReport(New Guid(report), Guid.Empty)
                System.Windows.Forms.Application.DoEvents()
            Next
            ' Three report ids must give three ReportForm instances; one that failed to open, or
            ' that reused a form, would change the count.
            Assert.Equal(3, System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.ReportForm)().Count())
        End Using
        ' Disposing stops the timer before its recorded texts are checked.
        dialogs.Dispose()
        Assert.Empty(dialogs.Texts)
    End Sub

End Class
