' Turns quality-assessment data from a remote web API into DataTables for the
' IQualityManagerInterface contract. GetRejectAnalysis opens a packrun to find its facility and
' loads that facility's report configuration. It then queries assessment reports through the
' WebApiCommunicationHelper held in _service and flattens the positive numeric findings into one
' table. GetInwardsSampleDataForReceipt opens an inwards receipt and loads one configuration per
' produce id, then posts a request for each through a bearer-authenticated HttpClient that is
' created on first use and cached in _httpClient. It fills a four-table DataSet of assessments,
' attributes, findings and downloaded images, all linked by AssessmentId.
Imports Newtonsoft.Json

Public Class QualityManagerInterfaceFreshPlatform
    Implements DorleZa.Interfaces.IQualityManagerInterface
    ''' <summary>
    ''' Built from the constructor's apiUrl; GetRejectAnalysis and GetAssessmentData send their
    ''' requests through it, while the inwards path uses _httpClient instead.
    ''' </summary>
    Private _service As DorleZa.FreshPlatformApiCommunication.WebApiCommunicationHelper
    Private _sysargs As Torvovia.Interfaces.ISystemArguments
    Private Property AssessmentResultJson As String
    ''' <summary>
    ''' Nothing until GetHttpClient completes a login; after that the same client and bearer token
    ''' serve every later request on this instance, and its base address comes from the registry
    ''' rather than from apiUrl.
    ''' </summary>
    Private _httpClient As Net.Http.HttpClient

    ''' <summary>
    ''' Only stores its arguments and builds the helper; no network call happens until a query
    ''' method runs.
    ''' </summary>
    Public Sub New(sysargs As Torvovia.Interfaces.ISystemArguments, apiUrl As String)
        _sysargs = sysargs
        _service = New FreshPlatformApiCommunication.WebApiCommunicationHelper(apiUrl)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the packrun cannot be opened, otherwise a table that may be empty; rows
    ''' come from the report type 1 configuration of the packrun's facility, with the packrun code
    ''' as the value of every filter attribute.
    ''' </summary>
    Public Function GetRejectAnalysis(packrun As String,
                                      sampleTypeDescription As String) As DataTable Implements Interfaces.IQualityManagerInterface.GetRejectAnalysis
        Dim facilityId As Integer = 0
        Dim packrunobject As New Packrun(_sysargs)
        ' The facility id is only known from the opened packrun, so failing to open it ends the
        ' call here with Nothing rather than an empty table; callers must test for both.
        If packrunobject.OpenRecordByPackrunCode(packrun).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            facilityId = packrunobject.FacilityId
        Else
            Return Nothing
        End If

        'Get the facility Specific configuration for the report
        Dim config As New FreshPlatformReportConfiguration(_sysargs)
        With config
            Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments()
            ' Report type 1 selects this path's configuration, while the inwards path asks for
            ' type 2 and also filters by produce id.
            filterArgs.FreshPlatformReportTypeId("=") = 1
            filterArgs.Facilityid("=") = facilityId
            .OpenRecordWithProperties(filterArgs, {"Facilityid",
                "FreshPlatformAssessmentTypeId",
                "FreshPlatformReportConfigurationId",
                "FreshPlatformFacility",
                "CreatedDateTime"})
        End With

        Dim reportHandler As New FreshPlatformApiCommunication.AssessmentReportHandler
        Dim assesmentQuery As New FreshPlatformApiCommunication.AssessmentReportModelQuery()
        assesmentQuery.AssessmentTypeId = config.FreshPlatformAssessmentTypeId
        assesmentQuery.FacilityCode = config.FreshPlatformFacility
        assesmentQuery.Attributes = New List(Of FreshPlatformApiCommunication.AssessmentReportAttributeQuery)

        ' Each configured filter contributes one attribute query whose value is the packrun code,
        ' so two filters with type ids 3 and 7 give two queries, both with that packrun as value.
        For Each conf In config.FreshPlatformReportFilters
            assesmentQuery.Attributes.Add(New FreshPlatformApiCommunication.AssessmentReportAttributeQuery() With {
                                                                    .AttributeTypeId = conf.FreshPlatformReportAttributeTypeId,
                                                                    .AttributeValue = packrun
                                                                })
        Next


        ' If this returns Nothing, reading results.Assessments below throws inside the Try, the
        ' message is logged and the empty table is still returned.
        Dim results = reportHandler.GetAssessmentReportData(_service, assesmentQuery)

        ' The columns have no declared type, so they hold strings; Quantity keeps the finding text
        ' as received, and SampleSize is never written here.
        Dim dt = New DataTable
        dt.Columns.Add("DefectDescription")
        dt.Columns.Add("Quantity")
        dt.Columns.Add("SampleTypeDescription")
        dt.Columns.Add("PackrunCode")
        dt.Columns.Add("SampleSize")

        ' An exception anywhere in the loops is logged and the rows added up to that point are
        ' returned, so the table can be partial.
        Try
            For Each assessment In results.Assessments
                ' Groups and the findings inside them are visited in their sort orders, so rows
                ' come out in display order.
                For Each findinggrouptype In assessment.FindingTypeGroups.OrderBy(Function(x) x.FindingTypeGroupSortOrder)
                    For Each finding In findinggrouptype.Findings.OrderBy(Function(x) x.FindingTypeSortOrder)
                        ' Keeps only numeric findings that convert to more than zero: "3" is kept,
                        ' while "0", "abc" and Nothing are skipped, and "0.4" rounds to 0 under
                        ' CInt and is dropped.
                        If finding.Finding IsNot Nothing AndAlso IsNumeric(finding.Finding) AndAlso CInt(finding.Finding) > 0 Then
                            Dim row As DataRow = dt.NewRow
                            row.Item("DefectDescription") = finding.FindingTypeDescription
                            row.Item("Quantity") = finding.Finding
                            row.Item("SampleTypeDescription") = findinggrouptype.FindingTypeGroupDescription
                            row.Item("PackrunCode") = packrun
                            dt.Rows.Add(row)
                        End If

                    Next
                Next
            Next
        Catch ex As Exception
            _sysargs.LogError($"Reject Analysis Exception : {ex.Message}")
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Any call throws NotImplementedException, as does GetRejectAnalysisByTimeForPackrun below.
    ''' </summary>
    Public Function GetSampleTestsForPackrun(packrunCode As String, sampleTypeDescription As String) As DataTable Implements Interfaces.IQualityManagerInterface.GetSampleTestsForPackrun
        'Should not be used
        Throw New NotImplementedException
    End Function

    Public Function GetRejectAnalysisByTimeForPackrun(packrunCode As String, sampleTypeDescription As String) As DataTable Implements Interfaces.IQualityManagerInterface.GetRejectAnalysisByTimeForPackrun
        'Should not be used
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' These Create helpers only add columns to the table passed in; each has an AssessmentId
    ''' column, which is how rows in the four inwards tables are related.
    ''' </summary>
    Private Sub CreateAssesmentTable(ByRef table As DataTable)
        table.Columns.Add("AssessmentTypeId")
        table.Columns.Add("AssessmentTypeDescription")
        table.Columns.Add("AssessmentId")
        table.Columns.Add("ResultSetItem")
    End Sub

    Private Sub CreateAttributeTable(ByRef table As DataTable)
        table.Columns.Add("AssessmentId")
        table.Columns.Add("AttributeTypeId")
        table.Columns.Add("AttributeTypeDescription")
        table.Columns.Add("Attribute")
        ' Only the sort-order column is typed Integer; everything else here stays a string.
        table.Columns.Add("AttributeTypeSortOrder", GetType(Integer))
    End Sub

    Private Sub CreateFindingTable(ByRef table As DataTable)
        table.Columns.Add("AssessmentId")
        table.Columns.Add("FindingTypeGroupDescription")
        table.Columns.Add("FindingTypeGroupSortOrder")
        table.Columns.Add("FindingTypeId")
        table.Columns.Add("FindingTypeDescription")
        ' FindingTypeSortOrder is Integer, but FindingTypeGroupSortOrder above is left untyped and
        ' so stores text.
        table.Columns.Add("FindingTypeSortOrder", GetType(Integer))
        table.Columns.Add("Finding")
        table.Columns.Add("FindingValueNumeric")
        table.Columns.Add("RuleSetItem")
    End Sub

    Private Sub CreateImagesTable(ByRef table As DataTable)
        table.Columns.Add("AssessmentId")
        ' Holds the raw bytes downloaded from each image's file path.
        table.Columns.Add("Image", GetType(Byte()))
        table.Columns.Add("Comments")
    End Sub

    ''' <summary>
    ''' Builds the ID/Description lookup of assessment types fetched through _service; it yields an
    ''' empty table if the handler returns Nothing, and Nothing if anything throws, and the caller
    ''' accepts both.
    ''' </summary>
    Private Function GetAssessmentData() As DataTable
        Try
            Dim assessmentTypes = New AssessmentTypeHandler().GetAssessmentTypeData(_service)
            Dim dt As New DataTable
            dt.Columns.Add("ID", GetType(Integer))
            dt.Columns.Add("Description", GetType(String))
            If assessmentTypes IsNot Nothing Then
                For Each type In assessmentTypes
                    Dim row = dt.NewRow()
                    row(0) = type.AssessmentTypeId
                    row(1) = type.Description
                    dt.Rows.Add(row)
                Next
            End If
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the JSON body for the Quality/AssessmentReport post from a report configuration,
    ''' using the receipt number as the value of every filter attribute.
    ''' </summary>
    Private Function GetAssessmentTypeRequest(config As FreshPlatformReportConfiguration, receiptNumber As String) As AssessmentTypeRequest
        Dim AssessmentRequest As New AssessmentTypeRequest
        AssessmentRequest.AssessmentTypeId = config.FreshPlatformAssessmentTypeId
        AssessmentRequest.FacilityCode = config.FreshPlatformFacility


        ' Each filter's attribute type is added to Attributes, set to the receipt number. With
        ' no filters, Attributes is never assigned here.
        Dim attributes As New List(Of AttributeRequest)
        For Each conf In config.FreshPlatformReportFilters
            Dim attributeRequest As New AttributeRequest() With {.AttributeTypeId = conf.FreshPlatformReportAttributeTypeId, .AttributeValue = receiptNumber}
            attributes.Add(attributeRequest)
            AssessmentRequest.Attributes = attributes
        Next
        Return AssessmentRequest
    End Function

    ''' <summary>
    ''' Returns a DataSet with the tables Assessments, Attributes, Findings and Images in that
    ''' order, or Nothing if the receipt cannot be opened, has no produce, or anything else throws
    ''' outside the per-produce handling.
    ''' </summary>
    Public Async Function GetInwardsSampleDataForReceipt(inwardsreceiptId As Integer) As Task(Of DataSet)
        Try
            Dim inward As String = String.Empty
            Dim facilityid As Integer = -1
            Dim data As New DataSet

            ' The type lookup is fetched once and reused for every produce id below.
            Dim assesments As System.Data.DataTable = GetAssessmentData()
            Dim assessmentConfigs As New List(Of Integer)

            'Open The Receipt Here (to get facility Id and receipt number)

            Dim receipt As New InwardsReceipt(_sysargs)

            Dim opResult = receipt.OpenRecord(inwardsreceiptId)

            ' Throwing here sends control to the outer Catch, which logs the message and returns
            ' Nothing.
            If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(opResult.ErrorMessage)
            End If
            inward = receipt.InwardsReceiptNumber
            facilityid = receipt.DestinationFacilityId

            'Get all ProduceIDs for this inwards receipt
            assessmentConfigs = receipt.FetchProduceIdsForReceipt

            receipt = Nothing

            ' A receipt with no produce ids also ends in the outer Catch, so the caller gets
            ' Nothing rather than empty tables.
            If assessmentConfigs.Count = 0 Then
                Throw New Exception("No Produce found for receipt.")
            End If

            Dim Table1 As New DataTable("Assessments")
            CreateAssesmentTable(Table1)

            Dim Table2 As New DataTable("Attributes")
            CreateAttributeTable(Table2)

            Dim Table3 As New DataTable("Findings")
            CreateFindingTable(Table3)

            Dim Table4 As New DataTable("Images")
            CreateImagesTable(Table4)

            ' Each produce id gets its own configuration and API request, and a failure inside one
            ' is logged and skipped without stopping the others.
            For Each item In assessmentConfigs
                'Get the facility Specific configuration for the report
                Dim config As New FreshPlatformReportConfiguration(_sysargs)
                Dim openresult As Torvovia.Interfaces.IMethodResult
                With config
                    Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments()
                    ' Type 2, the receipt's destination facility and the produce id together
                    ' select one configuration record.
                    filterArgs.FreshPlatformReportTypeId("=") = 2
                    filterArgs.Facilityid("=") = facilityid
                    filterArgs.ProduceId("=") = item
                    openresult = .OpenRecordWithProperties(filterArgs, {"Facilityid",
                "FreshPlatformAssessmentTypeId",
                "FreshPlatformReportConfigurationId",
                "FreshPlatformFacility",
                "CreatedDateTime"})
                    ' A produce without a matching configuration is logged and skipped, and the
                    ' DataSet is still returned with the other produce's rows.
                    If openresult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        _sysargs.LogError($"Failed to open Quality Config for Inwards Receipt, FacilityId: {facilityid}, ProduceId: {item} combination.")
                        Continue For
                    End If
                End With

                'GET Assessment resutls per produce
                Dim res As AssessmentResult = Await Task.Run(Async Function() Await GetAssessmentAPIData(config, inward))

                ' If the API call returned Nothing, res.Assessments throws, the exception is
                ' logged against this produce id, and any rows already added for it stay in the
                ' tables.
                Try
                    For Each assessment In res.Assessments

                        '----------------
                        'TABLE - ASSESMENT
                        '----------------
                        Dim row As DataRow = Table1.NewRow()
                        If assesments IsNot Nothing AndAlso assesments.Rows.Count > 0 Then
                            ' The description is looked up by the result-level AssessmentTypeId,
                            ' not per assessment, so every assessment in one result gets the same
                            ' text; an empty string is used when the lookup is empty, Nothing, or
                            ' has no matching ID.
                            If (From g In assesments Where CInt(g("ID")) = res.AssessmentTypeId).Count > 0 Then
                                row("AssessmentTypeDescription") = (From s In assesments Where CInt(s("ID")) = res.AssessmentTypeId Select s("Description")).FirstOrDefault
                            Else
                                row("AssessmentTypeDescription") = String.Empty
                            End If
                        Else
                            row("AssessmentTypeDescription") = String.Empty
                        End If

                        row("AssessmentId") = assessment.AssessmentId
                        row("ResultSetItem") = assessment.ResultSetItem

                        ' Images are downloaded one by one and synchronously; a failing download
                        ' throws out to the per-produce Catch, abandoning the rest of this
                        ' produce.
                        If assessment.Images.Count > 0 Then
                            Using wb As New Net.WebClient
                            For Each img In assessment.Images
                                Dim imgRow As DataRow = Table4.NewRow
                                imgRow("AssessmentId") = assessment.AssessmentId
                                imgRow("Image") = wb.DownloadData(img.Filepath)
                                imgRow("Comments") = img.Notes
                                Table4.Rows.Add(imgRow)
                            Next
                            End Using
                        End If

                        ' The assessment row is added only after its images have been downloaded.
                        Table1.Rows.Add(row)

                        '----------------
                        'TABLE - ATTRIBUTES
                        '----------------
                        For Each attr In assessment.Attributes
                            Dim arow As DataRow = Table2.NewRow()
                            arow("AssessmentId") = assessment.AssessmentId
                            arow("AttributeTypeId") = attr.AttributeTypeId
                            arow("AttributeTypeDescription") = attr.AttributeTypeDescription
                            arow("Attribute") = attr.Attribute
                            arow("AttributeTypeSortOrder") = attr.AttributeTypeSortOrder
                            Table2.Rows.Add(arow)
                        Next

                        '----------------
                        'TABLE 3 - FINDINGS
                        '----------------
                        For Each group In assessment.FindingTypeGroups.OrderBy(Function(x) x.FindingTypeGroupSortOrder)
                            ' A null finding is left out before the sort, whose key would
                            ' otherwise dereference it and end this produce's data.
                            For Each find In group.Findings.Where(Function(x) x IsNot Nothing).OrderBy(Function(x) x.FindingTypeSortOrder)
                                If find IsNot Nothing Then
                                    ' Drops findings whose value is Nothing or numerically zero
                                    ' but keeps non-numeric text, so "0" is skipped while "2" and
                                    ' "n/a" are kept; this differs from GetRejectAnalysis, which
                                    ' keeps only numbers above zero.
                                    If find.esr Is Nothing OrElse (IsNumeric(find.esr) AndAlso CInt(find.esr) = 0) Then
                                        Continue For
                                    End If
                                    Dim frow As DataRow = Table3.NewRow()
                                    frow("AssessmentId") = assessment.AssessmentId
                                    frow("FindingTypeGroupDescription") = group.FindingTypeGroupDescription
                                    frow("FindingTypeGroupSortOrder") = group.FindingTypeGroupSortOrder
                                    frow("FindingTypeId") = find.FindingTypeId
                                    frow("FindingTypeDescription") = find.FindingTypeDescription
                                    frow("FindingTypeSortOrder") = find.FindingTypeSortOrder
                                    frow("Finding") = find.esr
                                    frow("FindingValueNumeric") = find.FindingValueNumeric
                                    frow("RuleSetItem") = find.ResultSetItem
                                    Table3.Rows.Add(frow)

                                End If
                                ' Continue For above skips this part too, so images are collected
                                ' only for findings that passed the check; they share the Images
                                ' table with assessment images and can only be told apart there by
                                ' AssessmentId.
                                If find.Images.Count > 0 Then
                                    Using wb As New Net.WebClient
                                    For Each img In find.Images
                                        Dim imgRow As DataRow = Table4.NewRow
                                        imgRow("AssessmentId") = assessment.AssessmentId
                                        imgRow("Image") = wb.DownloadData(img.Filepath)
                                        imgRow("Comments") = img.Notes
                                        Table4.Rows.Add(imgRow)
                                    Next
                                    End Using
                                End If
                            Next
                        Next
                    Next
                Catch ex As Exception
                    _sysargs.LogError($"Assessment Exception for ProduceId {item} : {ex.Message}")
                End Try
            Next

            ' The tables are attached only after every produce id has been processed, in the same
            ' order they were created.
            data.Tables.Add(Table1)
            data.Tables.Add(Table2)
            data.Tables.Add(Table3)
            data.Tables.Add(Table4)
            Return data
        Catch ex As Exception
            ' Reached for failures outside the per-produce Catch, such as the receipt not opening
            ' or having no produce.
            _sysargs.LogError($"Assessment Exception : {ex.Message}")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gets the shared client, logging in on first use, posts the serialized request to
    ''' Quality/AssessmentReport relative to the client's base address, and deserializes the reply;
    ''' a non-success status logs the code and returns Nothing, and any exception, including a
    ''' failed login, logs and returns Nothing.
    ''' </summary>
    Private Async Function GetAssessmentAPIData(config As FreshPlatformReportConfiguration, receiptNumber As String) As Task(Of AssessmentResult)
        Try
            Dim client = Await GetHttpClient()

            Dim timer As New Stopwatch
            timer.Start()
            Dim AssessmentRequest As AssessmentTypeRequest = Me.GetAssessmentTypeRequest(config, receiptNumber)
            Dim responseMessage = Await client.PostAsync("Quality/AssessmentReport",
                                                         New Net.Http.StringContent(JsonConvert.SerializeObject(AssessmentRequest),
                                                 System.Text.Encoding.UTF8, "application/json"))
            timer.Stop()

            If responseMessage.IsSuccessStatusCode Then
                Dim Result = JsonConvert.DeserializeObject(Of AssessmentResult)(Await responseMessage.Content.ReadAsStringAsync)
                Return Result
            Else
                _sysargs.LogError($"Response : {responseMessage.StatusCode}")
                Return Nothing
            End If
        Catch ex As Exception
            _sysargs.LogError($"Exception Thrown : {ex.Message}")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only the first successful call logs in; later calls return the cached client and its token.
    ''' </summary>
    Private Async Function GetHttpClient() As Task(Of Net.Http.HttpClient)

        If _httpClient Is Nothing Then
            Dim client As New Net.Http.HttpClient
            ' Both request paths used with this client are relative, so each resolves against this
            ' base address by the usual Uri rules.
            client.BaseAddress = New Uri(Registry.AppReg(_sysargs).FreshPlatformApiUrl)

            Dim loginReq As New FreshPlatformApiCommunication.LoginRequest() With {.username = "qualityapiuser", .password = "<password>"}
            Dim loginPostResponse = Await client.PostAsync("api/Auth/login",
                                                                New Net.Http.StringContent(JsonConvert.SerializeObject(loginReq),
                                                                                           System.Text.Encoding.UTF8, "application/json"))
            ' A failed login throws here before _httpClient is assigned, so the next call tries to
            ' log in again.
            loginPostResponse.EnsureSuccessStatusCode()
            Dim loginObject = JsonConvert.DeserializeObject(Of FreshPlatformApiCommunication.LoginResponse)(Await loginPostResponse.Content.ReadAsStringAsync)

            ' The token from the login reply becomes the default bearer header, so every later
            ' request on this client sends it without further login.
            client.DefaultRequestHeaders.Authorization = New Net.Http.Headers.AuthenticationHeaderValue("Bearer", loginObject.Token)
            _httpClient = client
        End If

        Return _httpClient

    End Function
End Class
