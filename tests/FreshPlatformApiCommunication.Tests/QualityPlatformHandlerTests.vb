Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports DorleZa.FreshPlatformApiCommunication
Imports FreshPlatformApiStandIn
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' The quality platform calls behind the packrun reject analysis and the inwards receipt
''' report: the assessment report query the packrun report posts, and the assessment type
''' lookup that names the assessments. Both go to the platform's stand-in
''' (stubs/FreshPlatformApi) on a free port, reached through the API url the program hands the
''' client, with the platform's records in the stand-in's data folder; their failures must give
''' the empty answers the callers test for.
''' </summary>
Public Class QualityPlatformHandlerTests

    ''' <summary>The platform stand-in on a free local port with its own data folder.</summary>
    Private NotInheritable Class Platform
        Implements IDisposable
        Public ReadOnly BaseUrl As String
        Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "freshplatform-" & Guid.NewGuid().ToString("N"))
        Public ReadOnly Server As FreshPlatformApiServer

        Public Sub New()
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            BaseUrl = $"http://127.0.0.1:{port}/"
            Server = New FreshPlatformApiServer(BaseUrl, DataDir)
        End Sub

        Public Sub Keep(file As String, json As String)
            IO.File.WriteAllText(IO.Path.Combine(DataDir, file), json)
        End Sub

        Public Function Sent() As String()
            Return Server.Requests.Select(Function(r) r(0)).ToArray()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Server.Dispose()
            If IO.Directory.Exists(DataDir) Then IO.Directory.Delete(DataDir, True)
        End Sub
    End Class

    <Fact>
    Public Sub ThePackrunRejectQueryIsPostedAsJsonAndEachFindingReadsItsEsrValue()
        Using api As New Platform()
            ' The API url may carry a path of its own; the route is taken relative to it.
            Dim service As New WebApiCommunicationHelper(api.BaseUrl & "qp/")
            ' Built as QualityManagerInterfaceFreshPlatform.GetRejectAnalysis builds it: the
            ' packrun code is the value of every configured filter attribute type.
            Dim query As New AssessmentReportModelQuery() With {.AssessmentTypeId = 7, .FacilityCode = "PH1",
                .Attributes = New List(Of AssessmentReportAttributeQuery) From {
                    New AssessmentReportAttributeQuery() With {.AttributeTypeId = 11, .AttributeValue = "PR-0042"},
                    New AssessmentReportAttributeQuery() With {.AttributeTypeId = 12, .AttributeValue = "PR-0042"}}}
            ' No assessments is an empty answer, not a failure.
            Assert.Empty(New AssessmentReportHandler().GetAssessmentReportData(service, query).Assessments)
            api.Keep("assessments.json", "[{""assessmentTypeId"":7,""facilityCode"":""PH1"",""attributes"":[{""attributeTypeId"":11,""attributeValue"":""PR-0042""}]," &
                              """findingTypeGroups"":[{""findingTypeGroupDescription"":""External"",""findingTypeGroupSortOrder"":2," &
                              """findings"":[{""findingTypeDescription"":""Bruising"",""findingTypeSortOrder"":1,""esr"":""3""}," &
                              "{""findingTypeDescription"":""Scarring"",""findingTypeSortOrder"":4,""esr"":null}]}]}," &
                              "{""assessmentTypeId"":7,""facilityCode"":""PH1"",""attributes"":[{""attributeTypeId"":11,""attributeValue"":""PR-0043""}],""findingTypeGroups"":[]}]")

            Dim result = New AssessmentReportHandler().GetAssessmentReportData(service, query)

            Assert.Equal({"POST /qp/Quality/AssessmentReport", "POST /qp/Quality/AssessmentReport"}, api.Sent())
            Dim json = JObject.Parse(api.Server.Requests(1)(1))
            Assert.Equal(7, CInt(json("assessmentTypeId")))
            Assert.Equal("PH1", CStr(json("facilityCode")))
            Assert.Equal({11, 12}, json("attributes").Select(Function(a) CInt(a("attributeTypeId"))).ToArray())
            Assert.All(json("attributes"), Sub(a) Assert.Equal("PR-0042", CStr(a("attributeValue"))))

            Dim group = Assert.Single(Assert.Single(result.Assessments).FindingTypeGroups)
            Assert.Equal(("External", 2), (group.FindingTypeGroupDescription, group.FindingTypeGroupSortOrder))
            Assert.Equal({("Bruising", 1, "3"), ("Scarring", 4, CStr(Nothing))},
                         group.Findings.Select(Function(f) (f.FindingTypeDescription, f.FindingTypeSortOrder, f.Finding)).ToArray())

            ' A platform that doesn't answer gives Nothing, which the reject analysis turns into an empty table.
            api.Server.Dispose()
            Assert.Null(New AssessmentReportHandler().GetAssessmentReportData(service, query))
        End Using
    End Sub

    <Fact>
    Public Sub TheAssessmentTypeLookupIsFetchedWithoutDeletedTypesAndAnyFailureGivesAnEmptyList()
        Using api As New Platform()
            Dim service As New WebApiCommunicationHelper(api.BaseUrl & "qp/")
            api.Keep("assessment-types.json", "[{""assessmentTypeId"":5,""description"":""Apple Inwards""}," &
                     "{""assessmentTypeId"":6,""description"":""Old Inwards"",""isDeleted"":true},{""assessmentTypeId"":9,""description"":""Kiwifruit Packout""}]")

            Dim types = New AssessmentTypeHandler().GetAssessmentTypeData(service)

            Dim sent = Assert.Single(api.Sent())
            Assert.StartsWith("GET /qp/Quality/AssessmentTypes/GetAssessmentTypeByUser?", sent)
            ' Live types only, and no user named: the platform answers for the logged-in user.
            Assert.Contains("includeDeleted=false", sent)
            Assert.DoesNotContain("appUserId", sent)
            Assert.Equal({(5, "Apple Inwards"), (9, "Kiwifruit Packout")},
                         types.Select(Function(t) (t.AssessmentTypeId, t.Description)).ToArray())

            ' The platform not answering at all gives an empty list.
            api.Server.Dispose()
            Dim none = New AssessmentTypeHandler().GetAssessmentTypeData(service)
            Assert.NotNull(none)
            Assert.Empty(none)
        End Using
    End Sub

End Class
