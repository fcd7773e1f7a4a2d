Imports DorleZa.Reporting

''' <summary>
''' 016 documents: a despatch's consignment note, delivery docket and sales invoice from ReportHelper, and the
''' packout report that CombinedPackoutReportFactory picks, each exported as text by the XtraReports stand-in.
''' </summary>
Public Module Documents

    ''' <summary>
    ''' despatch-documents &lt;despatch id&gt; &lt;folder&gt;: writes the despatch's consignment note, delivery docket and
    ''' sales invoice (ReportHelper, the layouts the settings pick) to the folder as text.
    ''' </summary>
    Public Function DespatchDocuments(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: despatch-documents <despatch id> <folder>")
            Return 2
        End If
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(CInt(args(0))).ThrowIfError()
        IO.Directory.CreateDirectory(args(1))
        Export(ReportHelper.CreateConsignmentNoteReport(sysArgs, CInt(despatch.ID)), IO.Path.Combine(args(1), "consignment-note.txt"))
        Export(ReportHelper.CreateDeliveryDocket(sysArgs, CInt(despatch.ID)), IO.Path.Combine(args(1), "delivery-docket.txt"))
        Export(ReportHelper.CreateSalesInvoiceReport(sysArgs, despatch), IO.Path.Combine(args(1), "sales-invoice.txt"))
        Return 0
    End Function

    ''' <summary>
    ''' packout-report &lt;packrun id&gt; &lt;file&gt;: the combined packout report of the settings' PackoutReportFormatId,
    ''' loaded for the packrun in its final mode, written to the file as text.
    ''' </summary>
    Public Function PackoutReport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: packout-report <packrun id> <file>")
            Return 2
        End If
        Dim report = CombinedPackoutReportFactory.LoadCombinePackoutReport(sysArgs, "Packout", True, False, "")
        Dim packruns As New DataTable()
        packruns.Columns.Add("PackrunID", GetType(Integer))
        packruns.Rows.Add(CInt(args(0)))
        DirectCast(report, XtraReport).DataSource = packruns
        report.LoadReport(CombinedPackoutReportFactory.ReportMode.Final)
        Export(DirectCast(report, XtraReport), args(1))
        Return 0
    End Function

    Private Sub Export(ByVal report As XtraReport, ByVal file As String)
        report.CreateDocument()
        report.ExportToText(file)
        Console.WriteLine(file & ": " & IO.File.ReadAllLines(file).Length & " lines")
    End Sub

End Module
