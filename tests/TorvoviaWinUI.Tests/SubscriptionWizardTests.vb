Imports DevExpress.XtraWizard
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

' The screens share one WinForms message loop, so their tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Scheduling's Add button: the subscription wizard, as SubscriptionListControl opens it, against
''' the SQL Server stand-in and under the virtual display that scripts/test provides.
''' </summary>
Public Class SubscriptionWizardTests

    <Fact>
    Public Sub TheWizardOpensOnANewSubscriptionItsFinishSavesAReportSubscriptionToAFolderAndEditReopensIt()
        Dim coreApp As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=UiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Assert.True(coreApp.Login("admin", "admin", False))
        Dim winApp As New Torvovia.WinUI.Application(coreApp)
        Dim folder As String = IO.Path.GetTempPath()

        Dim wizard As New Torvovia.WinUI.SubscriptionWizard(coreApp.SysArgs)
        wizard.OpenForm()
        Assert.Equal("Subscription1", wizard.SubscriptionName)
        wizard.SubscriptionTypeId = Constants.SubscriptionTypeIndex.Report
        wizard.ReportCriteriaGUID = New Guid(Torvovia.WinUI.AppLogReportCriteria.REPORT_CRITERIA_CONTROL_GUID_STRING)
        wizard.DeliveryMethodId = Constants.DeliveryMethodIndex.FileSystem
        wizard.DeliveryPath = folder

        ' The last page checks the entries and enables Finish, which saves and closes the wizard.
        Dim pages As WizardControl = FindControls(Of WizardControl)(wizard).Single()
        pages.SelectedPage = pages.Pages.Last()
        Dim finish As WizardButton = FindControls(Of WizardButton)(pages).Single(Function(b) b.Text = "&Finish")
        Assert.True(finish.Enabled, wizard.SummaryDetails)
        finish.PerformClick()
        Assert.True(wizard.IsDisposed)

        Dim subscription As New Subscription(coreApp.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, subscription.OpenRecordBySubscriptionName("Subscription1").Result)
        Assert.Equal(wizard.ReportCriteriaGUID, subscription.RadProcessID)
        Dim output As New OutputSubscription(coreApp.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, output.OpenRecordBySubscriptionId(CInt(subscription.ID)).Result)
        Assert.Equal(CInt(Constants.DeliveryMethodIndex.FileSystem), output.DeliveryMethodId)
        Assert.Equal(folder, output.DeliveryPath)

        ' The list's Edit opens the saved subscription.
        Using edit As New Torvovia.WinUI.SubscriptionEdit(coreApp.SysArgs)
            edit.OpenForm(CInt(subscription.ID))
            Assert.True(edit.Visible)
        End Using
    End Sub

End Class
