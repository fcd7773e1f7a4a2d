Imports System.Data
Imports System.Net
Imports System.Net.Sockets
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports FreshPlatformApiStandIn
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packrun report's reject analysis with the quality platform switched on: PackRunReportHelper asks
''' QualityManagerInterfaceFreshPlatform, which finds the platform through AppRegistry's FreshPlatformApiUrl and the
''' facility's reject analysis configuration, and posts the assessment report query to the platform's stand-in
''' (stubs/FreshPlatformApi), on a new catalog.
''' </summary>
Public Class PackrunRejectAnalysisTests
    Implements IDisposable

    ''' <summary>
    ''' Shared by every test in the class, so the facility and configuration created by the first
    ''' NewPackrun call remain for later tests.
    ''' </summary>
    Private Shared ReadOnly _app As CoreApplication = New CoreApplication(
        $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
    Private ReadOnly _dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "freshplatform-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _platform As FreshPlatformApiServer

    Public Sub New()
        ' Listening on port 0 lets the system choose a free port, which is read and released at
        ' once for the server to bind.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        _platform = New FreshPlatformApiServer($"http://127.0.0.1:{port}/", _dataDir)
        ' The URL is set per test. The helper is directed at the qp path under the server's root.
        Registry.AppReg(_app.SysArgs).FreshPlatformApiUrl = $"http://127.0.0.1:{port}/qp/"
    End Sub

    ''' <summary>
    ''' Runs once before the first instance, so installing, handler registration, the user id and
    ''' the quality switch all happen before any constructor changes the URL.
    ''' </summary>
    Shared Sub New()
        DorleZaApplication.InstallAndRegister(_app.SysArgs)
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(_app)
        _app.SysArgs.AppUserId = 1
        Registry.AppReg(_app.SysArgs).UseFreshPlatformQuality = True
    End Sub

    ''' <summary>The facility PH1 with its reject analysis configuration (assessment type 7 at PH1-QP, packrun attribute 11) and a new packrun.</summary>
    Private Shared Function NewPackrun() As Packrun
        Dim facility As New Facility(_app.SysArgs)
        ' The facility is looked up first because the catalog is shared. Only when it is missing
        ' are it, its reject analysis configuration and its packrun filter created.
        If facility.OpenRecordByFacilityCode("PH1").Result <> IMethodResult.MethodResultStatus.Success Then
            facility.AddNew() : facility.FacilityCode = "PH1" : facility.FacilityDescription = "Packhouse One"
            Assert.Equal(IMethodResult.MethodResultStatus.Success, facility.SaveRecord().Result)
            Dim config As New FreshPlatformReportConfiguration(_app.SysArgs)
            config.AddNew()
            config.FreshPlatformReportTypeId = FreshPlatformReportType.FreshPlatformReportTypeIndex.RejectAnalysis
            config.Facilityid = CInt(facility.ID) : config.FreshPlatformAssessmentTypeId = 7 : config.FreshPlatformFacility = "PH1-QP"
            Assert.Equal(IMethodResult.MethodResultStatus.Success, config.SaveRecord().Result)
            Dim filter As New FreshPlatformReportFilter(_app.SysArgs)
            filter.AddNew()
            filter.FreshPlatformReportConfigurationId = CInt(config.ID)
            filter.FreshPlatformReportFilterTypeId = FreshPlatformReportFilterType.FreshPlatformReportFilterTypeIndex.Packrun
            filter.FreshPlatformReportAttributeTypeId = 11
            Assert.Equal(IMethodResult.MethodResultStatus.Success, filter.SaveRecord().Result)
        End If
        ' A random eight-character number keeps each payment run distinct. The new packrun is tied
        ' to it and to the facility.
        Dim payRun As New PaymentRun(_app.SysArgs) With {.PaymentRunNumber = Guid.NewGuid().ToString("N").Substring(0, 8)}
        Assert.Equal(IMethodResult.MethodResultStatus.Success, payRun.SaveRecord().Result)
        Dim run As New Packrun(_app.SysArgs)
        run.AddNew()
        run.FacilityId = CInt(facility.ID) : run.PaymentRunId = CInt(payRun.ID)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, run.SaveRecord().Result)
        Return run
    End Function

    <Fact>
    Public Sub TheRejectAnalysisListsThePacksrunsFindingsFromThePlatformWithTheirShare()
        Dim run = NewPackrun()
        ' The platform's records: an assessment of this packrun and one of another.
        IO.File.WriteAllText(IO.Path.Combine(_dataDir, "assessments.json"),
            "[{""assessmentTypeId"":7,""facilityCode"":""PH1-QP"",""attributes"":[{""attributeTypeId"":11,""attributeValue"":""" & run.PackrunCode & """}],""findingTypeGroups"":[" &
            "{""findingTypeGroupDescription"":""External"",""findingTypeGroupSortOrder"":1,""findings"":[{""findingTypeDescription"":""Bruising"",""findingTypeSortOrder"":1,""esr"":""6""}," &
            "{""findingTypeDescription"":""Russet"",""findingTypeSortOrder"":2,""esr"":""0""}]}," &
            "{""findingTypeGroupDescription"":""Internal"",""findingTypeGroupSortOrder"":2,""findings"":[{""findingTypeDescription"":""Core flush"",""findingTypeSortOrder"":1,""esr"":""2""}]}]}," &
            "{""assessmentTypeId"":7,""facilityCode"":""PH1-QP"",""attributes"":[{""attributeTypeId"":11,""attributeValue"":""other""}],""findingTypeGroups"":[" &
            "{""findingTypeGroupDescription"":""External"",""findingTypeGroupSortOrder"":1,""findings"":[{""findingTypeDescription"":""Hail"",""findingTypeSortOrder"":1,""esr"":""9""}]}]}]")
        Dim rejects = New PackRunReportHelper(_app.SysArgs).CreateRejectAnalysisReport(True, CInt(run.ID), 0)

        ' Exactly one request must reach the server. Element 1 of that request is parsed as the
        ' JSON query.
        Dim sent = Newtonsoft.Json.Linq.JObject.Parse(_platform.Requests.Single()(1))
        ' The query carries the configured assessment type 7, facility PH1-QP and attribute 11,
        ' with this packrun's code as the attribute value.
        Assert.Equal({"7", "PH1-QP", "11", run.PackrunCode},
                     {CStr(sent("assessmentTypeId")), CStr(sent("facilityCode")), CStr(sent("attributes")(0)("attributeTypeId")), CStr(sent("attributes")(0)("attributeValue"))})
        ' Only this packrun's assessment counts: Hail belongs to the other one, and Russet with
        ' ESR 0 gives no row. The shares are 6 and 2 of a total of 8, which is 75 and 25 percent,
        ' shown with no decimals.
        Assert.Equal({"Bruising|6|External|75", "Core flush|2|Internal|25"},
                     rejects.AsEnumerable().Select(Function(r) $"{r("DefectDescription")}|{r("Quantity")}|{r("SampleTypeDescription")}|{CDec(r("SamplePercentage")):0}").ToArray())
    End Sub

    <Fact>
    Public Sub APlatformThatDoesNotAnswerGivesAnEmptyAnalysis()
        Dim run = NewPackrun()
        ' With the server disposed before the call, nothing answers on the port, and the helper
        ' still has to return a table, with no rows.
        _platform.Dispose()
        Dim rejects = New PackRunReportHelper(_app.SysArgs).CreateRejectAnalysisReport(True, CInt(run.ID), 0)
        Assert.Equal(0, rejects.Rows.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _platform.Dispose()
        ' Deleting the data folder recursively also removes the assessments file that the test
        ' wrote.
        IO.Directory.Delete(_dataDir, True)
    End Sub
End Class
