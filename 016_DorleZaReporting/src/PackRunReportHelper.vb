Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports FormatTypes = DorleZa.BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex

Public Class PackRunReportHelper
    'Function to create a packrun report, ideally we put as much common functionality 
    'into this object just like stock orders

    'system args
    Private mSysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        'there is insufficient to assume this is a delegate for all packruns
        mSysArgs = sysArgs
    End Sub
    ''' <summary>
    ''' Builds the report for the chosen option (1 to 5), with the layout picked by the site's
    ''' packout format. The report comes back through packoutReport. reportTitle may be rewritten
    ''' for the caller. Any exception becomes a Failed result carrying only its message. Information
    ''' and Failed results leave packoutReport as passed in.
    ''' </summary>
    Public Function CreatePackrunReport(ByVal packrunId As Integer, _
                                           ByVal reportType As Integer, _
                                           ByRef packoutReport As DevExpress.XtraReports.UI.XtraReport, _
                                           ByVal skipRejectAnalysis As Boolean, _
                                           ByRef reportTitle As String, _
                                           ByVal rejectAnalysisReport As DataTable) As IMethodResult
        Try
            Select Case reportType
                Case 1
                    Select Case Registry.AppReg(mSysArgs).PackoutReportFormatId
                        Case FormatTypes.AvocadoElviriaBrasaZaquash
                            ' When reject analysis is skipped, this table has only a Description
                            ' column and no rows.
                            Dim sampleTestReport As DataTable = CreateSamplesNumberReport(Not skipRejectAnalysis, packrunId, "Export Squash")
                            Dim extraDetail As DataTable = QualityManagerInterfaceFactory.GetQualityManagerInterface(mSysArgs).GetSampleTestsForPackrun(packrunId, "Average Fruit Count")

                            packoutReport = New RunPackoutReportBrasaZaquash(mSysArgs, rejectAnalysisReport, _
                                                                              sampleTestReport, extraDetail, packrunId)
                        Case FormatTypes.NewZealandFruit
                            ' A packrun counts as finished only once summary records exist. With
                            ' none, an Information result is returned and no report is built.
                            If New PackrunSummary(mSysArgs).RecordCountByPackrunId(packrunId, Now) = 0 Then
                                Return New MethodResult(IMethodResult.MethodResultStatus.Information, _
                                                        "Packrun has not yet been completed. No summary records exist.")
                            End If
                            'if repack, then a plate is extra
                            Dim pr As New BusinessObjects.Packrun(mSysArgs)
                            ' A repack gets its title wrapped with the code of the packrun it
                            ' regrades. If the record cannot be opened, the title is left
                            ' unchanged.
                            If pr.OpenRecord(packrunId).Result = IMethodResult.MethodResultStatus.Successful Then
                                If pr.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Repack Then
                                    reportTitle = String.Format("Regrade {0} (Repack {1})", reportTitle, _
                                                                pr.RegradePackrun.PackrunCode)
                                End If
                            End If
                            ' The last argument is empty here. The combined report under option 3
                            ' passes the original packrun code instead.
                            packoutReport = New RunPackoutReportBRADANOR(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport, "")
                        Case FormatTypes.NormerixLiteSpreadsheet
                            packoutReport = New RunPackoutReport(mSysArgs, packrunId, False, rejectAnalysisReport)
                        Case FormatTypes.CYNETEC
                            packoutReport = New RunPackoutReportCYNETEC(mSysArgs, packrunId, False, rejectAnalysisReport)
                        Case FormatTypes.Lanlebex
                            packoutReport = New PackingStationPackoutReport(mSysArgs, packrunId, rejectAnalysisReport)
                        Case FormatTypes.EvtaLia
                            If New PackrunSummary(mSysArgs).RecordCountByPackrunId(packrunId, Now) = 0 Then
                                Return New MethodResult(IMethodResult.MethodResultStatus.Information, _
                                                        "Packrun has not yet been completed. No summary records exist.")
                            End If
                            packoutReport = New RunPackoutReportEvtaLia(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)
                        Case FormatTypes.FensaLinPackaging
                            packoutReport = New RunPackoutReportObvaro(mSysArgs, packrunId, False, rejectAnalysisReport)
                        Case FormatTypes.BelneFen
                            packoutReport = New RunPackoutReportBelneFen(mSysArgs, packrunId, False, rejectAnalysisReport)
                        Case FormatTypes.BelvarexPackaging
                            packoutReport = New RunPackoutReportCp(mSysArgs, packrunId, False, rejectAnalysisReport)
                        Case FormatTypes.ObvaroOverpack
                            packoutReport = New RunPackoutReportOverpack(mSysArgs, packrunId, False, rejectAnalysisReport)
                        Case FormatTypes.DalvatroStandard
                            packoutReport = New RunPackoutReportDalvaTroStandard(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)
                        Case FormatTypes.DalvatroIxrolio
                            packoutReport = New RunPackoutReportDalvaTroIxrolio(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)
                        Case FormatTypes.DalvatroVelralin
                            packoutReport = New RunPackoutReportDalvaTroVelralin(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)
                        Case FormatTypes.DalvaTroDorviVia
                            packoutReport = New RunPackoutReportDalvaTroDorviVia(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)
                        Case FormatTypes.ANT
                            packoutReport = New RunPackoutReportANT(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)
                        Case FormatTypes.FenmeBex
                            packoutReport = New RunPackoutReportFenmeBex(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport, "")
                        Case FormatTypes.ObvoToRun
                            packoutReport = New RunPackoutReportObvoToRun(mSysArgs, packrunId, rejectAnalysisReport)
                        Case FormatTypes.EVRETO
                            ' This layout always uses its own fixed title and ignores reportTitle.
                            packoutReport = New RunPackoutReportEVRETO(mSysArgs, New List(Of Integer) From {packrunId}, "Packout Report", rejectAnalysisReport)
                        Case FormatTypes.ASP
                            packoutReport = New RunPackoutReportASP(mSysArgs, New List(Of Integer) From {packrunId}, reportTitle, rejectAnalysisReport)

                        Case Else
                            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Please select a valid packout report format.")

                    End Select

                Case 2
                    ' NewZealandFruit and EvtaLia skip the completion check and pass
                    ' includeSummary False; every other format needs summary records first.
                    Dim includeSummary As Boolean = True

                    'if its BRADANOR do not include summary as it calculates from individual
                    If (Registry.AppReg(mSysArgs).PackoutReportFormatId = FormatTypes.NewZealandFruit) Or _
                        (Registry.AppReg(mSysArgs).PackoutReportFormatId = FormatTypes.EvtaLia) Then
                        includeSummary = False

                    End If

                    If includeSummary Then
                        If New PackrunSummary(mSysArgs).RecordCountByPackrunId(packrunId, Now) = 0 Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Information, _
                                                    "Packrun has not yet been completed. No summary records exist.")
                        End If
                    End If

                    ' The format is read again from the registry for each comparison. The reject
                    ' table is always Nothing for this option.
                    If Registry.AppReg(mSysArgs).PackoutReportFormatId = FormatTypes.FensaLinPackaging Then
                        packoutReport = New RunPackoutReportObvaro(mSysArgs, packrunId, True, Nothing)
                    ElseIf Registry.AppReg(mSysArgs).PackoutReportFormatId = FormatTypes.BelneFen Then
                        packoutReport = New RunPackoutReportBelneFen(mSysArgs, packrunId, True, Nothing)
                    Else
                        packoutReport = New RunPackoutReport(mSysArgs, packrunId, includeSummary, Nothing)
                    End If

                Case 3
                    'for BRADANOR, report for current packrun, followed by regrades containing any regrade packruns
                    If New PackrunSummary(mSysArgs).RecordCountByPackrunId(packrunId, Now) = 0 Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Information, _
                                                "Packrun has not yet been completed. No summary records exist.")
                    End If

                    'get a list of packrun ids - current and regrades and repacks
                    Dim pr As New DorleZa.BusinessObjects.Packrun(mSysArgs)

                    ' The exception is caught below and returned as a Failed result.
                    If pr.OpenRecord(packrunId).Result <> IMethodResult.MethodResultStatus.Successful Then
                        'critical
                        Throw New Exception(String.Concat("Unable to open packrun ", packrunId))

                    End If

                    Dim packrunList As New List(Of Integer)

                    'will change this to a packrun title
                    Dim reportTitleRtf = "Final Packout Report"

                    'if repack is selected, then the reporttitle is rtf and we need to 
                    'modify it. the passed in packrun could be a repack. we want to get the 
                    'original packrun so we can loop through all the regrades, and then
                    'set the report title to the underlying code, e.g. 1q6rtdit1979.r1

                    If pr.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Repack Then
                        'reassign pr
                        pr = pr.RegradePackrun
                        ' pr now points at the original packrun, so the title carries the original
                        ' code, not the repack's.
                        reportTitleRtf = String.Format("{0} (Repack {1})", _
                                                       reportTitleRtf, _
                                                       pr.PackrunCode)
                    End If

                    ' The original goes first so that its report leads the combined document.
                    packrunList.Add(pr.ID)

                    'now loop through regrades
                    For Each regradeId In pr.RegradePackruns.Select(Function(p) CInt(p.ID))
                        packrunList.Add(regradeId)

                    Next
                    'create the actual packrun report

                    'loop through individual regrades to create maxi document 
                    'will put the regrades at the end
                    Dim comboReport = New XtraReport
                    ' This builds the combined report over the original and all its regrades. Its
                    ' pages go after the individual reports.
                    Dim reportInstance = New RunPackoutReportBRADANOR(mSysArgs, packrunList, reportTitleRtf, Nothing, pr.PackrunCode)
                    ' Pages are only filled once CreateDocument has run, so each report must be
                    ' generated before its pages are copied.
                    reportInstance.CreateDocument()


                    For Each pid In packrunList
                        Dim r As New XtraReport
                        Dim reportTitleRegradeRichText = "Packout Report"
                        ' The original packrun is first in the list, so it keeps the caller's
                        ' title. Each regrade overwrites reportTitle, and the caller sees the last
                        ' value because it is ByRef.
                        If pr.ID <> pid Then
                            'only do this if we are not processing the current packrun
                            'if we are processing a regrade then rtf becomes repacked
                            reportTitle = String.Format("Regrade {0} (Repack {1})", _
                                                           reportTitleRegradeRichText, _
                                                           pr.PackrunCode)
                        End If
                        r = New RunPackoutReportBRADANOR(mSysArgs, New List(Of Integer) From {pid}, reportTitle, Nothing, "")
                        r.CreateDocument()
                        ' Pages are appended in list order, so the combined document follows the
                        ' original-then-regrades order of packrunList.
                        comboReport.Pages.AddRange(r.Pages)

                    Next
                    comboReport.Pages.AddRange(reportInstance.Pages)

                    'set the report as the collection
                    packoutReport = comboReport


                Case 4
                    'Grower packout report
                    Dim r As New DorleZa.Reporting.GrowerPackoutReport(mSysArgs, "Interim Packout Report")

                    Dim ca As New DorleZa.BusinessObjects.ReportDataFactory.PackrunReportCriteriaArguments
                    With ca
                        ' Criteria are keyed by comparison operator; direct supply is forced to
                        ' Yes.
                        .PackrunId("=") = packrunId
                        'directsupply is always included no option from screen
                        .ShowDirectSupply("=") = Torvovia.Core.Data.YesNoAnyState.Yes
                    End With

                    r.DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetPackrunReportDataSource(mSysArgs, ca)

                    packoutReport = r

                ' Option 5 exists only for the ObvoToRun format. Any other format throws, and the
                ' throw ends as a Failed result.
                Case 5
                    Select Case Registry.AppReg(mSysArgs).PackoutReportFormatId
                        Case FormatTypes.ObvoToRun
                            packoutReport = New RunPackoutReportRicePresize(mSysArgs, packrunId, rejectAnalysisReport)
                        Case Else
                            'Critical
                            Throw New Exception("Packrun Report format not supported.")

                    End Select


                Case Else
                    'critical
                    Throw New Exception("Packrun Report format not supported.")

            End Select

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Builds one row per sample test method description, with one Decimal column per fruit index
    ''' plus an Average. When includeRejectAnalysis is False, the table has the Description column
    ''' only.
    ''' </summary>
    Private Function CreateSamplesNumberReport(ByVal includeRejectAnalysis As Boolean, _
                                              ByVal packrunId As Integer, _
                                              ByVal sampleTestType As String) As DataTable
        Dim reportTable As New DataTable

        Dim columnHeadings As New DataTable
        columnHeadings.Columns.Add("Description", GetType(System.String))

        'rejects analysis
        If includeRejectAnalysis Then

            'get sample test method we are reporting on
            reportTable = QualityManagerInterfaceFactory.GetQualityManagerInterface(mSysArgs).GetSampleTestsForPackrun(packrunId, sampleTestType)

            Dim sampleValues As New Dictionary(Of String, List(Of KeyValuePair(Of String, Decimal)))
            'rows will be 
            'CO Average Diameter, Class1, 48.21
            'CO Average Diameter, Class3, 19.22

            'column headings will be
            'Class1, Class2, Class3

            reportTable = New DataView(reportTable) With {.Sort = "FruitIndex asc, SampleTestMethodId asc"}.ToTable()
            'group the rows by sampletestmethoddescription
            'that will result in two rows
            'Group by fruitindex within
            'there will be two records per sampleTestMethodGroup (Class1,class3) (class1,class3)
            For Each groupSampleTestMethod In reportTable.AsEnumerable.GroupBy(Function(row) row("SampleTestMethodDescription"))
                'by descrption 
                'KeyValuePair created, this will contain the fruitindex, and value (class1, 48.44)
                Dim sampleValue As New KeyValuePair(Of String, Decimal)
                ' Only the last row for each fruit index is kept. A DBNull value counts as 0.
                For Each fi In groupSampleTestMethod.GroupBy(Function(row) row("FruitIndex"))
                    'assume there is only one row. If more than one, take the last one
                    For Each r In fi

                        sampleValue = New KeyValuePair(Of String, Decimal) _
                            (CStr(fi.Key), _
                             CDec(If(IsDBNull(r.Item("ItemValue")), 0, r.Item("ItemValue"))))
                    Next
                    'now add to dictionary 
                    If sampleValues.Keys.Contains(CStr(groupSampleTestMethod.Key)) Then
                        sampleValues(CStr(groupSampleTestMethod.Key)).Add(sampleValue)
                    Else
                        sampleValues.Add(CStr(groupSampleTestMethod.Key), New List(Of KeyValuePair(Of String, Decimal)) From {sampleValue})

                    End If
                    'finally add the column from the report
                    If Not columnHeadings.Columns.Contains(CStr(fi.Key)) Then
                        ' A method with no reading for some fruit index leaves that cell DBNull.
                        columnHeadings.Columns.Add(CStr(fi.Key), GetType(Decimal))

                    End If
                Next
            Next

            'now complete the reporting table
            columnHeadings.Columns.Add("Average")

            For Each sampleTestMethod In sampleValues.Keys
                Dim sampleRow = columnHeadings.NewRow
                Dim average As Decimal = 0
                sampleRow.Item("Description") = sampleTestMethod
                'loop through sample column number header and set value
                For Each v In sampleValues(sampleTestMethod)
                    average += v.Value
                    sampleRow(v.Key) = v.Value
                Next
                ' The average is taken over the fruit indexes the method has, with nulls counted
                ' as 0. For example, 48.21 and 19.22 give 33.715. The count is never zero because
                ' each list starts with one entry.
                sampleRow.Item("Average") = average / sampleValues(sampleTestMethod).Count
                'add to the table
                columnHeadings.Rows.Add(sampleRow)

            Next

        End If
        Return columnHeadings

    End Function

    ''' <summary>
    ''' Returns Nothing when includeRejectAnalysis is False. Otherwise it returns the quality
    ''' manager rows plus a SamplePercentage column. The missing-description exception is not caught
    ''' here and reaches the caller.
    ''' </summary>
    Public Function CreateRejectAnalysisReport(ByVal includeRejectAnalysis As Boolean, ByVal packrunId As Integer, reportFormat As Integer) As DataTable
        'construct a datatable
        Dim datadata As New DataTable
        'rejects analysis
        If includeRejectAnalysis Then
            Dim qmInterface = QualityManagerInterfaceFactory.GetQualityManagerInterface(mSysArgs)

            'get reject analysis need a packaging supply device number, background metadata and the actual product name
            Dim packrunCode As String = ""

            Dim cPackrun As New Packrun(mSysArgs)
            ' If the packrun cannot be opened, the lookup below runs with an empty code.
            If cPackrun.OpenRecord(packrunId).Result = IMethodResult.MethodResultStatus.Successful Then
                packrunCode = cPackrun.PackrunCode
            End If
            cPackrun = Nothing

            Dim SampleTypeDescription As String = Registry.AppReg(mSysArgs).SampleTypeDescription
            ' The description is only required when the fresh platform quality module is off.
            If String.IsNullOrEmpty(SampleTypeDescription) AndAlso Not Registry.AppReg(mSysArgs).UseFreshPlatformQuality Then
                'critical
                Throw New Exception("Please set a Sample Type Description in Quality Manager Settings.")
            End If


            'select by sampleTime ( between benchmark return) 
            Select Case reportFormat
                ' The squash format groups rejects by sample time; every other format uses the
                ' plain analysis. The format comes from the argument, not the registry.
                Case FormatTypes.AvocadoElviriaBrasaZaquash
                    datadata = qmInterface.
               GetRejectAnalysisByTimeForPackrun(packrunCode, _
                                                 SampleTypeDescription)

                Case Else
                    datadata = qmInterface.
                GetRejectAnalysis(packrunCode, _
                                  SampleTypeDescription)
            End Select


            Dim totalQuantity As Integer = 0
            ' With no rows, the total stays 0 and the loop below does nothing.
            If datadata.Rows.Count > 0 Then
                totalQuantity = datadata.AsEnumerable().Sum(Function(s) CInt(s("Quantity")))
            End If

            Dim dc As New DataColumn("SamplePercentage", GetType(Decimal))
            ' The column is added after the query, so every row starts at 0 until it is set below.
            dc.DefaultValue = 0
            datadata.Columns.Add(dc)
            For Each r As DataRow In datadata.Rows

                r("Quantity") = String.Format(r("Quantity"), "#")
                ' Each row's share of all sampled quantity: 15 of a total 60 gives 25.
                If totalQuantity <> 0 Then
                    r("SamplePercentage") = String.Format("{0:#,0.00}", CDec(r("Quantity") / totalQuantity) * 100)
                End If

            Next

            qmInterface = Nothing

            'set the return object
            Return datadata

        Else
            Return Nothing

        End If

    End Function

End Class
