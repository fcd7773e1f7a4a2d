Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports DorleZa.FreshPlatformApiCommunication
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' The quality platform calls behind the packrun reject analysis and the inwards receipt
''' report: the assessment report query the packrun report posts, and the assessment type
''' lookup that names the assessments. Both go to a local stand-in of the platform's API,
''' reached through the API url the program hands the client, and their failures must give the
''' empty answers the callers test for.
''' </summary>
Public Class QualityPlatformHandlerTests

    ''' <summary>A tiny platform API on a free local port: records each request, answers with Reply.</summary>
    Private NotInheritable Class FakePlatformApi
        Implements IDisposable
        Public ReadOnly BaseUrl As String
        Public ReadOnly Requests As New List(Of (Method As String, Path As String, Query As String, ContentType As String, Accept As String, Body As String))
        Public Reply As (Status As Integer, Body As String) = (200, "{}")
        Private ReadOnly _listener As New HttpListener()

        Public Sub New()
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            BaseUrl = $"http://127.0.0.1:{port}/"
            _listener.Prefixes.Add(BaseUrl)
            _listener.Start()
            Dim worker As New Thread(AddressOf Serve) With {.IsBackground = True}
            worker.Start()
        End Sub

        Private Sub Serve()
            While _listener.IsListening
                Try
                    Dim ctx = _listener.GetContext()
                    Dim body = New IO.StreamReader(ctx.Request.InputStream).ReadToEnd()
                    SyncLock Requests
                        Requests.Add((ctx.Request.HttpMethod, ctx.Request.Url.AbsolutePath, ctx.Request.Url.Query,
                                      ctx.Request.ContentType, ctx.Request.Headers("Accept"), body))
                    End SyncLock
                    Dim bytes = Text.Encoding.UTF8.GetBytes(Reply.Body)
                    ctx.Response.StatusCode = Reply.Status
                    ctx.Response.ContentType = "application/json"
                    ctx.Response.ContentLength64 = bytes.Length
                    ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                    ctx.Response.Close()
                Catch
                End Try
            End While
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _listener.Close()
        End Sub
    End Class

    <Fact>
    Public Sub ThePackrunRejectQueryIsPostedAsJsonAndEachFindingReadsItsEsrValue()
        Using api As New FakePlatformApi()
            ' The API url may carry a path of its own; the route is taken relative to it.
            Dim service As New WebApiCommunicationHelper(api.BaseUrl & "qp/")
            ' Built as QualityManagerInterfaceFreshPlatform.GetRejectAnalysis builds it: the
            ' packrun code is the value of every configured filter attribute type.
            Dim query As New AssessmentReportModelQuery() With {.AssessmentTypeId = 7, .FacilityCode = "PH1",
                .Attributes = New List(Of AssessmentReportAttributeQuery) From {
                    New AssessmentReportAttributeQuery() With {.AttributeTypeId = 11, .AttributeValue = "PR-0042"},
                    New AssessmentReportAttributeQuery() With {.AttributeTypeId = 12, .AttributeValue = "PR-0042"}}}
            api.Reply = (200, "{""assessments"":[{""findingTypeGroups"":[{""findingTypeGroupDescription"":""External"",""findingTypeGroupSortOrder"":2," &
                              """findings"":[{""findingTypeDescription"":""Bruising"",""findingTypeSortOrder"":1,""esr"":""3""}," &
                              "{""findingTypeDescription"":""Scarring"",""findingTypeSortOrder"":4,""esr"":null}]}]}]}")

            Dim result = New AssessmentReportHandler().GetAssessmentReportData(service, query)

            Dim sent = Assert.Single(api.Requests)
            Assert.Equal("POST", sent.Method)
            Assert.Equal("/qp/Quality/AssessmentReport", sent.Path)
            Assert.StartsWith("application/json", sent.ContentType)
            Dim json = JObject.Parse(sent.Body)
            Assert.Equal(7, CInt(json("assessmentTypeId")))
            Assert.Equal("PH1", CStr(json("facilityCode")))
            Assert.Equal({11, 12}, json("attributes").Select(Function(a) CInt(a("attributeTypeId"))).ToArray())
            Assert.All(json("attributes"), Sub(a) Assert.Equal("PR-0042", CStr(a("attributeValue"))))

            Dim group = Assert.Single(Assert.Single(result.Assessments).FindingTypeGroups)
            Assert.Equal(("External", 2), (group.FindingTypeGroupDescription, group.FindingTypeGroupSortOrder))
            Assert.Equal({("Bruising", 1, "3"), ("Scarring", 4, CStr(Nothing))},
                         group.Findings.Select(Function(f) (f.FindingTypeDescription, f.FindingTypeSortOrder, f.Finding)).ToArray())

            ' No assessments is an empty answer, not a failure.
            api.Reply = (200, "{""assessments"":[]}")
            Assert.Empty(New AssessmentReportHandler().GetAssessmentReportData(service, query).Assessments)

            ' A refused or broken reply gives Nothing, which the reject analysis turns into an empty table.
            For Each bad In {(500, "{""assessments"":[]}"), (401, ""), (404, "{}"), (200, "<html>not json</html>")}
                api.Reply = bad
                Assert.Null(New AssessmentReportHandler().GetAssessmentReportData(service, query))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheAssessmentTypeLookupIsFetchedWithoutDeletedTypesAndAnyFailureGivesAnEmptyList()
        Using api As New FakePlatformApi()
            Dim service As New WebApiCommunicationHelper(api.BaseUrl & "qp/")
            api.Reply = (200, "{""content"":[{""assessmentTypeId"":5,""description"":""Apple Inwards""}," &
                              "{""assessmentTypeId"":9,""description"":""Kiwifruit Packout""}]}")

            Dim types = New AssessmentTypeHandler().GetAssessmentTypeData(service)

            Dim sent = Assert.Single(api.Requests)
            Assert.Equal("GET", sent.Method)
            Assert.Equal("/qp/Quality/AssessmentTypes/GetAssessmentTypeByUser", sent.Path)
            ' Live types only, and no user named: the platform answers for the logged-in user.
            Assert.Contains("includeDeleted=false", sent.Query)
            Assert.DoesNotContain("appUserId", sent.Query)
            Assert.Contains("application/json", sent.Accept)
            Assert.Equal({(5, "Apple Inwards"), (9, "Kiwifruit Packout")},
                         types.Select(Function(t) (t.AssessmentTypeId, t.Description)).ToArray())

            For Each bad In {(500, "{""content"":[{""assessmentTypeId"":5}]}"), (403, ""), (200, "")}
                api.Reply = bad
                Dim none = New AssessmentTypeHandler().GetAssessmentTypeData(service)
                Assert.NotNull(none)
                Assert.Empty(none)
            Next

            ' The platform not answering at all is one more failure with the same empty list.
            api.Dispose()
            Dim unreachable = New AssessmentTypeHandler().GetAssessmentTypeData(service)
            Assert.NotNull(unreachable)
            Assert.Empty(unreachable)
        End Using
    End Sub

End Class
