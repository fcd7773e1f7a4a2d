' Builds, fills and sends the application's despatch and order documents as DevExpress reports,
' using shared methods on a single class that keeps no fields. Most Create methods read layout
' flags from Registry.AppReg, choose a report type, fetch a DataTable from a view or
' ReportDataFactory, and bind it with DataMember cleared and DataAdapter set to Nothing. The Email
' methods check the despatch or order and pick a recipient address. They then either store an
' EmailBacklog record or build the report and hand it to ReportEmailer, and they return any
' exception text as an UnsuccessfulTellUser result. The Print methods either send a PDF to a cloud
' printer or print to a network share, and report failure through a ByRef message. Sales invoice
' reports pass through OnGenerateReport before CreateDocument, so an unapproved invoice carries a
' draft watermark in its built pages.
Imports DevExpress.XtraRichEdit
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.Reporting.Reports
Imports DorleZa.Reporting.Documents
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraCharts
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports DorleZa.Reporting.Reports.ConsignmentNote

''' <summary>
''' Every method is Shared and the class holds no state, so each call reads the registry afresh.
''' Call order matters only where one method needs another's setup, such as SetOrganisationDetails
''' needing the report's data source set first.
''' </summary>
Public Class ReportHelper


    ''' <summary>
    ''' Chooses only the recipient in EmailConsignmentNote and EmailExportConsignmentNote.
    ''' TransportCompany sends to the despatch's local transport company, Customer to the customer's
    ''' invoicing address, and Facility to the order facility's entity email. The layout still comes
    ''' from the registry flags.
    ''' </summary>
    Public Enum ConsignmentNoteFormatIndex
        TransportCompany = 0
        Customer = 1
        Facility = 2
    End Enum

    ''' <summary>
    ''' Chooses the layout in EmailDeliveryDocket. PDL and FoodStuffs both build a PdlDeliveryDocket
    ''' with the matching value of that class's own enum, while Standard goes through
    ''' CreateDeliveryDocket and its registry-driven choice.
    ''' </summary>
    Public Enum DeliveryDocketFormatIndex
        PDL = 0
        FoodStuffs = 1
        Standard = 2
    End Enum

    'Sets the text of requested label
    Public Shared Sub SetLabelText(report As XtraReport, labelName As String, labelText As String)

        Try
            ' FindControl with True searches nested bands as well. If no control has that name, or
            ' the control is not an XRLabel, TryCast yields Nothing and the assignment throws. The
            ' empty Catch turns that into a no-op, so the caller gets no sign that the label was
            ' absent.
            Dim label As XRLabel = TryCast(report.FindControl(labelName, True), XRLabel)
            label.Text = labelText
        Catch ex As Exception
        End Try

    End Sub

    'Sets the image of requested picture box
    Public Shared Sub SetPictureBoxImage(report As XtraReport, pictureBoxName As String, boxImage As System.Drawing.Image)

        Try
            ' Unlike TryCast above, CType throws InvalidCastException when the named control is
            ' not a picture box. That case and a missing control both end in the empty Catch and
            ' leave the report unchanged.
            Dim pictureBox As XRPictureBox = CType(report.FindControl(pictureBoxName, True), XRPictureBox)
            pictureBox.Image = boxImage
        Catch ex As Exception
        End Try

    End Sub

    'Converts a byte array to an image
    Public Shared Function ByteArrayToImage(byteArray As Byte()) As System.Drawing.Image
        ' The MemoryStream is not disposed here, which fits GDI+'s need for the source stream to
        ' stay open as long as the image lives. Bytes that are not a recognised image format make
        ' FromStream throw, and that exception is not caught here.
        Return System.Drawing.Image.FromStream(New IO.MemoryStream(byteArray))
    End Function


    'Sets Orgianisation Details
    Public Shared Sub SetOrganisationDetails(sysArgs As Torvovia.Interfaces.ISystemArguments, report As XtraReport)

        ' Label name and text pairs are collected first and applied in one loop at the end, so
        ' both sources (the despatch's source facility or the registry) feed the same
        ' label-setting code.
        Dim detailsDic As New Dictionary(Of String, String)

        'Get marketer details
        Dim sourceFacility As New BusinessObjects.Facility(sysArgs)
        Dim despatch As New Despatch(sysArgs)
        ' The report's DataSource must already hold the data when this is called, because the
        ' despatch is found from the first row's DespatchRef. With no table, no DespatchRef column
        ' or no rows, the facility is never opened, its ID stays unset and the registry branch
        ' below is used.
        Dim dt As DataTable = report.DataSource
        If Not dt Is Nothing AndAlso dt.Columns.Contains("DespatchRef") AndAlso dt.Rows.Count > 0 Then
            despatch.OpenRecordByDespatchRef(dt.Rows(0)("DespatchRef"))
            sourceFacility.OpenRecord(despatch.SourceFacilityId)
        End If
        ' A facility supplies the details only when it was actually opened (ID above zero) and is
        ' flagged to supply details for documents. In every other case the organisation details
        ' come from the application registry.
        If sourceFacility.ID > 0 AndAlso sourceFacility.UseDetailsForDocs Then
            With sourceFacility
                detailsDic.Add("lblOrganisationName", .RepName)
                ' Splits a multi-line address into at most three labels, and only the first three
                ' pieces are used. With exactly two lines, index 2 throws and the Catch blanks the
                ' third label. For example, a two-line address fills lblOrgAddress1 and
                ' lblOrgAddress2 and leaves lblOrgAddress3 empty.
                If .ReportAddress.Contains(vbCrLf) Then
                    detailsDic.Add("lblOrgAddress1", .ReportAddress.Split(vbCr)(0))
                    detailsDic.Add("lblOrgAddress2", .ReportAddress.Split(vbCr)(1))
                    Try
                        detailsDic.Add("lblOrgAddress3", .ReportAddress.Split(vbCr)(2))
                    Catch ex As Exception
                        detailsDic.Add("lblOrgAddress3", "")
                    End Try
                Else
                    ' A single-line address fills only the first label and sets the other two to
                    ' empty strings, so they print nothing instead of their designed text.
                    detailsDic.Add("lblOrgAddress1", .ReportAddress)
                    detailsDic.Add("lblOrgAddress2", "")
                    detailsDic.Add("lblOrgAddress3", "")
                End If
                detailsDic.Add("lblOrganisationPhone", .Phone)
                detailsDic.Add("lblOrganisationFax", .Fax)
                detailsDic.Add("lblOrganisationEmail", .Email)
                detailsDic.Add("lblOrganisationAbnNumber", .AbnNumber)
                detailsDic.Add("lblOrganisationGstNumber", .GstNumber)
                detailsDic.Add("lblOrganisationWebsite", .WebAddress)
                detailsDic.Add("lblAlternativeOrgEmail", .Email)  'For business units that process despatches each with their own ABN
            End With
        Else
            ' The registry branch also sets lblAlternativeOrgAbnNumber, which the facility branch
            ' never adds. When a facility is the source, that label keeps whatever text the layout
            ' gave it.
            Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
            detailsDic.Add("lblOrganisationName", appReg.OrganisationName)
            detailsDic.Add("lblOrgAddress1", appReg.OrganisationAddressOne)
            detailsDic.Add("lblOrgAddress2", appReg.OrganisationAddressTwo)
            detailsDic.Add("lblOrgAddress3", appReg.OrganisationAddressThree)
            detailsDic.Add("lblOrganisationPhone", appReg.OrganisationPhone)
            detailsDic.Add("lblOrganisationFax", appReg.OrganisationFax)
            detailsDic.Add("lblOrganisationEmail", appReg.OrganisationEmail)
            detailsDic.Add("lblOrganisationAbnNumber", appReg.OrganisationAbnNumber)
            detailsDic.Add("lblOrganisationGstNumber", appReg.OrganisationGstNumber)
            detailsDic.Add("lblOrganisationWebsite", appReg.OrganisationWebsite)
            detailsDic.Add("lblAlternativeOrgEmail", appReg.AlternativeOrganisationEmail)
            detailsDic.Add("lblAlternativeOrgAbnNumber", appReg.AlternativeOrganisationAbnNo)
        End If
        'Set the labels
        For Each item As KeyValuePair(Of String, String) In detailsDic
            ' Each label is set inside its own Try, so one failure does not stop the rest, and
            ' labels the layout lacks are skipped by the Nothing check. Dictionary.Add would throw
            ' on a duplicate key, but each branch adds every key only once.
            Try
                Dim label As XRLabel = Nothing
                label = TryCast(report.FindControl(item.Key, True), XRLabel)
                If Not label Is Nothing Then
                    label.Text = item.Value
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Marketer details replace the organisation details only when three conditions all hold: the
    ''' registry enables marketers, a marketer is given, and that marketer is flagged for despatch
    ''' documents. Otherwise the call falls through to SetOrganisationDetails, which needs
    ''' report.DataSource already set.
    ''' </summary>
    Public Shared Sub SetMarketerDetails(sysArgs As Torvovia.Interfaces.ISystemArguments, report As XtraReport, marketer As Marketer)
        If Not Registry.AppReg(sysArgs).UseMarketer OrElse marketer Is Nothing OrElse Not marketer.UseDetailsForDespatchDocuments Then
            SetOrganisationDetails(sysArgs, report)
            Return
        End If

        ' Setup marketer details for reports.
        Dim marketerDetailsDic As New Dictionary(Of String, String)
        With marketer
            marketerDetailsDic.Add("lblOrganisationName", .MarketerDescription)
            marketerDetailsDic.Add("lblOrganisationPhone", .Phone)
            marketerDetailsDic.Add("lblOrganisationFax", .Fax)
            marketerDetailsDic.Add("lblOrganisationEmail", .Email)
            marketerDetailsDic.Add("lblOrganisationAbnNumber", .AbnNumber)
            marketerDetailsDic.Add("lblOrganisationGstNumber", .GstNumber)

            ' Unlike SetOrganisationDetails, this splits on the full CR LF pair, and Math.Min caps
            ' the loop at three lines. A five-line address fills lblOrgAddress1 to 3 with its
            ' first three lines. A two-line address fills only labels 1 and 2 and leaves label 3
            ' as designed. An empty address still yields one empty piece, which blanks
            ' lblOrgAddress1.
            Dim addresses As List(Of String) = .ReportAddress.Split(New String() {vbCrLf}, StringSplitOptions.None).ToList()
            For i As Integer = 0 To Math.Min(addresses.Count - 1, 2)
                marketerDetailsDic.Add("lblOrgAddress" & (i + 1), addresses(i))
            Next
        End With

        ' There is no Nothing check here. A label missing from the layout makes the assignment
        ' throw, and the per-item Catch moves on to the next one. The website, alternative email
        ' and alternative ABN labels are not written by this path.
        For Each item As KeyValuePair(Of String, String) In marketerDetailsDic
            Try
                Dim label As XRLabel = TryCast(report.FindControl(item.Key, True), XRLabel)
                label.Text = item.Value
            Catch ex As Exception
            End Try
        Next
    End Sub


    'Sets Orgianisation Details
    Public Shared Sub SetOrganisationBankDetails(sysArgs As Torvovia.Interfaces.ISystemArguments, report As XtraReport)

        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)

        Try
            ' Splits the registry bank details on CR LF and writes at most the first three lines
            ' into lblOrganisationBankDetails1 to 3. Four lines fill all three labels and the
            ' fourth line is dropped; two lines fill labels 1 and 2 only.
            Dim myWords As String() = Split(appReg.BankDetails, vbCrLf)
            Dim labelCount As Integer = 3

            If myWords.Count < 3 Then
                labelCount = myWords.Count
            End If

            ' The whole loop sits inside one Try. If a label is missing, its assignment throws and
            ' the remaining labels are left unset too, unlike the per-label handling in the
            ' methods above.
            For i As Integer = 1 To labelCount
                Dim label As XRLabel = TryCast(report.FindControl(String.Format("lblOrganisationBankDetails{0}", i), True), XRLabel)
                label.Text = myWords(i - 1)
            Next

        Catch ex As Exception
        End Try

    End Sub

    'Generate the Pallet Tags report for the given despatch
    Public Shared Function CreatePalletTag(sysArgs As Torvovia.Interfaces.ISystemArguments, dispatchId As Integer) As XtraReport

        ' Pallet tags read the delivery docket data source for the despatch, narrowed by an
        ' IsAllocated filter parameter set to True.
        Dim report As New PalletTag(sysArgs)

        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments
        args.DespatchId = dispatchId
        args.FilterParameters.Add(New FilterParameter("IsAllocated", True))
        report.DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetDeliveryDocketDataSource(sysArgs, args)
        report.DataMember = String.Empty


        'Attach a datasource (to allow for report user defined fields).
        report.DataMember = Nothing

        ' Returned without CreateDocument, so the pages are built later, when the caller previews,
        ' prints or exports the report.
        Return report

    End Function

    'Generate the Bill of Lading report for the given despatch
    Public Shared Function CreateBillofLading(sysArgs As Torvovia.Interfaces.ISystemArguments, dispatchId As Integer) As XtraReport

        Dim report As XtraReport = Nothing
        Dim appReg = Registry.AppReg(sysArgs)

        ' When UseRiceDocs is set, the rice layout and view are used and the report is told
        ' whether a kilogram line exists. Otherwise the standard bill of lading layout reads its
        ' own view.
        If appReg.UseRiceDocs Then
            Dim args As New vw_RiceBillOfLading.FilterArguments()
            args.DespatchId = dispatchId
            Dim data As DataTable = New vw_RiceBillOfLading(sysArgs, Nothing).ListAsDataTable(args)

            Dim hasKgLine As Boolean = False
            ' The first row's HasKgLine value decides for the whole report. An empty result leaves
            ' hasKgLine False, and the report is still created with an empty table.
            If data.Rows.Count > 0 AndAlso data.Rows(0).NzInt("HasKgLine") <> 0 Then hasKgLine = True

            ' The rice report gets the despatch id and the flag through its constructor, and the
            ' table through the object initialiser.
            report = New RiceBillOfLading(sysArgs, dispatchId, hasKgLine) With {.DataSource = data}
        Else

            'Setup the report
            report = New SELRETORBillOfLading(sysArgs, dispatchId)

            'Get the required data
            Dim args As New vw_SELRETORBillOfLading.FilterArguments()
            args.DespatchId = dispatchId
            Dim data As DataTable = New vw_SELRETORBillOfLading(sysArgs, Nothing).ListAsDataTable(args)
            report.DataSource = data
            report.DataMember = String.Empty

            'Attach a datasource (to allow for report user defined fields).
            report.DataMember = Nothing
        End If

        Return report

    End Function

    Public Shared Function EmailBillofLading(sysArgs As Torvovia.Interfaces.ISystemArguments, report As XtraReport, dispatchid As Integer) As Torvovia.Interfaces.IMethodResult


        ' Every failure below is caught at the end, including the explicit validation throws, and
        ' returned as UnsuccessfulTellUser with the exception text for the caller to show. Nothing
        ' is thrown out of this method.
        Try
            'Init
            Dim subject As String
            Dim body As String
            Dim emailAddress As String = String.Empty
            Dim despatch As New Despatch(sysArgs)
            ' The despatch record is opened only to validate it and to build the subject; the
            ' email attachment is the report the caller passed in.
            If despatch.OpenRecord(dispatchid).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New Exception("Unable to open dispatch record.")
            ' The report must carry a DataTable with at least one row. OrElse stops before the
            ' cast when the report is Nothing. A data source that is not a DataTable makes CType
            ' throw, and that also ends in the returned result.
            If report Is Nothing OrElse CType(report.DataSource, DataTable).Rows.Count = 0 Then Throw New Exception("Unable to email Bill of Lading report contains no data.")


            subject = $"Bill of Lading - {despatch.DespatchRef}"
            body = $"Bill of Lading - {despatch.DespatchRef}"


            ' A despatch counts as empty only when it has neither despatched nor allocated
            ' pallets; either kind alone is enough to allow the send.
            If despatch.DespatchPallets.Count = 0 AndAlso despatch.DespatchAllocatePallets.Count = 0 Then
                Throw New Exception("Despatch is empty, cannot email Bill of Lading.")
            Else
                ' The recipient is the order customer's invoicing email. A customer id of zero or
                ' less, or an empty address, stops the send with a message naming the problem.
                If despatch.Order.CustomerId <= 0 Then
                    Throw New Exception("Customer must be set for this despatch to email the Bill of Lading.")
                Else
                    emailAddress = despatch.Order.Customer.GetEmailForInvoicing()

                    If String.IsNullOrEmpty(emailAddress) Then Throw New Exception($"Email address not set for Customer {despatch.Order.Customer.Entity.EntityName}")
                End If
            End If

            ' Is email backlog enabled?
            If Registry.AppReg(sysArgs).UseEmailBacklog Then
                ' In backlog mode the report object is not used at all. Only the report type,
                ' despatch id, body, subject, recipient and the current user's email go to
                ' EmailBacklog.CreateRecord, and its result is returned unchanged.
                Return EmailBacklog.CreateRecord(sysArgs, BusinessObjects.Util.ReportType.BillofLading, CInt(despatch.ID), body, subject, "", emailAddress, Registry.UserReg(sysArgs).UserEmail, EmailBacklog.Type.Dispatch)
            Else
                ' Direct send: ReportEmailer attaches the given report. The two empty strings
                ' leave the extra message text and the last address argument blank, whereas
                ' EmailOrderDocument passes the user's email in that last position.
                Dim emailer As New ReportEmailer(sysArgs)
                emailer.EmailReport(report, body, "", subject, emailAddress, "")
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnsuccessfulTellUser, ex.Message)
        End Try


    End Function

    'Generate the Consignment Note report for the given despatch
    Public Shared Function CreateConsignmentNoteReport(sysArgs As Torvovia.Interfaces.ISystemArguments, dispatchId As Integer, Optional allocatedData As Boolean = False) As XtraReport
        Dim report As XtraReport
        Dim args As FilterArguments

        ' Every flag is read once into a local, so the layout choice and the data source choice
        ' below see the same values.
        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
        Dim useDollarPackingStationDocuments As Boolean = appReg.UsePackingStationDocs
        Dim obneTia As Boolean = appReg.UseObneTiaConsignmentNote
        Dim useFCDocs As Boolean = appReg.UseCalsaVelConsignmentNote
        Dim useAvoDocs As Boolean = appReg.UseEvtaLiaDocuments
        Dim useBelneFenFruitDocs As Boolean = appReg.UseBelneFenFruitDocs
        Dim useLanmeriaDocs As Boolean = appReg.UseLanmeriaDocs
        Dim useSelriVelDocs As Boolean = appReg.UseSelriVelDocuments
        Dim usePridaRoDocs As Boolean = appReg.UsePridaRoDocuments
        Dim useDalvatroDocs As Boolean = appReg.UseDalvaTroDocuments
        Dim selroLiaDocs As Boolean = appReg.SelroLiaDocuments
        Dim useJalsalinDocs As Boolean = appReg.UseJalsalinDocuments
        Dim useSytetraDocs As Boolean = appReg.UseSytetraDocuments
        Dim useEvrenexDocs As Boolean = appReg.UseEvrenexDocuments
        Dim useGalnoZoDocs As Boolean = appReg.UseGalnoZosDocs

        Dim logToFile As Boolean = appReg.EnableDispatchReportLogging
        Dim filePath As String = appReg.DispatchReportLoggingFolder

        Try
            ' Logging is best effort. If writing the log file fails, the failure goes to LogError
            ' and report creation carries on.
            If logToFile Then sysArgs.LogErrorToFile(filePath & "\" & "DispatchDocumentLogFile", True, Now.ToString & " - Creating Consignment Note.." & vbCrLf)
        Catch ex As Exception
            sysArgs.LogError("Could not write to Dispatch Document Log filepath:" & ex.Message)
        End Try

        ' Packing station layouts use consignment note criteria; every other layout uses delivery
        ' docket criteria. Both are keyed by the despatch id, and args is typed as the
        ' FilterArguments base so one variable can hold either.
        If useDollarPackingStationDocuments Then
            args = New DorleZa.BusinessObjects.ReportDataFactory.ConsignmentNoteCriteriaArguments
            CType(args, DorleZa.BusinessObjects.ReportDataFactory.ConsignmentNoteCriteriaArguments).DespatchId = dispatchId
            report = New PackingStationConsignmentNote(sysArgs)
        Else
            args = New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments
            CType(args, DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments).DespatchId = dispatchId

            ' When several flags are set, the first true branch in this chain wins; for example,
            ' UseObneTiaConsignmentNote beats every flag below it. The plain Or evaluates both
            ' sides, which makes no difference for Boolean locals.
            If obneTia Then
                report = New ObneTiaConsignmentNote(sysArgs, dispatchId)
            ElseIf useFCDocs Or useAvoDocs Then
                report = New ConsignmentTransportNoteCalsaVel(sysArgs, dispatchId)
            ElseIf useSelriVelDocs Then
                report = New SelriVelConsignmentNote(sysArgs, dispatchId)
            ElseIf usePridaRoDocs Then
                report = New PridaRoConsignmentNote(sysArgs, dispatchId)
            ElseIf useDalvatroDocs Or selroLiaDocs Or useJalsalinDocs Then
                ' This shared layout receives False as its third argument here, while
                ' CreateExportConsignmentNoteReport passes True. allocatedData is passed through
                ' in both places.
                report = New DalvaTroConsignmentNote(sysArgs, dispatchId, False, allocatedData)
            ElseIf useSytetraDocs Then
                report = New ConsignmentNoteSytetra(sysArgs, dispatchId)
            ElseIf useEvrenexDocs Then
                report = New ConsignmentTransportNoteEvrenex(sysArgs, dispatchId)
            ElseIf useBelneFenFruitDocs Or useLanmeriaDocs Then
                report = New ConsignmentTransportNoteBelneFen(sysArgs, dispatchId)
            ElseIf useGalnoZoDocs Then
                ' Unlike the other layouts in this chain, this one receives no despatch id in its
                ' constructor.
                report = New LocalConsignmentNoteGalnoZos(sysArgs)
            Else 'Standard Document
                report = New ConsignmentTransportNote(sysArgs, dispatchId)
            End If
        End If


        ' When allocated data is requested, an IsAllocated filter parameter set to False is added.
        ' When allocatedData is False, no IsAllocated filter is added at all.
        If allocatedData Then
            args.FilterParameters.Add(New FilterParameter("IsAllocated", False))
        End If


        With report
            ' Clearing DataMember and DataAdapter makes the report bind to the returned table
            ' itself rather than to a member or adapter left over from the designer. The same
            ' pattern recurs throughout this class.
            .DataMember = ""
            .DataAdapter = Nothing

            ' The data source must match the layout chosen above. Packing station reads
            ' consignment note data, the DalvaTro, SelroLia and Jalsalin layouts read export docket
            ' data, and all others read delivery docket data.
            If useDollarPackingStationDocuments Then
                .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetConsignmentNoteDataSource(sysArgs, args)
            ElseIf useDalvatroDocs Or selroLiaDocs Or useJalsalinDocs Then
                If allocatedData Then
                    ' Both branches of this If make the same call.
                    .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetExportDeliveryDocketDataSource(sysArgs, args)
                Else
                    .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetExportDeliveryDocketDataSource(sysArgs, args)
                End If
            Else
                .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetDeliveryDocketDataSource(sysArgs, args)
            End If
        End With

        Return report

    End Function

    'Generate the Export Consignment Note report for the given despatch
    Public Shared Function CreateExportConsignmentNoteReport(sysArgs As Torvovia.Interfaces.ISystemArguments, dispatchId As Integer, allocatedData As Boolean) As XtraReport

        Dim report As XtraReport

        Dim appreg As AppRegistryWraper = Registry.AppReg(sysArgs)
        Dim useJwo As Boolean = appreg.UseCalsaVelConsignmentNote
        Dim UseEvtaLia As Boolean = appreg.UseEvtaLiaDocuments
        Dim SelroLia As Boolean = appreg.SelroLiaDocuments
        Dim useBelneFenFruitDocs As Boolean = appreg.UseBelneFenFruitDocs
        useBelneFenFruitDocs = appreg.UseBelneFenFruitDocs
        Dim useLanmeriaDocs As Boolean = appreg.UseLanmeriaDocs
        Dim useJalsalinDocs As Boolean = appreg.UseJalsalinDocuments
        Dim useDalvatroDocs As Boolean = appreg.UseDalvaTroDocuments
        Dim useEvrenexDocs As Boolean = appreg.UseEvrenexDocuments
        Dim useGalnoZoDocs As Boolean = appreg.UseGalnoZosDocs
        Dim isWelvafen As Boolean = appreg.UseWelvafenDocs

        Dim args As FilterArguments = New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments
        CType(args, DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments).DespatchId = dispatchId

        ' Every export layout binds the same export delivery docket data below, so the flags
        ' decide only the report type. Compared with CreateConsignmentNoteReport, this chain has
        ' no packing station, ObneTia, SelriVel, PridaRo or Sytetra branch. It also sends
        ' SelroLiaDocuments to its own export layout and adds a UseWelvafenDocs branch.
        If useJwo Or UseEvtaLia Then
            report = New ExportConsignmentTransportNoteCalsaVel(sysArgs, dispatchId)
        ElseIf SelroLia Then
            report = New ExportConsignmentDallaRio(sysArgs, dispatchId)
        ElseIf useDalvatroDocs Or useJalsalinDocs Then
            ' Receives True where the domestic builder passes False, together with allocatedData.
            report = New DalvaTroConsignmentNote(sysArgs, dispatchId, True, allocatedData)
        ElseIf useEvrenexDocs Then
            report = New ConsignmentTransportNoteEvrenex(sysArgs, dispatchId)
        ElseIf useBelneFenFruitDocs Or useLanmeriaDocs Then
            report = New ConsignmentTransportNoteBelneFen(sysArgs, dispatchId)
        ElseIf useGalnoZoDocs Then
            report = New ConsignmentNoteGalnoZos(sysArgs)
        ElseIf isWelvafen Then
            report = New ExportConsignmentTransportNoteWelvafen(sysArgs, dispatchId)
        Else
            'Standard Document
            report = New ConsignmentTransportNote(sysArgs, dispatchId)
        End If

        ' Follows the same IsAllocated rule as CreateConsignmentNoteReport: the filter is added,
        ' set to False, only when allocatedData is True.
        If allocatedData Then args.FilterParameters.Add(New FilterParameter("IsAllocated", False))

        With report
            .DataMember = ""
            .DataAdapter = Nothing
            ' Export delivery docket data is bound regardless of which layout was chosen.
            .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetExportDeliveryDocketDataSource(sysArgs, args)
        End With


        Return report
    End Function

    Public Shared Function EmailConsignmentNote(sysArgs As Torvovia.Interfaces.ISystemArguments, despatch As Despatch, allocatedData As Boolean, Optional consignmentNoteType As ConsignmentNoteFormatIndex = ConsignmentNoteFormatIndex.TransportCompany) As Torvovia.Interfaces.IMethodResult

        Try
            'Init
            Dim despatchref As String = despatch.DespatchRef
            Dim report As XtraReport
            ' The subject is built before validation and names the order's customer, so the
            ' customer is read even when the note goes to a transport company or a facility.
            Dim subject As String = $"Consignment Note - {despatchref} - Customer - {despatch.Order.Customer.CustomerDescription}"
            Dim body As String = $"Consignment Note - {despatchref}"
            Dim emailAddress As String
            'Generate Report

            If despatch.DespatchPallets.Count = 0 Then
                Throw New Exception("Despatch is empty, cannot email consignment note.")
            Else
                ' Each case first checks that the chosen party is set (id above zero) and then
                ' that it has an email address. Either gap throws a message meant for the user.
                Select Case consignmentNoteType
                    Case ConsignmentNoteFormatIndex.Customer

                        If despatch.Order.CustomerId <= 0 Then
                            Throw New Exception($"Customer must be set for this despatch to email the consignment note.")
                        Else
                            emailAddress = despatch.Order.Customer.GetEmailForInvoicing

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for Customer {despatch.Order.Customer.CustomerDescription}")
                            End If
                        End If

                    Case ConsignmentNoteFormatIndex.Facility

                        If despatch.Order.FacilityId <= 0 Then
                            Throw New Exception($"Facility must be set for this despatch to email the consignment note.")
                        Else
                            emailAddress = despatch.Order.Facility.Entity.Email

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for Customer {despatch.Order.Facility.Entity.EntityName}")
                            End If
                        End If

                    Case ConsignmentNoteFormatIndex.TransportCompany

                        If despatch.LocalTransportCompanyId <= 0 Then
                            Throw New Exception($"Transport Company must be set for this despatch to email the consignment note.")
                        Else
                            emailAddress = despatch.LocalTransportCompany.EmailAddress

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for transport company {despatch.LocalTransportCompany.TransportCompanyDescription}")
                            End If
                        End If

                End Select
            End If

            ' Is email backlog enabled?
            If Registry.AppReg(sysArgs).UseEmailBacklog Then
                ' In backlog mode no report is built here; only identifiers and text are stored.
                ' allocatedData is not part of the stored record.
                Return EmailBacklog.CreateRecord(sysArgs,
                                                 BusinessObjects.Util.ReportType.ConsignmentNote,
                                                 CInt(despatch.ID), body, subject, "", emailAddress,
                                                 Registry.UserReg(sysArgs).UserEmail,
                                                 EmailBacklog.Type.Dispatch)
            Else
                ' Email the attachment
                report = CreateConsignmentNoteReport(sysArgs, CInt(despatch.ID), allocatedData)
                ' The attachment is built only on this direct path, from the despatch id, with the
                ' layout picked by the registry flags inside CreateConsignmentNoteReport.
                Dim emailer As New ReportEmailer(sysArgs)
                emailer.EmailReport(report, body, "", subject, emailAddress, "")
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnsuccessfulTellUser, ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Performs the same emptiness check, recipient choice and backlog handling as
    ''' EmailConsignmentNote; only the direct path differs, building the attachment with
    ''' CreateExportConsignmentNoteReport. The backlog record uses the same ConsignmentNote report
    ''' type, so the record carries nothing that marks it as the export form.
    ''' </summary>
    Public Shared Function EmailExportConsignmentNote(sysArgs As Torvovia.Interfaces.ISystemArguments, despatch As Despatch, allocatedData As Boolean, Optional consignmentNoteType As ConsignmentNoteFormatIndex = ConsignmentNoteFormatIndex.TransportCompany) As Torvovia.Interfaces.IMethodResult

        Try
            Dim despatchref As String = despatch.DespatchRef
            Dim report As XtraReport
            Dim subject As String = $"Consignment Note - {despatchref} - Customer - {despatch.Order.Customer.CustomerDescription}"
            Dim body As String = $"Consignment Note - {despatchref}"
            Dim emailAddress As String
            'Generate Report

            If despatch.DespatchPallets.Count = 0 Then
                Throw New Exception("Despatch is empty, cannot email consignment note.")
            Else
                Select Case consignmentNoteType
                    Case ConsignmentNoteFormatIndex.Customer

                        If despatch.Order.CustomerId <= 0 Then
                            Throw New Exception($"Customer must be set for this despatch to email the consignment note.")
                        Else
                            emailAddress = despatch.Order.Customer.GetEmailForInvoicing

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for Customer {despatch.Order.Customer.CustomerDescription}")
                            End If
                        End If

                    Case ConsignmentNoteFormatIndex.Facility

                        If despatch.Order.FacilityId <= 0 Then
                            Throw New Exception($"Facility must be set for this despatch to email the consignment note.")
                        Else
                            emailAddress = despatch.Order.Facility.Entity.Email

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for Customer {despatch.Order.Facility.Entity.EntityName}")
                            End If
                        End If

                    Case ConsignmentNoteFormatIndex.TransportCompany

                        If despatch.LocalTransportCompanyId <= 0 Then
                            Throw New Exception($"Transport Company must be set for this despatch to email the consignment note.")
                        Else
                            emailAddress = despatch.LocalTransportCompany.EmailAddress

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for transport company {despatch.LocalTransportCompany.TransportCompanyDescription}")
                            End If
                        End If

                End Select
            End If

            ' Is email backlog enabled?
            If Registry.AppReg(sysArgs).UseEmailBacklog Then
                Return EmailBacklog.CreateRecord(sysArgs, BusinessObjects.Util.ReportType.ConsignmentNote, CInt(despatch.ID), body, subject, "", emailAddress, Registry.UserReg(sysArgs).UserEmail, EmailBacklog.Type.Dispatch)
            Else
                ' Email the attachment
                report = CreateExportConsignmentNoteReport(sysArgs, CInt(despatch.ID), allocatedData)
                Dim emailer As New ReportEmailer(sysArgs)
                emailer.EmailReport(report, body, "", subject, emailAddress, "")
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnsuccessfulTellUser, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Any failure is returned as UnsuccessfulTellUser with its message. That includes a despatch
    ''' that fails to open, whose own error text is rethrown.
    ''' </summary>
    Public Shared Function EmailDeliveryDocket(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer, deliveryDocketType As DeliveryDocketFormatIndex) As Torvovia.Interfaces.IMethodResult

        Try
            'Init
            Dim subject As String = String.Empty
            Dim body As String = String.Empty
            Dim emailMessage As String = String.Empty
            Dim emailAddress As String = String.Empty
            ' The report starts as a blank XtraReport, so report.Name below always has an object.
            ' Each format case replaces it with the chosen layout.
            Dim report As New XtraReport

            'Open the Despatch
            Dim despatch As New Despatch(sysArgs)
            Dim result As Torvovia.Interfaces.IMethodResult = despatch.OpenRecord(despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
            Dim despatchref As String = despatch.DespatchRef
            ' With UsePrimaryDespatch set, the order number replaces the despatch reference in the
            ' message, the subject and the body.
            If Registry.AppReg(sysArgs).UsePrimaryDespatch Then
                despatchref = despatch.Order.OrderNumber
                emailMessage = $"Please find attached the delivery docket for order {despatchref}"
            Else
                emailMessage = $"Please find attached the delivery docket for despatch {despatchref}"
            End If

            If despatch.DespatchPallets.Count = 0 Then
                Throw New Exception("Despatch is empty, cannot email delivery docket.")
            Else
                ' The customer's invoicing address is the default recipient for every format. Only
                ' a Standard docket on a transfer order swaps it for the order facility's email.
                emailAddress = despatch.Order.Customer.GetEmailForInvoicing
                'Generate Report
                Select Case deliveryDocketType
                    Case DeliveryDocketFormatIndex.PDL
                        report = New PdlDeliveryDocket(sysArgs, despatchId, PdlDeliveryDocket.DeliveryDocketFormatIndex.PDL)
                        report.Name = "PDL Delivery Docket"

                        ' PDL and FoodStuffs require a customer on the order. The Standard format
                        ' makes no customer check here.
                        If despatch.Order.CustomerId <= 0 Then
                            Throw New Exception($"Customer must be set for this Order to email the delivery docket.")
                        End If


                    Case DeliveryDocketFormatIndex.FoodStuffs
                        report = New PdlDeliveryDocket(sysArgs, despatchId, PdlDeliveryDocket.DeliveryDocketFormatIndex.FoodStuffs)
                        report.Name = "Foodstuffs Delivery Docket"

                        If despatch.Order.CustomerId <= 0 Then
                            Throw New Exception($"Customer must be set for this Order to email the delivery docket.")
                        End If


                    Case DeliveryDocketFormatIndex.Standard
                        ' Goes through CreateDeliveryDocket, which may delegate to
                        ' CreatePrimaryDeliveryDocket or return a DespatchInvoiceNote, depending
                        ' on the registry flags.
                        report = ReportHelper.CreateDeliveryDocket(sysArgs, despatchId)
                        report.Name = "DeliveryDocket"

                        If despatch.Order.OrderTypeId = BusinessObjects.OrderType.OrderTypeIndex.Transfer Then
                            emailAddress = despatch.Order.Facility.Entity.Email

                            If String.IsNullOrEmpty(emailAddress) Then
                                Throw New Exception($"Email address not set for entity {despatch.Order.Facility.Entity.EntityName}")
                            End If
                        End If

                End Select

            End If

            'Get report email address and override the sample report body and subject
            If String.IsNullOrEmpty(emailAddress) Then
                ' One final check covers every format: an empty customer address left by PDL,
                ' FoodStuffs or a non-transfer Standard docket stops the send. An empty facility
                ' address has already thrown inside the case above.
                Throw New Exception($"Email address not set for entity {despatch.Order.Customer.Entity.EntityName}")
            End If

            ' Subject and body are the report name followed by the reference. For example, a
            ' FoodStuffs docket for reference D100 gives "Foodstuffs Delivery Docket D100".
            subject = $"{report.Name} {despatchref}"
            body = $"{report.Name} {despatchref}"

            ' Is email backlog enabled?
            If Registry.AppReg(sysArgs).UseEmailBacklog Then
                ' Backlog mode stores emailMessage as well, where the consignment note methods
                ' pass an empty string. The report built above is not used on this path.
                Return EmailBacklog.CreateRecord(sysArgs, BusinessObjects.Util.ReportType.DeliveryDocket, despatchId, body, subject, emailMessage, emailAddress, Registry.UserReg(sysArgs).UserEmail, EmailBacklog.Type.Dispatch)
            Else
                'Email the attachment
                Dim emailer As New ReportEmailer(sysArgs)
                emailer.EmailReport(report, body, emailMessage, subject, emailAddress, "")
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnsuccessfulTellUser, ex.Message)
        End Try

    End Function

    'Generate the Passing Notice report for the given despatch
    Public Shared Function CreatePassingNotice(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer) As XtraReport

        Dim report As New XtraReport
        Dim filterArgs As IFilterArguments
        Dim dtDespatchInvoice As DataTable

        ' With UseRiceDocs set, the rice layout gets the despatch id in its constructor as well as
        ' through the view filter, and its print margins warning is switched off. The standard
        ' layout sees the despatch only through the filtered data.
        If Registry.AppReg(sysArgs).UseRiceDocs Then
            report = New RicePassingNotice(sysArgs, despatchId)
            Dim args As New vw_RicePassing.FilterArguments()
            args.DespatchId = despatchId
            filterArgs = args
            dtDespatchInvoice = New vw_RicePassing(sysArgs, Nothing).ListAsDataTable(filterArgs)
            report.ShowPrintMarginsWarning = False
        Else

            report = New SELRETORPassingNotice(sysArgs)
            Dim args As New vw_SELRETORPassing.FilterArguments()
            args.DespatchId = despatchId
            filterArgs = args
            dtDespatchInvoice = New vw_SELRETORPassing(sysArgs, Nothing).ListAsDataTable(filterArgs)
        End If
        ' Binding happens after the branch, so both layouts share the same DataSource, DataAdapter
        ' and DataMember settings.
        report.DataSource = dtDespatchInvoice
        report.DataAdapter = Nothing
        report.DataMember = Nothing
        Return report

    End Function

    'Generate the Product Inventory report for the given args and filter text
    Public Shared Function CreateProductInventoryReport(sysArgs As Torvovia.Interfaces.ISystemArguments, args As vw_ProductInventoryList.FilterArguments, filterText As String) As XtraReport

        'Generate report
        Dim report As New ProductInventoryReport(sysArgs, filterText)

        ' The caller's filter arguments go straight to the view, while filterText goes only to the
        ' report constructor.
        Dim dt As DataTable = New vw_ProductInventoryList(sysArgs, Nothing).ListAsDataTable(args)

        'Attach a datasource (to allow for report user defined fields).
        report.DataSource = dt
        report.DataAdapter = Nothing
        report.DataMember = Nothing

        Return report
    End Function

    'Generate the Carrier Confirmation report for the given despatch
    Public Shared Function CreateCarrierConfirmationReport(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport

        Dim report As New SELRETORCarrierConfirmation(sysArgs)

        'Get the required data
        Dim args As New vw_DespatchCarrierConfirmation.FilterArguments
        args.OrderId = orderId
        Dim dt As DataTable = New vw_DespatchCarrierConfirmation(sysArgs, Nothing).ListAsDataTable(args)
        ' Returns Nothing instead of an empty report when the order has no carrier confirmation
        ' rows, so callers must check for Nothing.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return Nothing
        End If

        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = dt
        With report
            ' The name is Carrier_Confirmation_, then the first row's DespatchRef, then today's
            ' date as ddMMyyyy. The empty fallback is never reached, because an empty table has
            ' already returned above.
            .Name = If(dt.Rows.Count > 0, $"Carrier_Confirmation_{dt.Rows(0)("DespatchRef")}_{Now:ddMMyyyy}", "")
            .PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
            ' CreateDocument builds the pages here, after the paper size is set, so the page
            ' layout uses the registry's default paper kind.
            .CreateDocument()
        End With

        Return report
    End Function

    'Generate the Order Confirmation report for the given despatch
    Public Shared Function CreateSalesConfirmationReport(sysargs As Torvovia.Interfaces.ISystemArguments, despatch As Despatch) As XtraReport

        ' A VersionNo of 2 or more passes True to the layout; a VersionNo of 1 or less passes
        ' False.
        Dim version2OrNewer As Boolean = despatch.Order.VersionNo > 1

        Dim report As New SELRETORSalesOrderConfirmation(sysargs, version2OrNewer)

        'Get the required data
        Dim args As New vw_OrderConfirmationDespatchDoc.FilterArguments
        args.DespatchId = CType(despatch.ID, Integer)
        Dim dt As DataTable = New vw_OrderConfirmationDespatchDoc(sysargs, Nothing).ListAsDataTable(args)
        report.DataSource = dt
        report.DataAdapter = Nothing
        report.DataMember = Nothing

        Return report
    End Function

    'Generate the Order Confirmation report for the given despatch
    Public Shared Function CreateDespatchOrderConfirmationReport(sysargs As Torvovia.Interfaces.ISystemArguments, despatch As Despatch) As XtraReport

        ' Rice order confirmation filtered by the despatch id; unlike
        ' CreateSalesConfirmationReport, it takes no version flag.
        Dim report As New RiceOrderConfirmation(sysargs)
        Dim args As New vw_RiceOrderConfirmation.FilterArguments
        Dim dt As DataTable

        args.DespatchId = CType(despatch.ID, Integer)
        dt = New vw_RiceOrderConfirmation(sysargs, Nothing).ListAsDataTable(args)
        report.DataSource = dt
        report.DataAdapter = Nothing
        report.DataMember = Nothing

        Return report
    End Function


    'Generate the Sales Invoice report for the given despatch
    Public Shared Function CreateSalesInvoiceReport(sysArgs As Torvovia.Interfaces.ISystemArguments, despatch As Despatch, Optional ByRef packingSlipReport As XtraReport = Nothing, Optional InvoiceFormatId As Integer = -1, Optional includeCredits As Boolean = False) As XtraReport

        ' Layout precedence is packing station, letterhead, Dorrotia NA, rice, Dalrovel, then
        ' standard. The letterhead, rice and Dalrovel branches return early and skip the format
        ' override, the packaging merge and the GST step below.
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.DespatchSalesInvoiceCriteriaArguments
        ' These factory criteria feed only the exported-despatch data fetch and the credit note
        ' option further down. The rice and Dalrovel branches build their own view arguments.
        args.DespatchId = despatch.ID

        Dim report As XtraReport
        Dim dtDespatchInvoice As New DataTable
        Dim dtDispatchPalletSummary As DataTable

        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
        Dim UseDollarPackingStationDocuments As Boolean = appReg.UsePackingStationDocs
        Dim packagingUsageEnabled As Boolean = appReg.UsePackagingUsage
        Dim isLetterHead As Boolean = appReg.UseWelrevanDocuments
        Dim isDorrotiaNADocs = appReg.UseDorrotiaNADocs
        Dim isRiceDoc = appReg.UseRiceDocs
        Dim useDalrovelDocs As Boolean = appReg.UseDalrovelDocs

        ' The sales invoice id is looked up once and used for every watermark decision in this
        ' method, including the one for the packing slip.
        Dim salesInvoiceId = despatch.GetSalesInvoiceId

        If UseDollarPackingStationDocuments Then
            report = New PackingStationSalesInvoice(sysArgs)
        Else
            If isLetterHead Then
                ' Letterhead invoices return before any data source, paper size or CreateDocument
                ' step, with only the watermark check applied.
                report = New DespatchInvoiceNote(sysArgs, despatch.ID, False)
                OnGenerateReport(sysArgs, BusinessObjects.InvoiceType.InvoiceTypeIndex.SalesInvoice, salesInvoiceId, report).ThrowIfError()
                Return report
            ElseIf isDorrotiaNADocs Then
                report = New SELRETORSalesInvoice(sysArgs)
                ' includeCredits is applied to both the data criteria and the report's
                ' IncludeCreditOperationalCosts setting, so the two stay in agreement.
                args.IncludeCreditNotes = includeCredits
                CType(report, SELRETORSalesInvoice).IncludeCreditOperationalCosts = includeCredits
            ElseIf isRiceDoc Then
                report = New RiceSalesInvoice(sysArgs)
                Dim newArgs As New vw_RiceSalesInvoice.FilterArguments()
                newArgs.DespatchId = despatch.ID
                ' Rice invoices read their own view plus a pallet summary with costs for the
                ' despatch. Each summary row may become an extra invoice line.
                dtDespatchInvoice = New vw_RiceSalesInvoice(sysArgs, Nothing).ListAsDataTable(newArgs)
                dtDispatchPalletSummary = New BusinessObjects.DespatchPalletSummary(sysArgs).GetSummaryWithCostByDespatchId(despatch.ID)
                ' When the customer has no packaging charges, every pallet line is priced at 0 and
                ' then dropped by the positive-price check below, leaving only the produce lines.
                Dim applyPackagingCost As Boolean = despatch.Order.Customer.PackagingChargesApplicable

                ' Each pallet line copies every column of the first invoice row, so header fields
                ' such as DespatchRef carry over. It then clears the produce and origin fields and
                ' fills product, quantity, weight (set to the quantity) and price from the
                ' summary. An empty invoice table makes Rows(0) throw as soon as a summary row
                ' exists. Example: 10 pallets at a charge rate of 4.50 with charges applicable add
                ' a line of quantity 10 at 4.50 per unit.
                For Each summary As DataRow In dtDispatchPalletSummary.AsEnumerable()
                    Dim addedRow As DataRow = dtDespatchInvoice.NewRow()
                    addedRow.ItemArray = dtDespatchInvoice.Rows(0).ItemArray
                    addedRow("ProduceCode") = DBNull.Value
                    addedRow("ProduceDescription") = DBNull.Value
                    addedRow("CountryOfOriginCode") = DBNull.Value
                    addedRow("CountryOfOriginDescription") = DBNull.Value
                    addedRow("IsPallet") = 1
                    addedRow("ProductCode") = summary("PalletTypeCode")
                    addedRow("ProductDescription") = summary("PalletTypeDescription")
                    addedRow("Quantity") = summary("Quantity")
                    addedRow("Weight") = summary("Quantity")
                    addedRow("PricePerUnit") = If(applyPackagingCost, summary("ChargeRate"), 0)
                    ' Only lines with a positive price are added to the table. Rows created with
                    ' NewRow but never added are not part of the table.
                    If CDec(addedRow("PricePerUnit")) > 0 Then dtDespatchInvoice.Rows.Add(addedRow)
                Next

                With report
                    ' Only the A4 or Letter paper sizes are replaced by the registry's default
                    ' paper kind; a layout designed for any other size keeps it.
                    If .PaperKind = PaperKind.A4 OrElse .PaperKind = PaperKind.Letter Then .PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
                    .DataSource = dtDespatchInvoice
                    .Name = If(dtDespatchInvoice.Rows.Count > 0, $"Sales_Invoice_{dtDespatchInvoice.Rows(0)("DespatchRef")}_{Now:ddMMyyyy}", "")
                    ' The watermark must be added before CreateDocument so that it is part of the
                    ' built pages.
                    OnGenerateReport(sysArgs, BusinessObjects.InvoiceType.InvoiceTypeIndex.SalesInvoice, salesInvoiceId, report).ThrowIfError()
                    .CreateDocument()
                End With
                Return report
            ElseIf useDalrovelDocs Then
                ' The Dalrovel branch returns with data, name and watermark set but without the
                ' paper size change or CreateDocument that the rice branch applies.
                report = New DalrovelSalesInvoice(sysArgs)
                Dim newArgs As New vw_DalrovelSalesInvoice.FilterArguments()
                newArgs.DespatchId = despatch.ID
                dtDespatchInvoice = New vw_DalrovelSalesInvoice(sysArgs, Nothing).ListAsDataTable(newArgs)
                report.DataSource = dtDespatchInvoice
                report.Name = If(dtDespatchInvoice.Rows.Count > 0, $"Sales_Invoice_{dtDespatchInvoice.Rows(0)("DespatchRef")}_{Now:ddMMyyyy}", "")

                OnGenerateReport(sysArgs, BusinessObjects.InvoiceType.InvoiceTypeIndex.SalesInvoice, salesInvoiceId, report).ThrowIfError()
                Return report
            Else
                ' Standard despatch invoice
                report = New DespatchSalesInvoiceReport(sysArgs, despatch.ID)
            End If
        End If


        ' Format 1 replaces the standard, Dorrotia NA or packing station layout chosen above with
        ' the market store invoice, and also creates the packing slip. For any other format,
        ' packingSlipReport is left as the caller passed it.
        Select Case InvoiceFormatId
            Case 1
                report = New MarketStoreTaxInvoice(sysArgs, despatch.OrderId)
                packingSlipReport = New MarketStorePackingSlip(sysArgs, despatch.OrderId)
        End Select


        ' Exported despatches get invoice data from the factory criteria; all others get it from
        ' the invoice packs view. This table replaces the empty one created at the top.
        If despatch.Exported Then
            dtDespatchInvoice = DorleZa.BusinessObjects.ReportDataFactory.GetDespatchSalesInvoiceDataSource(sysArgs, args)
        Else
            Dim newArgs As New vw_DespatchInvoicePacks.FilterArguments()
            newArgs.DespatchId = despatch.ID

            dtDespatchInvoice = New vw_DespatchInvoicePacks(sysArgs, Nothing).ListAsDataTable(newArgs)
        End If

        'Get packaging/pallet stuff
        If packagingUsageEnabled Then
            If despatch.Exported Then
                Dim newArgs As New vw_DespatchSalesInvoicePackagingSummary.FilterArguments()
                newArgs.DespatchId = despatch.ID

                ' Merge appends the packaging summary rows to the invoice rows and adds any
                ' columns the summary has that the invoice table lacks. The packaging lines then
                ' go through the GST step and into both reports like ordinary lines.
                dtDespatchInvoice.Merge(New vw_DespatchSalesInvoicePackagingSummary(sysArgs, Nothing).ListAsDataTable(newArgs))
            Else
                ' Add Packaging Summary
                Dim newArgs As New vw_DespatchInvoicePackagingSummary.FilterArguments()
                newArgs.DespatchId = despatch.ID

                dtDespatchInvoice.Merge(New vw_DespatchInvoicePackagingSummary(sysArgs, Nothing).ListAsDataTable(newArgs))
            End If
        End If

        ' Get GST Amount
        dtDespatchInvoice.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})

        ' The Gst column is added with a DBNull default. Under NeverApplyGST every row keeps
        ' DBNull. Under the two exemption modes, rows whose GSTApplicable or GSTApplicableProduct
        ' flag (respectively) is False get 0.
        Dim gstMode As BusinessObjects.GSTModeHelper.GSTMode = BusinessObjects.GSTModeHelper.GetGstMode(sysArgs, Nothing)

        If gstMode <> GSTModeHelper.GSTMode.NeverApplyGST Then
            For Each row In dtDespatchInvoice.Rows
                ' AndAlso binds tighter than OrElse, so this reads as (ExemptPrimaryProduce and
                ' not GSTApplicable) or (ExemptPrimaryAndValueAdded and not GSTApplicableProduct).
                ' Every other row gets the GST rate for its own despatch date.
                If gstMode = BusinessObjects.GSTModeHelper.GSTMode.ExemptPrimaryProduce AndAlso (Not row("GSTApplicable")) OrElse gstMode = BusinessObjects.GSTModeHelper.GSTMode.ExemptPrimaryAndValueAdded AndAlso (Not row("GSTApplicableProduct")) Then
                    row("Gst") = 0
                Else
                    Dim gstrate As Decimal = BusinessObjects.GSTRate.GetGSTRate(row("DespatchDate"), sysArgs)
                    If gstrate > 0 Then
                        ' The rate is a percentage: a TotalPrice of 250 at a rate of 10 gives Gst
                        ' 25. A rate of zero or less leaves Gst as DBNull rather than 0.
                        Dim value As Decimal = row("TotalPrice") * (gstrate / 100)
                        row("Gst") = value
                    End If
                End If
            Next
        End If

        If report.PaperKind = PaperKind.A4 OrElse report.PaperKind = PaperKind.Letter Then
            report.PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
        End If

        'Attach a datasource (to allow for report user defined fields).
        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = dtDespatchInvoice

        With report
            ' The name is Sales_Invoice_, then the first row's DespatchRef, then today's date as
            ' ddMMyyyy. An empty table gives an empty name instead of throwing.
            .Name = If(dtDespatchInvoice.Rows.Count > 0, $"Sales_Invoice_{dtDespatchInvoice.Rows(0)("DespatchRef")}_{Now:ddMMyyyy}", "")
            ' This sets the registry paper kind for every layout, whatever size the earlier A4 or
            ' Letter check left.
            .PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
            ' The watermark check comes before CreateDocument. OnGenerateReport as written always
            ' returns Successful, so ThrowIfError never fires from it.
            OnGenerateReport(sysArgs, BusinessObjects.InvoiceType.InvoiceTypeIndex.SalesInvoice, salesInvoiceId, report).ThrowIfError()
            .CreateDocument()
        End With

        'Also, need to generate the Packing slip from the same datatable
        If Not packingSlipReport Is Nothing Then
            With packingSlipReport

                .DataMember = ""
                .DataAdapter = Nothing
                .DataSource = dtDespatchInvoice
                .Name = If(dtDespatchInvoice.Rows.Count > 0, $"Packing_Slip_{dtDespatchInvoice.Rows(0)("DespatchRef")}_{Now:ddMMyyyy}", "")
                .PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
                OnGenerateReport(sysArgs, BusinessObjects.InvoiceType.InvoiceTypeIndex.SalesInvoice, salesInvoiceId, packingSlipReport).ThrowIfError()
                .CreateDocument()

            End With
        End If

        Return report
    End Function

    'Generate the Pickticket report for the given despatch
    Public Shared Function CreatePickTicketReport(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer) As XtraReport

        'Setup the report
        Dim report As New SELRETORPickTicket(sysArgs)

        'Get the required data
        Dim args As New vw_DespatchPickTicket.FilterArguments
        args.DespatchId = despatchId
        Dim dt As DataTable = New vw_DespatchPickTicket(sysArgs, Nothing).ListAsDataTable(args)
        ' Returns Nothing when the despatch has no pick ticket rows, so callers must check for
        ' Nothing.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return Nothing
        End If
        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = dt
        With report
            .Name = If(dt.Rows.Count > 0, $"Pick_Ticket_{dt.Rows(0)("DespatchRef")}_{Now:ddMMyyyy}", "")
            .PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
            .CreateDocument()

            Return report
        End With
    End Function

    'Generate the Sales Invoice report for the given despatch
    Public Shared Function CreatePrimaryDespatchSalesInvoiceReport(sysArgs As Torvovia.Interfaces.ISystemArguments, despatch As Despatch, Optional invoiceFormatId As Integer = -1) As XtraReport

        '!!!!!!! Used in dynamics sales invoice format.
        'Create report
        Dim report As XtraReport
        Dim despatchs As New List(Of Despatch)
        Dim dtDespatchInvoice As New DataTable
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.DespatchSalesInvoiceCriteriaArguments
        Dim packagingUsageEnabled As Boolean = Registry.AppReg(sysArgs).UsePackagingUsage


        ' Always use the primary dispatch.
        despatchs = despatch.Order.Despatches
        ' The invoice covers every despatch of the order. With more than one despatch, at least
        ' one must be marked primary; a lone despatch is treated as primary without checking its
        ' flag.
        If despatchs.Count > 1 Then
            ' Get primary dispatch of group.
            If despatchs.Where(Function(d) d.PrimaryDespatch).Count = 0 Then Throw New Exception("Cannot generate invoice. No primary despatch has been specified for the order.")
        End If

        ' Every despatch of the order must be exported before the combined invoice is allowed; one
        ' unexported despatch refuses the whole order.
        If despatchs.Where(Function(d) Not d.Exported).Count > 0 Then Throw New Exception("Cannot generate invoice. Not all despatches have been finalised for the order.")

        Dim primaryDespatchId As Integer
        If despatchs.Count > 1 Then
            ' If several despatches are marked primary, FirstOrDefault takes the first of them.
            primaryDespatchId = despatchs.Where(Function(d) d.PrimaryDespatch).Select(Function(d) CType(d.ID, Integer)).FirstOrDefault
        Else
            primaryDespatchId = despatchs(0).ID
        End If

        Dim orderId = despatch.OrderId
        ' Data is fetched by order id, so rows for every despatch of the order arrive in one
        ' table.
        args.OrderId = orderId

        ' Format 1 uses the market store layout keyed by order. Any other id, including the
        ' default of -1, uses the standard layout for the primary despatch.
        Select Case invoiceFormatId
            Case 1
                report = New MarketStoreTaxInvoice(sysArgs, orderId)
            Case Else
                report = New DespatchSalesInvoiceReport(sysArgs, primaryDespatchId)
        End Select

        dtDespatchInvoice = DorleZa.BusinessObjects.ReportDataFactory.GetDespatchSalesInvoiceDataSource(sysArgs, args)

        'Get packaging/pallet stuff
        If packagingUsageEnabled Then
            Dim packArgs As New vw_DespatchSalesInvoicePackagingSummary.FilterArguments
            packArgs.OrderId = orderId
            ' Packaging rows for the order are merged in before the pallet space total and the
            ' header copy below, so both of those steps also see these rows.
            dtDespatchInvoice.Merge(New vw_DespatchSalesInvoicePackagingSummary(sysArgs, Nothing).ListAsDataTable(packArgs))
        End If

        ' Get pallet spaces for primary despatch
        Dim palletSpaces As Decimal = 0
        ' Counts PalletSpaces once per despatch: rows are grouped by DespatchID and the first row
        ' of each group supplies that despatch's value. Example: one despatch with 4 spaces over
        ' three lines and another with 2 spaces over one line give 6, not 14.
        For Each ds In dtDespatchInvoice.AsEnumerable().GroupBy(Function(x) x("DespatchID"))
            palletSpaces += CDec(ds(0)("PalletSpaces"))
        Next

        ' Get GST Amount
        dtDespatchInvoice.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})

        Dim gstMode As BusinessObjects.GSTModeHelper.GSTMode = BusinessObjects.GSTModeHelper.GetGstMode(sysArgs, Nothing)

        ' Marks every row of the primary despatch as primary so the header copy below can find the
        ' primary despatch's values. Rows already flagged True are left out of this set.
        Dim matchingDespatchRows = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr.NzInt("DespatchID") = primaryDespatchId AndAlso Not dr.Nz(Of Boolean)("PrimaryDespatch", False))

        For Each drDespatch As DataRow In matchingDespatchRows
            drDespatch("PrimaryDespatch") = True
        Next

        ' Each non-primary row takes the primary despatch's id, dates, docket number, transport
        ' and source address, so the report shows one combined despatch header. Each copied column
        ' is looked up by a fresh scan of the whole table.
        For Each row As DataRow In dtDespatchInvoice.Rows
            ' If multiple rows set the primary despatch attributes to those of the primary despatch
            If dtDespatchInvoice.Rows.Count > 1 Then
                If Not CType(row("PrimaryDespatch"), Boolean) Then
                    row("DespatchID") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) CType(dr("PrimaryDespatch"), Boolean)).Select(Function(dr) dr.NzInt("DespatchID")).FirstOrDefault()
                    row("DespatchDate") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzDate("DespatchDate")).FirstOrDefault().Value
                    row("EstimatedArrivalDate") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzDate("EstimatedArrivalDate")).FirstOrDefault().Value
                    row("ChepDocketNumber") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("ChepDocketNumber")).FirstOrDefault().ToString()
                    row("SourceFacilityCode") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceFacilityCode")).FirstOrDefault().ToString()
                    row("SourceFacilityDestination") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceFacilityDestination")).FirstOrDefault().ToString()
                    row("TransportCompanyCode") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("TransportCompanyCode")).FirstOrDefault().ToString()
                    row("TransportCompanyDescription") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("TransportCompanyDescription")).FirstOrDefault().ToString()
                    row("SourceStreetNo") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceStreetNo")).FirstOrDefault().ToString()
                    row("SourceRoad") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceRoad")).FirstOrDefault().ToString()
                    row("SourceSuburb") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceSuburb")).FirstOrDefault().ToString()
                    row("SourceCity") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceCity")).FirstOrDefault().ToString()
                    row("SourcePostCode") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourcePostCode")).FirstOrDefault().ToString()
                    row("SourceCountry") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceCountry")).FirstOrDefault().ToString()
                    row("SourceRegion") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("SourceRegion")).FirstOrDefault().ToString()
                End If

                ' Every row, the primary ones included, gets the order number as its DespatchRef
                ' and the order-wide pallet space total. A single-row table just takes its own
                ' order number.
                row("DespatchRef") = dtDespatchInvoice.AsEnumerable().Where(Function(dr) dr("PrimaryDespatch") = True).Select(Function(dr) dr.NzStr("OrderNumber")).FirstOrDefault().ToString()
                row("PalletSpaces") = palletSpaces
            Else
                row("DespatchRef") = row.NzStr("OrderNumber")
            End If

            ' Uses the same GST rule as CreateSalesInvoiceReport, except that exempt rows keep
            ' DBNull instead of 0. The rate uses DespatchDate after the copy above, so non-primary
            ' rows are taxed at the rate for the primary despatch's date.
            If gstMode <> GSTModeHelper.GSTMode.NeverApplyGST Then
                If Not (gstMode = BusinessObjects.GSTModeHelper.GSTMode.ExemptPrimaryProduce AndAlso (Not row("GSTApplicable")) OrElse gstMode = BusinessObjects.GSTModeHelper.GSTMode.ExemptPrimaryAndValueAdded AndAlso (Not row("GSTApplicableProduct"))) Then
                    Dim gstrate As Decimal = BusinessObjects.GSTRate.GetGSTRate(row("DespatchDate"), sysArgs)
                    If gstrate > 0 Then
                        Dim value As Decimal = row("TotalPrice") * (gstrate / 100)
                        row("Gst") = value
                    End If
                End If
            End If
        Next

        'Attach a datasource (to allow for report user defined fields).
        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = dtDespatchInvoice
        ' Named after the first row's order number; an empty table makes Rows(0) throw here.
        report.Name = $"Sales_Invoice_{dtDespatchInvoice.Rows(0)("OrderNumber")}_{Now:ddMMyyyy}"
        If report.PaperKind = PaperKind.A4 OrElse report.PaperKind = PaperKind.Letter Then
            report.PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
        End If

        report.PaperKind = Registry.AppReg(sysArgs).DefaultPaperKind
        ' The watermark decision uses the sales invoice id of the despatch passed in, which need
        ' not be the primary despatch.
        OnGenerateReport(sysArgs, BusinessObjects.InvoiceType.InvoiceTypeIndex.SalesInvoice, despatch.GetSalesInvoiceId, report).ThrowIfError()

        report.CreateDocument()
        Return report

    End Function


    'Generate the Delivery Note report for the given despatch
    Public Shared Function CreateDeliveryDocket(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer) As XtraReport
        Dim report As XtraReport
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments
        ' args carries the despatch id for the data source. Most layouts below read it back with
        ' DespatchId("=").
        args.DespatchId = despatchId


        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)

        'Write to log file
        Try
            ' Logging is best effort; a write failure goes to LogError and the docket is still
            ' created.
            If appReg.EnableDispatchReportLogging Then sysArgs.LogErrorToFile(appReg.DispatchReportLoggingFolder & "\" & "DispatchDocumentLogFile", True, Now.ToString & " - Creating Delivery Docket.." & vbCrLf)
        Catch ex As Exception
            sysArgs.LogError("Could not write to Dispatch Document Log filepath:" & ex.Message)
        End Try

        ' Primary despatch mode hands off entirely to CreatePrimaryDeliveryDocket, which chooses
        ' both the layout and the data.
        If appReg.UsePrimaryDespatch Then
            Return CreatePrimaryDeliveryDocket(sysArgs, despatchId)
        Else
            If appReg.UsePackingStationDocs Then
                report = New PackingStationDeliveryDocket(sysArgs)
            Else
                If appReg.UseWelrevanDocuments Then
                    ' Letterhead layouts return here without any data source being bound.
                    report = New DespatchInvoiceNote(sysArgs, despatchId, True)
                    Return report
                ElseIf appReg.UseObneTiaConsignmentNote Then
                    report = New ObneTiaDeliveryDocket(sysArgs, args.DespatchId("="))
                ElseIf appReg.UseDorrotiaOnionsDocuments OrElse appReg.UseGalnoZosDocs Then
                    ' This layout takes a list of ids, so the single id is wrapped in a one-item
                    ' list.
                    Dim despatchIds As New List(Of Integer)
                    despatchIds.Add(args.DespatchId("="))
                    report = New DeliveryDocketDorrotiaOnions(sysArgs, despatchIds)
                ElseIf appReg.UseBelneFenFruitDocs Then
                    report = New DeliveryDocketBelneFenFruits(sysArgs, args.DespatchId("="))
                ElseIf appReg.UseLanmeriaDocs Then
                    report = New DeliveryDocketLanmeria(sysArgs, args.DespatchId("="))
                ElseIf appReg.UseDalrovelDocs Then
                    report = New DeliveryDocketDalrovel(sysArgs, args.DespatchId("="))
                ElseIf appReg.UseWelvafenDocs Then
                    report = New DeliveryDocketWelvafen(sysArgs, args.DespatchId("="))
                Else
                    report = New DeliveryDocket(sysArgs, args.DespatchId("="))
                End If
            End If


            'Attach a datasource (to allow for report user defined fields).
            With report
                .DataMember = ""
                .DataAdapter = Nothing
                ' The data always comes from delivery docket criteria for this despatch, whichever
                ' layout was chosen.
                .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetDeliveryDocketDataSource(sysArgs, args)
            End With

            Return report
        End If
    End Function

    ''' <summary>
    ''' Multi-despatch form of CreateDeliveryDocket. The data source covers every id, but most
    ''' layouts receive only the first id in their constructor, and only
    ''' DeliveryDocketDorrotiaOnions takes the whole list. An empty list makes despatchIds(0) throw.
    ''' </summary>
    Public Shared Function CreateDeliveryDockets(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchIds As List(Of Integer)) As XtraReport
        Dim report As XtraReport
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments ' Filter arguments for datasource
        ' The ids are converted to Object because the DespatchIds criterion holds a list of
        ' Object.
        args.DespatchIds = despatchIds.Select(Function(x) CType(x, Object)).ToList()


        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)

        'Write to log file
        Try
            If appReg.EnableDispatchReportLogging Then sysArgs.LogErrorToFile((appReg.DispatchReportLoggingFolder & "\" & "DispatchDocumentLogFile"), True, (Now.ToString & " - Creating Delivery Docket.." & vbCrLf))
        Catch ex As Exception
            sysArgs.LogError("Could not write to Dispatch Document Log filepath:" & ex.Message)
        End Try

        If appReg.UsePrimaryDespatch Then
            ' Primary despatch mode uses only the first id and ignores the rest.
            Return CreatePrimaryDeliveryDocket(sysArgs, despatchIds(0))
        Else
            If appReg.UsePackingStationDocs Then
                report = New PackingStationDeliveryDocket(sysArgs)
            Else
                If appReg.UseWelrevanDocuments Then
                    report = New DespatchInvoiceNote(sysArgs, despatchIds(0), True)
                    Return report
                ElseIf appReg.UseObneTiaConsignmentNote Then
                    report = New ObneTiaDeliveryDocket(sysArgs, despatchIds(0))
                ElseIf appReg.UseDorrotiaOnionsDocuments OrElse appReg.UseGalnoZosDocs Then
                    report = New DeliveryDocketDorrotiaOnions(sysArgs, despatchIds)
                ElseIf appReg.UseBelneFenFruitDocs Then
                    report = New DeliveryDocketBelneFenFruits(sysArgs, despatchIds(0))
                ElseIf appReg.UseLanmeriaDocs Then
                    report = New DeliveryDocketLanmeria(sysArgs, despatchIds(0))
                ElseIf appReg.UseDalrovelDocs Then
                    report = New DeliveryDocketDalrovel(sysArgs, despatchIds(0))
                ElseIf appReg.UseWelvafenDocs Then
                    report = New DeliveryDocketWelvafen(sysArgs, despatchIds(0))
                Else
                    report = New DeliveryDocket(sysArgs, despatchIds(0))
                End If
            End If

            ' With UseDalrovelDocs set, the first despatch is opened. If its order is a Transfer,
            ' the layout chosen above is replaced with DalrovelTransferDocket. A despatch that
            ' fails to open keeps the normal docket.
            If appReg.UseDalrovelDocs Then
                Dim dispatch As New Despatch(sysArgs)
                If dispatch.OpenRecord(despatchIds(0)).Result = IMethodResult.MethodResultStatus.Successful AndAlso dispatch.Order.OrderTypeId = OrderType.OrderTypeIndex.Transfer Then
                    report = New DalrovelTransferDocket(sysArgs)
                End If
            End If
            'Attach a datasource (to allow for report user defined fields).
            With report
                .DataMember = ""
                .DataAdapter = Nothing
                .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetDeliveryDocketDataSource(sysArgs, args)
            End With

            Return report
        End If
    End Function

    ''' <summary>
    ''' Pairs the primary-aware data from CreatePrimaryDeliveryDocketDataSource with the layout from
    ''' GetDeliveryDocketReportFormat. The format method gets only the requested despatch id, and
    ''' the primary despatch id returned ByRef is not used here.
    ''' </summary>
    Public Shared Function CreatePrimaryDeliveryDocket(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer) As XtraReport
        Dim dtDeliveryDocket As New DataTable
        Dim primaryDespatchId As Integer


        dtDeliveryDocket = CreatePrimaryDeliveryDocketDataSource(sysArgs, despatchId, primaryDespatchId)

        ' The format method returns early for packing station and letterhead layouts, but the data
        ' source is still bound below in every case.
        Dim report As XtraReport = GetDeliveryDocketReportFormat(sysArgs, New Integer() {despatchId}.ToList())


        'Attach a datasource (to allow for report user defined fields).
        With report
            .DataMember = ""
            .DataAdapter = Nothing
            .DataSource = dtDeliveryDocket
        End With

        Return report


    End Function

    ''' <summary>
    ''' Returns delivery docket rows for one despatch, or for the whole order when primary despatch
    ''' mode is on and the customer wants a single docket. primaryDespatchId is assigned only in
    ''' that order-wide case; otherwise the caller's value is left unchanged.
    ''' </summary>
    Public Shared Function CreatePrimaryDeliveryDocketDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer, ByRef primaryDespatchId As Integer) As DataTable

        Dim dtDeliveryDocket As New DataTable
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments

        If Registry.AppReg(sysArgs).UsePrimaryDespatch Then
            Dim despatchs As New List(Of Despatch)
            Dim despatch As New Despatch(sysArgs)

            ' A despatch that cannot be opened throws instead of yielding an empty table, and
            ' CreatePrimaryDeliveryDocket lets the exception propagate.
            Dim result = despatch.OpenRecord(despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Error opening despatch record: {result.ErrorMessage}")
            End If

            If despatch.Order.Customer.GenerateSingleDeliveryDocket = True Then
                despatchs = despatch.Order.Despatches
                ' With several despatches, at least one must be marked primary and the first such
                ' despatch is reported; a lone despatch counts as its own primary.
                If despatchs.Count > 1 Then
                    ' Get primary dispatch of group.
                    If despatchs.Where(Function(d) d.PrimaryDespatch).Count = 0 Then Throw New Exception("Cannot generate delivery docket. No primary despatch has been set.")
                    primaryDespatchId = despatchs.Where(Function(d) d.PrimaryDespatch).Select(Function(d) CType(d.ID, Integer)).FirstOrDefault
                Else
                    primaryDespatchId = despatchs(0).ID
                End If
                args.OrderId = despatch.OrderId
                ' The criteria carry only the order id, so rows for every despatch of the order
                ' are returned in one table.
                dtDeliveryDocket = DorleZa.BusinessObjects.ReportDataFactory.GetPrimaryDeliveryDocketDataSource(sysArgs, Nothing, args)
            Else
                args.DespatchId = despatchId
                dtDeliveryDocket = DorleZa.BusinessObjects.ReportDataFactory.GetDeliveryDocketDataSource(sysArgs, args)
            End If
        Else
            args.DespatchId = despatchId
            dtDeliveryDocket = DorleZa.BusinessObjects.ReportDataFactory.GetDeliveryDocketDataSource(sysArgs, args)
        End If

        Return dtDeliveryDocket
    End Function

    ''' <summary>
    ''' Chooses a delivery docket layout without binding any data, for callers that supply their own
    ''' table. DeliveryDocketDorrotiaOnions receives the full id list, every other layout gets the
    ''' first id, and an empty list throws on despatchIds(0).
    ''' </summary>
    Public Shared Function GetDeliveryDocketReportFormat(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchIds As List(Of Integer)) As XtraReport
        Dim report As XtraReport


        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
        If appReg.UsePackingStationDocs Then
            report = New PackingStationDeliveryDocket(sysArgs)
            Return report

        Else
            If appReg.UseWelrevanDocuments Then
                report = New DespatchInvoiceNote(sysArgs, despatchIds(0), True)
                Return report
            ElseIf appReg.UseObneTiaConsignmentNote Then
                report = New ObneTiaDeliveryDocket(sysArgs, despatchIds(0))
            ElseIf appReg.UseDorrotiaOnionsDocuments OrElse appReg.UseGalnoZosDocs Then
                report = New DeliveryDocketDorrotiaOnions(sysArgs, despatchIds)
            ElseIf appReg.UseBelneFenFruitDocs Then
                report = New DeliveryDocketBelneFenFruits(sysArgs, despatchIds(0))
            ElseIf appReg.UseLanmeriaDocs Then
                report = New DeliveryDocketLanmeria(sysArgs, despatchIds(0))
            ElseIf appReg.UseDalrovelDocs Then
                report = New DeliveryDocketDalrovel(sysArgs, despatchIds(0))
            Else
                report = New DeliveryDocket(sysArgs, despatchIds(0))
            End If
        End If
        Return report

    End Function

    'Generate the Order Summary report for the given order and start and end date
    Public Shared Function CreateOrderSummaryReport(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As OrderSummaryReport
        'Generate report
        Dim report As New OrderSummaryReport(sysArgs, "Order Report")

        'Setup arguments
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.OrderSummaryReportCriteriaArguments

        ' Every date bound is set to the empty date value, so only the order id filters the data.
        ' ReportByCriteria is set to 1.
        args.OrderId = orderId
        args.FromOrderDate = Torvovia.Interfaces.Constants.EmptyDateValue
        args.FromRequiredDate = Torvovia.Interfaces.Constants.EmptyDateValue
        args.ToOrderDate = Torvovia.Interfaces.Constants.EmptyDateValue
        args.ToRequiredDate = Torvovia.Interfaces.Constants.EmptyDateValue
        args.ReportByCriteria = 1

        'Attach a datasource (to allow for report user defined fields).
        With report
            .DataMember = ""
            .DataAdapter = Nothing
            .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetOrderSummaryReportDataSource(sysArgs, args)
        End With

        Return report
    End Function


    'Generate the Order Summary report for the given order and start and end date as Memory Stream
    Public Shared Function CreateOrderSummaryReportMs(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As IO.MemoryStream
        Dim report As OrderSummaryReport = CreateOrderSummaryReport(sysArgs, orderId)

        Dim ms As New IO.MemoryStream

        ' Exports the order summary to PDF in memory. The caller owns the returned stream and is
        ' responsible for disposing it.
        report.ExportToPdf(ms)

        Return ms
    End Function

    ' Converts report to stream. User is responsible for disposing the returned stream.
    Public Shared Function ConvertReportToPdfStream(report As XtraReport) As IO.Stream
        Dim ms As New IO.MemoryStream
        report.ExportToPdf(ms)
        Return ms
    End Function

    ''' <summary>
    ''' Returns the weight of one packed unit for a packrun. A positive WeightToTce in the registry
    ''' wins for every packrun; for example, 15 returns 15. Otherwise the packrun summary rows are
    ''' scanned in order, and the result is the weight of the first product that opens and whose
    ''' handling unit fills by weight. Products that fail to open or are not weight-filled are
    ''' skipped, and 0 is returned when none qualifies.
    ''' </summary>
    Public Shared Function GetDalvatroPackoutProductWeight(sysArgs As Torvovia.Interfaces.ISystemArguments, packrunId As Integer) As Decimal
        Dim weightToTce As Double = Convert.ToDouble(Registry.AppReg(sysArgs).WeightToTce)
        If weightToTce > 0 Then
            Return New Decimal(weightToTce)
        Else

            Dim argsPack As New PackrunSummary.FilterArguments()
            argsPack.PackrunId = packrunId
            Dim dtprodPack = CType(New PackrunSummary(sysArgs).FetchList(argsPack), DataTable)

            For Each rowprodPack As DataRow In dtprodPack.Rows
                Dim prod As New Product(sysArgs)
                If prod.OpenRecord(rowprodPack.Item("ProductId")).Result = IMethodResult.MethodResultStatus.Successful Then
                    If Not (prod.HandlingUnit.FillByWeight = True) Then
                        Continue For
                    End If

                    Return prod.Weight
                End If
            Next rowprodPack
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Tray equivalents of weight-filled rows: each packrun's packed kilograms divided by that
    ''' packrun's own packout product weight (GetDalvatroPackoutProductWeight), summed. For example,
    ''' 90 kg of one run at 15 kg per tray gives 6. A zero product weight makes the Decimal division
    ''' throw.
    ''' </summary>
    Public Shared Function WeightFilledTces(sysArgs As Torvovia.Interfaces.ISystemArguments, rows As IEnumerable(Of DataRow)) As Decimal
        ' GetDalvatroPackoutProductWeight runs once per packrun group, so when the registry value
        ' is not positive, product records are opened for every group.
        Return rows.GroupBy(Function(x) x.NzInt("PackrunId")).
            Sum(Function(pg) pg.Sum(Function(x) x.NzDec("PackedWeight")) / GetDalvatroPackoutProductWeight(sysArgs, pg.Key))
    End Function
    'Generate the Order Shipment Summary report for the given order 
    Public Shared Function CreateOrderShipmentSummaryReport(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport
        Dim report As XtraReport = Nothing

        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
        Dim useDorrotiaOnionsDocuments As Boolean = appReg.UseDorrotiaOnionsDocuments
        Dim useBrasaZaquashDocuments As Boolean = appReg.UseBrasaZaquashDocuments
        Dim useGalnoZosDocuments As Boolean = appReg.UseGalnoZosDocs
        Dim args As FilterArguments
        args = New DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments
        CType(args, DorleZa.BusinessObjects.ReportDataFactory.DeliveryDocketCriteriaArguments).OrderId = orderId

        ' Returns Nothing when neither layout flag is set; callers must handle a missing report.
        ' Otherwise export delivery docket data for the whole order is bound.
        If useDorrotiaOnionsDocuments OrElse useGalnoZosDocuments Then
            report = New OrderShipmentSummary(sysArgs)
        ElseIf useBrasaZaquashDocuments Then
            report = New OrderShipmentSummarySquash(sysArgs)
        Else
            Return report
        End If
        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetExportDeliveryDocketDataSource(sysArgs, args)

        Return report
    End Function

    'Generate the statement of conformity order/transfer report (for squash)
    Public Shared Function CreateStatementOfConformity(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport

        ' The layout is fixed rather than chosen by registry flags, and its data is fetched
        ' through FetchReportData for the order.
        Dim vwStmt = New vw_StatementOfConformity(sysArgs, Nothing)
        Dim args As New vw_StatementOfConformity.FilterArguments()
        Dim dt As New DataTable


        args.OrderId = orderId

        dt = vwStmt.FetchReportData(args)


        Return New StatementOfConformitySquash(sysArgs) With {
            .DataMember = "",
            .DataAdapter = Nothing,
            .DataSource = dt}
    End Function

    ''' <summary>
    ''' Returns an IMethodResult typed as Object. Sales orders go to the marketer's default order
    ''' document address, and transfer and colour packing orders go to the facility's email. Any
    ''' other order type leaves the address empty and is sent on without a check.
    ''' </summary>
    Public Shared Function EmailOrderDocument(sysArgs As Torvovia.Interfaces.ISystemArguments, report As XtraReport, orderid As Integer, Optional reportTitle As String = "", Optional subject As String = "", Optional body As String = "") As Object

        Dim emailaddress As String = ""
        Try
            'Open the Order
            Dim order As New Order(sysArgs)
            Dim result As Torvovia.Interfaces.IMethodResult = order.OpenRecord(orderid)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

            If order.OrderTypeId = OrderType.OrderTypeIndex.SalesOrder Then
                emailaddress = order.Marketer.DefaultOrderDocumentEmailAddress

                If String.IsNullOrEmpty(emailaddress) Then Throw New Exception($"Email address not set for entity {order.Customer.Entity.EntityName}")
            ElseIf order.OrderTypeId = OrderType.OrderTypeIndex.Transfer OrElse order.OrderTypeId = OrderType.OrderTypeIndex.ColourPacking Then
                emailaddress = order.Facility.Entity.Email

                If String.IsNullOrEmpty(emailaddress) Then Throw New Exception($"Email address not set for entity {order.Facility.Entity.EntityName}")
            End If

            ' Non-empty texts get the order number appended after a space, so a subject of "Order
            ' Confirmation" becomes "Order Confirmation O123". Empty texts stay empty.
            If Not String.IsNullOrEmpty(body) Then body += $" {order.OrderNumber}"
            If Not String.IsNullOrEmpty(subject) Then subject += $" {order.OrderNumber}"
            If Not String.IsNullOrEmpty(reportTitle) Then reportTitle += $" {order.OrderNumber}"

            ' Is email backlog enabled?
            If Registry.AppReg(sysArgs).UseEmailBacklog Then
                ' The title takes the argument position the other Email methods use for the body,
                ' and body takes the position of the extra message, matching the direct call
                ' below.
                Return EmailBacklog.CreateRecord(sysArgs, BusinessObjects.Util.ReportType.Order, orderid, reportTitle, subject, body, emailaddress, Registry.UserReg(sysArgs).UserEmail, EmailBacklog.Type.Dispatch)
            Else
                Dim emailer As New ReportEmailer(sysArgs)
                ' Unlike the despatch Email methods, the direct send passes the current user's
                ' email as the last argument.
                emailer.EmailReport(report, reportTitle, body, subject, emailaddress, Registry.UserReg(sysArgs).UserEmail)
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnsuccessfulTellUser, ex.Message)
        End Try

    End Function

    'Generate Packing Declaration
    Public Shared Function CreatePackingDeclaration(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport
        Dim report As XtraReport = Nothing
        ' Returns Nothing unless UseDorrotiaOnionsDocuments or UseGalnoZosDocs is set. The layout
        ' is built from the order id alone, with no data source bound here.
        If Registry.AppReg(sysArgs).UseDorrotiaOnionsDocuments OrElse Registry.AppReg(sysArgs).UseGalnoZosDocs Then
            report = New PackingDeclarationOnions(sysArgs, orderId)
        End If
        Return report
    End Function
    'Generate Freight Forwarder Despatch Note
    Public Shared Function CreateFreightForwarderDespatchNote(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer, addresses As String) As XtraReport

        Dim args As New vw_FreightForwarderDespatchNote.FilterArguments
        args.OrderId = orderId
        Dim dt As DataTable = New vw_FreightForwarderDespatchNote(sysArgs, Nothing).ListAsDataTable(args)

        ' The addresses text goes only to the report constructor; the view supplies the rows for
        ' the order.
        Dim report As FreightForwarderDespatchNote = New FreightForwarderDespatchNote(sysArgs, addresses)
        report.DataSource = dt

        Return report

    End Function

    ' Generate Container Loadout Sheet
    Public Shared Function CreateContainerLoadoutSheet(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport

        Dim args As New vw_ContainerLoadoutSheet.FilterArguments
        args.OrderId = orderId
        Dim dt As DataTable = New vw_ContainerLoadoutSheet(sysArgs, Nothing).ListAsDataTable(args)

        Dim report As ContainerLoadoutSheet = New ContainerLoadoutSheet(sysArgs, "Container Loadout Sheet")

        report.DataSource = dt

        Return report

    End Function

    Public Shared Function CreateHeatTreatmentCertificateReport(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport
        ' No data source is bound here; the report receives only the order id.
        Return New HeatTreatmentCertificate(sysArgs, orderId)
    End Function


    Public Shared Function CreateDorrotiaDeclarationOfConformity(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As XtraReport
        Dim report As XtraReport = Nothing

        Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
        Dim useDorrotiaOnionsDocuments As Boolean = appReg.UseDorrotiaOnionsDocuments
        Dim useBrasaZaquashDocuments As Boolean = appReg.UseBrasaZaquashDocuments
        Dim useGalnoZosDocuments As Boolean = appReg.UseGalnoZosDocs

        Dim result As IMethodResult
        ' The inspection age check runs before the layout check, so it can throw even when the
        ' method would otherwise return Nothing. It throws rather than returning a result.
        Dim inspectionDays As String = appReg.InspectionDays
        Dim order As New Order(sysArgs)
        result = order.OpenRecord(orderId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
        ' Measures the days from inspection to order date. With InspectionDays set to 14, an order
        ' dated 20 days after inspection is refused, and so is an order whose inspection date is
        ' empty. An empty registry value skips the check, while a non-numeric one makes CType
        ' throw.
        Dim diffInDays As TimeSpan = order.OrderDate - order.InspectionDate

        If Not String.IsNullOrEmpty(inspectionDays) Then
            If diffInDays.Days > CType(inspectionDays, Integer) OrElse order.InspectionDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
                Throw New Exception($"Unable to produce DOC. The inspection date is older than {inspectionDays} days. Please reinspect the order first.")
            End If
        End If

        If useDorrotiaOnionsDocuments OrElse useGalnoZosDocuments Then
            report = New DeclarationOfConformityOnions(sysArgs)
        ElseIf useBrasaZaquashDocuments Then
            report = New DeclarationOfConformitySquash(sysArgs)
        Else
            Return report
        End If

        ' The Onions and Squash layouts both read the same declaration view, filtered by order.
        Dim argsDOC As New vw_DeclarationOfConformityBrasaza.FilterArguments()
        argsDOC.OrderId = orderId
        Dim dtDOC As DataTable = New vw_DeclarationOfConformityBrasaza(sysArgs, Nothing).ListAsDataTable(argsDOC)

        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = dtDOC
        Return report

    End Function
    Public Shared Function CreateOrderConfirmationReport(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer, despatchId As Integer) As XtraReport

        'Generate report
        Dim report As New OrderConfirmationReport(sysArgs, "Order Confirmation")

        'Setup arguments
        Dim args As New DorleZa.BusinessObjects.ReportDataFactory.OrderConfirmationCriteriaArguments

        args.OrderId = orderId
        args.DespatchId = despatchId

        'Attach a datasource (to allow for report user defined fields).
        With report
            .DataMember = ""
            .DataAdapter = Nothing
            .DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetOrderConfirmationDataSource(sysArgs, args)
        End With


        Return report
    End Function

    'Generate report and print
    Public Shared Function PrintTruckLoadDispatchReport(sysArgs As Torvovia.Interfaces.ISystemArguments, truckloadId As Integer, printerId As Integer, ByRef errMsg As String) As Boolean
        ' Returns True on success. On any failure it returns False with the exception message in
        ' errMsg, and errMsg is left untouched when the method succeeds.
        Try
            Dim result As IMethodResult
            Dim args As New vw_TabletTruckLoadDespatchingData.FilterArguments
            args.TruckLoadId = truckloadId
            Dim dt As DataTable = New vw_TabletTruckLoadDespatchingData(sysArgs, Nothing).ListAsDataTable(args)

            ' An empty truck load is refused before any printer record is opened or any report is
            ' built.
            If dt.Rows.Count = 0 Then
                Throw New Exception("No truck load data to export.")
            End If

            Dim printer As New Printer(sysArgs)
            If printer.OpenRecord(printerId).Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Unable to open printer record.")
            End If
            Dim rpt As XtraReport
            If Registry.AppReg(sysArgs).UseIxvinixDocs Then
                rpt = New TruckLoadsDispatchReportIxvinix(sysArgs, "Truck Load Report")
            Else
                rpt = New TruckLoadsDispatchReport(sysArgs, "Truck Load Report")
            End If
            rpt.DataSource = dt

            'Send to printer
            If Registry.AppReg(sysArgs).EnableCloudPrinting AndAlso printer.IsCloudPrinter Then
                Dim nodeWorker = New NodePrintWorker(sysArgs)
                Dim stream As New IO.MemoryStream
                rpt.ExportToPdf(stream)
                result = nodeWorker.SendPrintJob(stream, printer.CloudPrinterId, rpt.Name, My.Computer.Name)

                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
            Else
                Dim ReportPrintTool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                ReportPrintTool.PrintingSystem.ShowMarginsWarning = False
                ReportPrintTool.PrintingSystem.ShowPrintStatusDialog = False
                rpt.ShowPrintStatusDialog = False
                rpt.ShowPrintMarginsWarning = False
                ReportPrintTool.Print(printer.NetworkShare)
            End If


            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    Public Shared Function PrintTaxInvoiceForOrder(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer, invoicePrinterId As Integer, pickListPrinterId As Integer, taxInvoiceFormatId As Integer, ByRef errMsg As String) As Boolean
        Dim order As New Order(sysArgs)
        Dim invoicePrinter As New Printer(sysArgs)
        Dim pickPrinter As New Printer(sysArgs)

        If order.OpenRecord(orderId).Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = "Failed to open Order Record."
            Return False
        ElseIf invoicePrinter.OpenRecord(invoicePrinterId).Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = "Failed to open Invoice Printer Record."
            Return False
        End If
        ' A pick list printer id equal to the invoice printer's, or zero or less, reuses the
        ' invoice printer record instead of opening another.
        If pickListPrinterId = invoicePrinterId OrElse pickListPrinterId <= 0 Then
            pickPrinter = invoicePrinter
        ElseIf pickPrinter.OpenRecord(pickListPrinterId).Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = "Failed to open Pick List Printer Record"
            Return False
        End If


        Try

            ' Only format 1 is supported; any other id returns False with a message.
            Select Case taxInvoiceFormatId
                Case 1

                    Dim invoice As XtraReport = New DevExpress.XtraReports.UI.XtraReport()
                    Dim pickSlip As XtraReport = Nothing

                    ' With primary despatch mode on and a customer wanting a single invoice, the
                    ' combined order invoice is built and pickSlip stays Nothing. Otherwise the
                    ' first despatch's invoice is built, and format 1 fills pickSlip through the
                    ' ByRef argument. An order with no despatches passes Nothing, and the
                    ' resulting exception is caught below.
                    If Registry.AppReg(sysArgs).UsePrimaryDespatch AndAlso order.Customer.GenerateSingleSalesInvoice Then
                        invoice = CreatePrimaryDespatchSalesInvoiceReport(sysArgs, order.Despatchs.FirstOrDefault(), taxInvoiceFormatId)
                    Else
                        invoice = CreateSalesInvoiceReport(sysArgs, order.Despatchs.FirstOrDefault(), pickSlip, taxInvoiceFormatId, False)
                    End If

                    ' Both printers must be cloud printers. This method has no local printing path
                    ' and returns False with a message instead.
                    If Registry.AppReg(sysArgs).EnableCloudPrinting AndAlso invoicePrinter.IsCloudPrinter AndAlso pickPrinter.IsCloudPrinter Then
                        Dim nodeWorker = New NodePrintWorker(sysArgs)
                        Dim result As IMethodResult

                        'Send to printer
                        Dim stream As New IO.MemoryStream
                        invoice.ExportToPdf(stream)
                        result = nodeWorker.SendPrintJob(stream, invoicePrinter.CloudPrinterId, invoice.Name, My.Computer.Name)

                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

                        ' The packing slip is sent to the pick list printer only if one was built.
                        ' The test after this If checks the slip's result; without a slip it
                        ' re-checks the invoice result, which has already passed.
                        If Not pickSlip Is Nothing Then
                            Dim streamToPrint As New IO.MemoryStream
                            pickSlip.ExportToPdf(streamToPrint)
                            result = nodeWorker.SendPrintJob(streamToPrint, pickPrinter.CloudPrinterId, pickSlip.Name, My.Computer.Name)
                        End If

                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

                        nodeWorker = Nothing
                    Else
                        errMsg = "Printer is not set up for cloud printing."
                        Return False
                    End If

                Case Else
                    errMsg = "Please select valid Tax Invoice Format."
                    Return False
            End Select

            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a draft watermark when the invoice is not yet approved, and always returns Successful
    ''' as written. It must run before CreateDocument for the watermark to appear in the built
    ''' pages.
    ''' </summary>
    Public Shared Function OnGenerateReport(sysArgs As Torvovia.Interfaces.ISystemArguments, invoiceTypeId As InvoiceType.InvoiceTypeIndex,
                                            invoiceId As Integer, ByRef report As DevExpress.XtraReports.IReport) As Torvovia.Interfaces.IMethodResult

        If RequiresWatermark(sysArgs, invoiceTypeId, invoiceId) Then
            WatermarkGenerator.AddWaterMark(report, WatermarkGenerator.WaterMarkType.Draft)
        End If

        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Shared Function RequiresWatermark(sysArgs As Torvovia.Interfaces.ISystemArguments, invoiceTypeId As Integer, invoiceId As Integer) As Boolean
        ' The result is True exactly when InvoiceApprovalHelper reports the invoice as not
        ' approved.
        Dim invoiceApprovalHelper As New DorleZa.ApplicationLogic.Invoices.InvoiceApprovalHelper(sysArgs, Nothing)
        If Not invoiceApprovalHelper.IsInvoiceApproved(invoiceTypeId, invoiceId) Then
            Return True
        End If

        Return False
    End Function

End Class
