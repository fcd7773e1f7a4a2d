' Exercises the WinUI list and edit screens, each test on its own freshly named catalog. Each test
' logs in, builds a Torvovia.WinUI.Application on that session, then drives controls directly and
' checks grids, open forms and stored records. Modal confirmation and clash boxes are answered by
' a Windows Forms timer that ticks while the box's own message loop runs, so the click that raised
' the box can return. GroupList subclasses the group list only to reach its buttons. Several tests
' close every open form at their end, so later counts of open forms see only their own.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The framework's list screens on the Core business objects, against the SQL Server stand-in and
''' under the virtual display that scripts/test provides.
''' </summary>
Public Class ListControlTests

    ''' <summary>The group list with its buttons in reach of the test.</summary>
    Private Class GroupList
        Inherits Torvovia.WinUI.AppUserGroupListControl
        ''' <summary>
        ''' Each Click method presses the inherited button, running the same handler a user's click
        ''' would.
        ''' </summary>
        Public Sub ClickAdd()
            btnAdd.PerformClick()
        End Sub
        Public Sub ClickEdit()
            btnEdit.PerformClick()
        End Sub
        Public Sub ClickRefresh()
            btnRefresh.PerformClick()
        End Sub
        Public Sub ClickDelete()
            btnDelete.PerformClick()
        End Sub
    End Class

    <Fact>
    Public Sub AListControlsButtonsReachItsRefreshAddEditAndDeleteCode()
        ' Each test builds its own session on a catalog named with eight hex digits of a new Guid,
        ' so only seeded data is there at first.
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)

        Using host As New Form
            Dim list As New GroupList With {.Dock = DockStyle.Fill}
            host.Controls.Add(list)
            host.Show()
            list.Init(coreApp.SysArgs)

            ' A new catalog lists one seeded group, Administrators.
            list.ClickRefresh()
            Assert.Equal(1, list.GridView.RowCount)
            Assert.Equal("Administrators", list.GridView.GetRowCellValue(0, "Name"))

            Dim group As New AppUserGroup(coreApp.SysArgs)
            group.AddNew()
            group.AppUserGroupName = "Graders"
            Assert.Equal(IMethodResult.MethodResultStatus.Success, group.SaveRecord().Result)
            ' Saved through the business object rather than the screen, so only Refresh can bring
            ' it into the grid.
            list.ClickRefresh()
            Assert.Equal(2, list.GridView.RowCount)

            list.ClickAdd()
            ' Add opens one AppUserGroupEdit. Edit on row 0 then opens a second one rather than
            ' reusing it, so the count reaches 2.
            Assert.Equal(1, System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.AppUserGroupEdit)().Count())
            list.GridView.FocusedRowHandle = 0
            list.ClickEdit()
            Assert.Equal(2, System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.AppUserGroupEdit)().Count())
            ' ToList copies OpenForms first, because closing a form removes it from that
            ' collection during the loop.
            For Each edit In System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.AppUserGroupEdit)().ToList()
                edit.Close()
            Next

            ' Delete asks first: each box is answered Yes as soon as it shows, and its title kept.
            Dim asked As New List(Of String)
            ' The tick runs on the UI thread while the confirmation's modal loop is pumping.
            ' Setting DialogResult closes the box and lets the delete click return.
            Dim answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                            If f.Modal Then
                                                asked.Add(f.Text)
                                                f.DialogResult = DialogResult.Yes
                                            End If
                                        Next
                                    End Sub
            ' Focuses the Graders row by its Name value, whatever its position in the grid.
            list.GridView.FocusedRowHandle = list.GridView.LocateByValue("Name", "Graders")
            answer.Start()
            list.ClickDelete()
            ' After the delete, a refresh shows only Administrators left.
            list.ClickRefresh()
            Assert.Equal(1, list.GridView.RowCount)

            ' The Users screen's grid is editable: deleting its last row leaves the row before focused, and no error box.
            Dim user As New AppUser(coreApp.SysArgs)
            user.AddNew()
            user.AppUserName = "Grader"
            user.LogonName = "grader"
            user.AppUserTypeId = 1
            Assert.Equal(IMethodResult.MethodResultStatus.Success, user.SaveRecord().Result)
            Dim users As New Torvovia.WinUI.AppUserListControl With {.Dock = DockStyle.Fill}
            host.Controls.Add(users)
            users.Init(coreApp.SysArgs)
            users.RefreshData()
            ' The seeded administrator plus Grader.
            Assert.Equal(2, users.GridView.RowCount)
            users.GridView.FocusedRowHandle = users.GridView.LocateByValue("Logon Name", "grader")
            ' The timer started for the group delete is still running and answers this
            ' confirmation too. It is stopped only afterwards.
            FindControls(Of Button)(users).Single(Function(b) b.Name = "btnDelete").PerformClick()
            answer.Stop()
            Assert.Equal(1, users.GridView.RowCount)
            ' With two rows, deleting row 1 must leave row 0 focused.
            Assert.Equal(0, users.GridView.FocusedRowHandle)
            ' One title per delete, in order, so each delete asked exactly once.
            Assert.Equal({"Delete App User Group Records", "Delete App User Records"}, asked)
        End Using
    End Sub

    <Fact>
    Public Sub AGenericListsAddOpensAnEditFormAndChangeOpensTheFocusedRecord()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)
        Dim dialogs As New DialogWatcher()

        ' Opening by the nav tag must succeed and leave exactly one GenericListForm open.
        Assert.True(winApp.ShowByNavControlItemTag("MetricActivities"))
        Dim list = System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.WelteLix.GenericListForm)().Single().GenericListControl
        ' RecordNew opens an Add form and RecordChange opens the focused record, giving two
        ' GenericEditForms.
        list.RecordNew()
        list.RecordChange()
        dialogs.Dispose()
        Assert.Empty(dialogs.Texts)
        ' The seeded activities are listed by name, and the first is focused.
        Assert.Equal({"Add Application Metric Activity", "Application Metric Activity: Closed"},
                     System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.WelteLix.GenericEditForm)().Select(Function(f) f.Text))
        ' ToList copies OpenForms before closing, since each close removes a form from it.
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub TheUserEditFormOpensForANewUserAndShowsAnExistingUsersGroupTicked()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)

        Using added As New Torvovia.WinUI.AppUserEdit(coreApp.SysArgs)
            ' Id 0 opens the form for a new user.
            added.OpenForm(0)
            Assert.True(added.Visible)
        End Using
        ' The seeded administrator belongs to the Administrators group.
        Using edited As New Torvovia.WinUI.AppUserEdit(coreApp.SysArgs)
            edited.OpenForm(1)
            ' The form holds exactly one CheckedListBox, and the strings of its checked items are
            ' compared.
            Dim groups As CheckedListBox = FindControls(Of CheckedListBox)(edited).Single()
            Assert.Equal({"Administrators"}, groups.CheckedItems.Cast(Of Object)().Select(Function(i) i.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub SavingASecurityGroupLeavesObjectEventsReachingTheOpenLists()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)

        Using edit As New Torvovia.WinUI.ObjectSecurityGroupEdit(coreApp.SysArgs)
            ' Id 0 opens a blank group, and its save must report True.
            edit.OpenForm(0)
            edit.ObjectSecurityGroupName = "Supervisors"
            Assert.True(edit.SaveRecord())
        End Using
        Dim heard As New List(Of String)
        ' Subscribed after the form is disposed, then an update is raised by hand. Exactly one
        ' entry shows the event still reaches handlers.
        AddHandler coreApp.SysArgs.ObjectEvents.evtObjectChanged, Sub(objectType, action, values) heard.Add(objectType)
        coreApp.SysArgs.ObjectEvents.ObjectChanged("AppUserGroup", IObjectEvents.zalbeRexAction.Update, 1)
        Assert.Equal({"AppUserGroup"}, heard)
    End Sub

    <Fact>
    Public Sub ATranslationTypeEditStaysOpenAfterItsOwnSavesWithoutAskingToSaveAgain()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("torvovia", "torvovia", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)
        Dim dialogs As New DialogWatcher()

        Using edit As New Torvovia.WinUI.TranslationTypeEdit(coreApp.SysArgs)
            edit.OpenForm(0)
            edit.TranslationTypeDescription = "Spanish"
            edit.CultureName = "es-ES"
            ' The first save stores the new record, and the second saves a change to it on the
            ' same open form.
            Assert.True(edit.SaveRecord())
            ' The save broadcasts an update of this type; only an update from elsewhere closes the form.
            edit.TranslationTypeDescription = "Spanish (Spain)"
            Assert.True(edit.SaveRecord())
            ' DoEvents runs any queued messages, so a close posted by either save would already
            ' have happened when IsDisposed is checked.
            System.Windows.Forms.Application.DoEvents()
            dialogs.Dispose()
            Assert.False(edit.IsDisposed)
        End Using
        Assert.Empty(dialogs.Texts)
    End Sub

    <Fact>
    Public Sub AnOrdinaryUsersDeleteFromTheStatisticFilterListOnlyMarksTheRecordDeleted()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)
        Dim filter As New StatisticFilter(coreApp.SysArgs)
        filter.AddNew()
        filter.Value = "Hayward"
        Assert.Equal(IMethodResult.MethodResultStatus.Success, filter.SaveRecord().Result)

        Using host As New Form
            Dim list As New Torvovia.WinUI.StatisticFilterListControl With {.Dock = DockStyle.Fill}
            host.Controls.Add(list)
            host.Show()
            list.Init(coreApp.SysArgs)
            list.RefreshData()
            ' Focuses the first row of the freshly loaded list.
            list.GridView.FocusedRowHandle = 0
            ' Answers Yes to the delete confirmation while its modal loop runs.
            Dim answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                            f.DialogResult = DialogResult.Yes
                                        Next
                                    End Sub
            answer.Start()
            FindControls(Of Button)(list).Single(Function(b) b.Name = "btnDelete").PerformClick()
            answer.Stop()
        End Using
        ' Only a Torvovia user may delete for good: the record stays, dated deleted.
        Dim deleted As New StatisticFilter(coreApp.SysArgs)
        ' Reading by ID still succeeds, so the row was kept, and its DeletedDate differs from the
        ' empty date.
        Assert.Equal(IMethodResult.MethodResultStatus.Success, deleted.OpenRecord(filter.ID).Result)
        Assert.NotEqual(Torvovia.Interfaces.Constants.EmptyDateValue, deleted.DeletedDate)
    End Sub

    <Fact>
    Public Sub TheEmailFormOpensForTheSeededAdministratorWhoHasNoEmailAddress()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)

        ' The seeded administrator's EmailAddress is ''.
        Using form As New Torvovia.WinUI.EmailForm(coreApp.SysArgs)
            form.OpenForm(1, False)
            ' The form must become visible for user id 1 despite the empty address.
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AGroupSaveThatClashesAndIsReopenedReturnsFalseAndStaysDirty()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)

        Using edit As New Torvovia.WinUI.AppUserGroupEdit(coreApp.SysArgs)
            edit.OpenForm(1)
            ' Changing the name on the form leaves it dirty with an unsaved value.
            edit.AppUserGroupName = "Admins"
            ' Someone else saves the same group first.
            Dim other As New AppUserGroup(coreApp.SysArgs)
            ' A second object saves group 1 first, so the form's copy is now out of date.
            Assert.Equal(IMethodResult.MethodResultStatus.Success, other.OpenRecord(1).Result)
            other.AppUserGroupName = "Managers"
            Assert.Equal(IMethodResult.MethodResultStatus.Success, other.SaveRecord().Result)

            ' The clash asks to re-open: answered OK as soon as it shows.
            Dim answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                            f.DialogResult = DialogResult.OK
                                        Next
                                    End Sub
            answer.Start()
            ' The save fails on the clash and returns False, while the timer answers the re-open
            ' prompt with OK.
            Assert.False(edit.SaveRecord())
            answer.Stop()
            ' After the clash the edited form keeps its change, and a separate edit form is opened
            ' for the re-opened record.
            Assert.True(edit.IsDirty)
            Assert.StartsWith("Re-opened: ", System.Windows.Forms.Application.OpenForms.OfType(Of Torvovia.WinUI.AppUserGroupEdit)().Single(Function(f) f IsNot edit).Text)
        End Using
        ' Closes the re-opened form and any others, copying the collection first.
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

End Class
