' Builds a freight manifest XML for one despatch and either returns it as in-memory attachments or
' writes it to the export folder, posts it over HTTP, emails a consignment note and flags the
' despatch. Both public entry points follow the same path: select the view, open the despatch,
' load the view rows filtered by despatch id, collect the distinct customer export format ids, and
' name the file from the first row's order number. Building a document walks the message header,
' then a body with a manifest header, one consignment (sender, receiver, product lines, pallet
' lines, totals) and a control total. After the freight file, each customer export format found in
' the rows is run through the exporter factory.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting

''' <summary>
''' Builds one Norrero manifest per despatch. Per-call state lives in fields: the view, the
''' export rows, the root element, and the running item, weight and cubic totals. Calls on one
''' instance therefore share that state.
''' </summary>
Public Class NorreroEdiExport
    Inherits XmlFileWriterBase
    Implements IFreightEdiExport

#Region " Members "
    Private _sysArgs As ISystemArguments
    Private _transaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Reassigned for every despatch group before the header and body helpers run; those helpers
    ''' append to it directly, so it must be set first.
    ''' </summary>
    Private _rootElement As Xml.XmlElement
    Private _messageHeader As Xml.XmlElement
    ''' <summary>
    ''' Rows loaded by GetExportData for the current despatch; Nothing after a failed query.
    ''' </summary>
    Private _exportData As System.Data.DataTable

    ''' <summary>
    ''' Set at the start of each public call; ViewName, the select clause and the filter parameter
    ''' all depend on it.
    ''' </summary>
    Private _view As FreightEdiExportArgs.ViewIndex
    Private _organisationName As String
    Private _organisationAddress1 As String
    Private _organisationPhone As String
    Private _organisationAddress3 As String
    ''' <summary>
    ''' Drives AddConsignmentMeasurement, which emits one Measurement element per entry in this
    ''' order. Only these two values have a matching Select Case branch.
    ''' </summary>
    Private _measurementProperties() As String = {"WEIGHT", "CUBIC"}
    ''' <summary>
    ''' Running totals are reset in AddConsignment, added to by the product lines, and read by
    ''' AddConsignmentTotals, so that call order must hold.
    ''' </summary>
    Private _totalItems As Integer
    Private _totalWeight As Decimal
    Private _totalCubic As Decimal
    Private _exportFolder As String
    Private _fileName As String
    Private _defaultCommunicationTypeId As Integer
    ''' <summary>
    ''' Distinct EdiExportFormatId values from the export rows; each one is handed to the customer
    ''' exporter factory after the freight file is built.
    ''' </summary>
    Private _exportFormatIds As New List(Of Integer)
    ''' <summary>
    ''' Stays -1 until a public call passes validation; AddPalletConsignmentLines uses it to fetch
    ''' the pack rows.
    ''' </summary>
    Private _despatchId As Integer = -1
#End Region

#Region " Constructor "
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
        With Registry.AppReg(_sysArgs)
            _organisationName = .OrganisationName
            _organisationAddress1 = .OrganisationAddressOne
            _organisationPhone = .OrganisationPhone
            _organisationAddress3 = .OrganisationAddressThree
            _exportFolder = .FreightEditFolderPath
            _defaultCommunicationTypeId = .DefaultCommunicationTypeForDespatches
        End With
        ' Guarantees a trailing backslash so the folder can be joined with the file name, e.g.
        ' "C:\Edi" becomes "C:\Edi\". A folder setting of Nothing gives "" from Right, so the path
        ' becomes "\".
        If Right(_exportFolder, 1) <> "\" Then
            _exportFolder += "\"
        End If
    End Sub
#End Region

#Region " Public Methods "
    Public ReadOnly Property ViewName As String
        Get
            ' Only the Despatch index maps to a view; any other index yields "", which both public
            ' methods treat as nothing to export.
            Select Case _view
                Case FreightEdiExportArgs.ViewIndex.Despatch
                    Return "vw_NorreRoEdiExport"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Function CreateEdiFile(args As FreightEdiExportArgs, viewIndex As FreightEdiExportArgs.ViewIndex) As List(Of Tuple(Of IO.Stream, String, String)) Implements IFreightEdiExport.CreateEdiFile
        Dim attachments As New List(Of Tuple(Of IO.Stream, String, String))
        Try
            Dim despatch As New Despatch(_sysArgs)
            Dim result As IMethodResult
            _view = viewIndex
            ' An unsupported view index returns Nothing without showing an error, unlike the
            ' failures below, which report through ShowErr and then also return Nothing.
            If String.IsNullOrEmpty(ViewName) Then Return Nothing
            result = ValidateDespatch(args.despatchID, despatch)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            _despatchId = args.despatchID
            GetExportData(args)
            If _exportData Is Nothing OrElse _exportData.Rows.Count = 0 Then
                Throw New Exception("No data found for export.")
            End If
            ' Distinct over the whole table, e.g. rows with format ids 4, 4 and 7 give the list
            ' {4, 7}, so each customer exporter runs once per call.
            _exportFormatIds = (From row In _exportData
                                Select RadExtensions.NzInt(row, "EdiExportFormatId") Distinct).ToList()

            ' The name comes from the first row only; every attachment built in this call shares
            ' it.
            _fileName = $"GFIRFR_{RadExtensions.NzStr(_exportData.Rows(0), "OrderNumber")}.xml"
            result = CreateXmlFileAsStream(attachments)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            ' args.errmsg is passed by reference, so the message written by the customer export is
            ' the one rethrown.
            Dim success As Boolean = ExportCustomerDataToStreams(args, args.errmsg, attachments)
            If Not success Then Throw New Exception(args.errmsg)
            Return attachments
        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function ExportEdiFile(args As FreightEdiExportArgs, viewIndex As FreightEdiExportArgs.ViewIndex) As IMethodResult Implements IFreightEdiExport.ExportEdiFile
        Try
            Dim despatch As New Despatch(_sysArgs)
            Dim result As IMethodResult
            _view = viewIndex
            ' Unlike CreateEdiFile, an unsupported view counts as a successful no-op here.
            If String.IsNullOrEmpty(ViewName) Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            result = ValidateDespatch(args.despatchID, despatch)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            _despatchId = args.despatchID
            GetExportData(args)
            If _exportData Is Nothing OrElse _exportData.Rows.Count = 0 Then
                Throw New Exception("No data found for export.")
            End If
            _exportFormatIds = (From row In _exportData
                                Select RadExtensions.NzInt(row, "EdiExportFormatId") Distinct).ToList()

            _fileName = $"GFIRFR_{RadExtensions.NzStr(_exportData.Rows(0), "OrderNumber")}.xml"
            ' The freight file, email and flagging run only while the despatch does not yet need a
            ' consignment update; SetRecordsToExported sets that same flag to True. Customer
            ' exports below run in both cases.
            If Not despatch.ConsignmentRequiresUpdate Then
                result = CreateXmlFile()
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
                ' The email is sent only after the file has been written and posted, and the
                ' despatch is flagged only after the email succeeds, so a failure at any step
                ' leaves the flag untouched.
                result = EmailConsignmentNote(despatch)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
                result = SetRecordsToExported()
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
            End If
            Dim success As Boolean = ExportCustomerData(args, args.errmsg)
            If Not success Then Throw New Exception(args.errmsg)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Permanent, ex.Message)
        End Try
    End Function
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' A non-positive id skips opening and still reports success, leaving the despatch object
    ''' unopened. The object is filled in place for the caller, which later reads its
    ''' ConsignmentRequiresUpdate flag.
    ''' </summary>
    Private Function ValidateDespatch(despatchId As Integer, ByRef despatch As Despatch) As IMethodResult
        Try
            If despatchId > 0 Then
                With despatch
                    Dim result = .OpenRecord(despatchId)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception($"Error opening despatch record: {result.ErrorMessage}")
                    End If
                End With
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Permanent, ex.Message)
        End Try
    End Function

    Private Function CreateXmlFileAsStream(ByRef attachments As List(Of Tuple(Of IO.Stream, String, String))) As IMethodResult
        Try
            Dim xmlDoc As Xml.XmlDocument
            Dim result As IMethodResult

            ' One document per DespatchID group; the query filters on a single id, so this
            ' normally runs once.
            For Each grpDespatchGroup In _exportData.AsEnumerable.GroupBy(Function(row) RadExtensions.NzInt(row, "DespatchID"))
                xmlDoc = New Xml.XmlDocument
                result = CreateDeclaration("1.0", "utf-8", String.Empty, xmlDoc)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
                _rootElement = CreateElement(xmlDoc, "Message")
                ' Each CopyToDataTable call builds a new table from the group, so header and body
                ' work on separate copies of the same rows.
                CreateMessageHeader(grpDespatchGroup.CopyToDataTable(), xmlDoc)
                CreateMessageBody(grpDespatchGroup.CopyToDataTable(), xmlDoc)
                ' The root is attached to the document only after the header and body have been
                ' appended to it.
                xmlDoc.AppendChild(_rootElement)

                Dim stream = New IO.MemoryStream()
                ' Save leaves the memory stream positioned after the written XML; it is not
                ' rewound here.
                xmlDoc.Save(stream)
                attachments.Add(New Tuple(Of IO.Stream, String, String)(stream, _fileName, "text/xml"))
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Permanent, ex.Message)
        End Try
    End Function

    Private Function CreateXmlFile() As IMethodResult
        Try
            Dim xmlDoc As Xml.XmlDocument
            Dim result As IMethodResult

            Dim szUrl As String = String.Empty
            Dim szUser As String = String.Empty
            Dim szPass As String = String.Empty

            ' Same document construction as CreateXmlFileAsStream, but each document is saved to
            ' the export folder before it is posted.
            For Each grpDespatchGroup In _exportData.AsEnumerable.GroupBy(Function(row) RadExtensions.NzInt(row, "DespatchID"))
                xmlDoc = New Xml.XmlDocument
                result = CreateDeclaration("1.0", "utf-8", String.Empty, xmlDoc)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
                _rootElement = CreateElement(xmlDoc, "Message")
                CreateMessageHeader(grpDespatchGroup.CopyToDataTable(), xmlDoc)
                CreateMessageBody(grpDespatchGroup.CopyToDataTable(), xmlDoc)
                xmlDoc.AppendChild(_rootElement)

                result = WriteXmlDocToFile(xmlDoc, _fileName, _exportFolder)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If

                ' Credentials are re-read for each group; if the record cannot be opened the three
                ' values stay empty strings.
                GetServerCredentials(szUrl, szUser, szPass)
                result = SubmitFileHttp(xmlDoc, szUrl, szUser, szPass)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Permanent, ex.Message)
        End Try
    End Function

    Private Sub GetServerCredentials(ByRef url As String, ByRef username As String, ByRef password As String)
        Dim exportFormat As New FreightEdiExportFormat(_sysArgs)

        ' Url, user name and password come from the freight export format record with id 2, not
        ' from the format ids found in the rows.
        If exportFormat.OpenRecord(2).Result = IMethodResult.MethodResultStatus.Successful Then
            url = exportFormat.FreightEdiUrl
            username = exportFormat.FreightEdiUsername
            password = exportFormat.FreightEdiPassword
        End If
    End Sub

    Private Sub CreateMessageHeader(dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        _messageHeader = CreateElement(doc, "MessageHeader")

        Dim senderId As System.Xml.XmlElement = CreateElement(doc, "SenderID")
        Dim recipientId As System.Xml.XmlElement = CreateElement(doc, "RecipientID")
        Dim prepared As System.Xml.XmlElement = CreateElement(doc, "Prepared")
        Dim messageId As System.Xml.XmlElement = CreateElement(doc, "MessageID")
        Dim messageType As System.Xml.XmlElement = CreateElement(doc, "MessageType")
        Dim messageVersion As System.Xml.XmlElement = CreateElement(doc, "MessageVersion")

        senderId.InnerText = "GFIRFR"
        recipientId.InnerText = "NORRERO"
        prepared.InnerText = DateTimeToXml(Now)
        ' MessageID and ConsignmentNo share the same "FF" plus order number value, taken from the
        ' first row.
        messageId.InnerText = $"FF{RadExtensions.NzStr(dt.Rows(0), "OrderNumber")}"
        messageType.InnerText = "MANIFEST"
        messageVersion.InnerText = "01"

        _messageHeader.AppendChild(senderId)
        _messageHeader.AppendChild(recipientId)
        _messageHeader.AppendChild(prepared)
        _messageHeader.AppendChild(messageId)
        _messageHeader.AppendChild(messageType)
        _messageHeader.AppendChild(messageVersion)

        _rootElement.AppendChild(_messageHeader)
    End Sub

    Private Sub CreateMessageBody(dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        Dim messageBody As System.Xml.XmlElement = CreateElement(doc, "MessageBody")
        ' Child order here sets the XML element order: manifest header, consignments, control
        ' total.
        AddManifestHeader(messageBody, dt, doc)
        AddConsignment(messageBody, dt, doc)
        AddControlTotal(messageBody, dt, doc)
        _rootElement.AppendChild(messageBody)
    End Sub

    Private Sub AddManifestHeader(ByRef messageBody As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        Dim manifestHeader As System.Xml.XmlElement = CreateElement(doc, "ManifestHeader")
        Dim chargeElement As System.Xml.XmlElement = CreateElement(doc, "Party")
        Dim codeElement As System.Xml.XmlElement = CreateElement(doc, "Code")
        Dim nameElement As System.Xml.XmlElement = CreateElement(doc, "Name")

        AppendXmlAttribute(doc, chargeElement, "Role", "CHARGE")

        codeElement.InnerText = "GFIRFR"
        ' Uses the first row's marketer description in upper case; the other rows are not
        ' consulted.
        nameElement.InnerText = RadExtensions.NzStr(dt.Rows(0), "MarketerDescription").ToUpper

        chargeElement.AppendChild(codeElement)
        chargeElement.AppendChild(nameElement)
        manifestHeader.AppendChild(chargeElement)
        messageBody.AppendChild(manifestHeader)
    End Sub

    Private Sub AddConsignment(ByRef messageBody As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        Dim consignments As System.Xml.XmlElement = CreateElement(doc, "Consignments")
        Dim consignment As System.Xml.XmlElement = CreateElement(doc, "Consignment")
        Dim consignmentNo As System.Xml.XmlElement = CreateElement(doc, "ConsignmentNo")
        consignmentNo.InnerText = $"FF{RadExtensions.NzStr(dt.Rows(0), "OrderNumber")}"
        consignment.AppendChild(consignmentNo)

        Dim consignmentDate As System.Xml.XmlElement = CreateElement(doc, "ConsignmentDate")
        ' NzDate is read through .Value, so a row without a despatch date fails here and the whole
        ' export returns a failed result.
        consignmentDate.InnerText = DateToXml(RadExtensions.NzDate(dt.Rows(0), "DespatchDate").Value)
        consignment.AppendChild(consignmentDate)

        AddConsignmentSender(consignment, dt, doc)
        AddConsignmentReceiver(consignment, dt, doc)
        ' Totals are cleared for each consignment before any line is added; only product lines add
        ' to them, while pallet lines contribute nothing.
        _totalItems = 0
        _totalWeight = 0
        _totalCubic = 0
        AddProductConsignmentLines(consignment, dt, doc)
        ' Pallet lines follow product lines, and the totals element is appended after both,
        ' reading the totals they accumulated.
        AddPalletConsignmentLines(consignment, dt, doc)

        Dim serviceRequired As System.Xml.XmlElement = CreateElement(doc, "ServiceRequired")
        serviceRequired.InnerText = String.Empty
        consignment.AppendChild(serviceRequired)

        AddConsignmentTotals(consignment, dt, doc)

        consignments.AppendChild(consignment)
        messageBody.AppendChild(consignments)
    End Sub

    Private Sub AddConsignmentSender(ByRef consignment As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        Dim sender As System.Xml.XmlElement = CreateElement(doc, "Party")
        AppendXmlAttribute(doc, sender, "Role", "SENDER")

        Dim code As System.Xml.XmlElement = CreateElement(doc, "Code")
        Dim name As System.Xml.XmlElement = CreateElement(doc, "Name")
        Dim address1 As System.Xml.XmlElement = CreateElement(doc, "Address1")
        Dim city As System.Xml.XmlElement = CreateElement(doc, "City")
        Dim phone As System.Xml.XmlElement = CreateElement(doc, "Phone")

        code.InnerText = "GFIRFR"
        ' Sender details come from the registry values read in the constructor, in upper case
        ' except the phone; these values must not be Nothing or ToUpper throws.
        name.InnerText = _organisationName.ToUpper
        address1.InnerText = _organisationAddress1.ToUpper
        city.InnerText = _organisationAddress3.ToUpper
        phone.InnerText = _organisationPhone

        sender.AppendChild(code)
        sender.AppendChild(name)
        sender.AppendChild(address1)
        sender.AppendChild(city)
        sender.AppendChild(phone)
        consignment.AppendChild(sender)
    End Sub

    Private Sub AddConsignmentReceiver(ByRef consignment As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        Dim receiver As System.Xml.XmlElement = CreateElement(doc, "Party")
        AppendXmlAttribute(doc, receiver, "Role", "RECEIVER")

        Dim code As System.Xml.XmlElement = CreateElement(doc, "Code")
        Dim name As System.Xml.XmlElement = CreateElement(doc, "Name")
        Dim address1 As System.Xml.XmlElement = CreateElement(doc, "Address1")
        Dim address2 As System.Xml.XmlElement = CreateElement(doc, "Address2")
        Dim suburb As System.Xml.XmlElement = CreateElement(doc, "Suburb")
        Dim city As System.Xml.XmlElement = CreateElement(doc, "City")
        Dim phone As System.Xml.XmlElement = CreateElement(doc, "Phone")

        ' With no GardeLinAddress, the receiver is built from the separate receiver columns.
        If RadExtensions.NzStr(dt.Rows(0), "GardeLinAddress") = "" Then
            name.InnerText = RadExtensions.NzStr(dt.Rows(0), "ReceiverName")
            ' Street number and street are joined with a single space, so two empty columns still
            ' yield " ".
            address1.InnerText = $"{RadExtensions.NzStr(dt.Rows(0), "ReceiverStreetNumber")} {RadExtensions.NzStr(dt.Rows(0), "ReceiverStreet")}"
            address2.InnerText = RadExtensions.NzStr(dt.Rows(0), "ReceiverPoBox")
            suburb.InnerText = RadExtensions.NzStr(dt.Rows(0), "ReceiverSuburb")
            city.InnerText = RadExtensions.NzStr(dt.Rows(0), "ReceiverCity")
        Else
            ' The address text is split on the platform newline and read by position.
            Dim receiverAddress = RadExtensions.NzStr(dt.Rows(0), "GardeLinAddress").Split({System.Environment.NewLine}, StringSplitOptions.None)
            Dim shiftFields As Integer = 0
            ' CType on the column assumes a non-null value; a DBNull here raises an invalid cast,
            ' which fails the whole export.
            If CType(dt.Rows(0)("ExportCustomer"), Boolean) Then shiftFields = 1
            ' With lines A, B, C, D, E and ExportCustomer False: name A, address1 B, suburb C,
            ' city D. With True the second line is skipped: name A, address1 C, suburb D, city E.
            ' Each count check returns "" when the address has too few lines.
            name.InnerText = If(receiverAddress.Count >= 1, receiverAddress(0), "")
            address1.InnerText = If(receiverAddress.Count >= 2 + shiftFields, receiverAddress(1 + shiftFields), "")
            address2.InnerText = ""
            suburb.InnerText = If(receiverAddress.Count >= 3 + shiftFields, receiverAddress(2 + shiftFields), "")
            city.InnerText = If(receiverAddress.Count >= 4 + shiftFields, receiverAddress(3 + shiftFields), "")
        End If

        code.InnerText = "EEE"
        ' The phone is looked up separately for both branches, from the first row's receiver id.
        phone.InnerText = PopulateReceiverPhone(dt)

        receiver.AppendChild(code)
        receiver.AppendChild(name)
        receiver.AppendChild(address1)
        receiver.AppendChild(address2)
        receiver.AppendChild(suburb)
        receiver.AppendChild(city)
        receiver.AppendChild(phone)
        consignment.AppendChild(receiver)
    End Sub

    Private Sub AddProductConsignmentLines(consignment As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        ' Key fields make the anonymous type compare by value, so rows with the same variety and
        ' handling unit fall into one line.
        Dim productLines = dt.AsEnumerable.GroupBy(Function(row) New With {
                Key .product = RadExtensions.NzInt(row, "VarietyId"),
                Key .orderLine = RadExtensions.NzInt(row, "HandlingUnitId")
            })

        For Each handlingUnitGroup In productLines
            Dim line As System.Xml.XmlElement = CreateElement(doc, "Line")
            Dim items As System.Xml.XmlElement = CreateElement(doc, "Items")
            ' Rows (variety 5, unit 10, 20 units), (5, 10, 30) and (5, 11, 15) give two lines with
            ' Items 50 and 15, and _totalItems grows by 65.
            _totalItems += handlingUnitGroup.Sum(Function(row) RadExtensions.NzInt(row, "Units"))
            items.InnerText = IntegerToXml(handlingUnitGroup.Sum(Function(row) RadExtensions.NzInt(row, "Units")))
            line.AppendChild(items)

            Dim packageType As System.Xml.XmlElement = CreateElement(doc, "PackageType")
            ' Takes the first three characters of the produce description; a description shorter
            ' than three characters makes Substring throw, failing the export.
            packageType.InnerText = RadExtensions.NzStr(handlingUnitGroup.ElementAtOrDefault(0), "ProduceDescription").Substring(0, 3).ToUpper
            line.AppendChild(packageType)

            Dim commodityCode As System.Xml.XmlElement = CreateElement(doc, "CommodityCode")
            commodityCode.InnerText = RadExtensions.NzStr(handlingUnitGroup.ElementAtOrDefault(0), "HandlingUnitCode")
            line.AppendChild(commodityCode)

            Dim description As System.Xml.XmlElement = CreateElement(doc, "Description")
            description.InnerText = $"{RadExtensions.NzStr(handlingUnitGroup.ElementAtOrDefault(0), "HandlingUnitCode")} {RadExtensions.NzStr(handlingUnitGroup.ElementAtOrDefault(0), "VarietyDescription")}"
            line.AppendChild(description)

            ' Passes only this group's rows, so each line's weight is the sum over its own rows.
            AddConsignmentMeasurement(line, handlingUnitGroup.CopyToDataTable, doc)
            consignment.AppendChild(line)
        Next
    End Sub

    Private Sub AddPalletConsignmentLines(consignment As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)

        ' Pallet counts come from the despatch pack records for _despatchId, not from the export
        ' rows, which only supply the pallet type groups and codes.
        Dim despatchPacks = New DespatchPack(_sysArgs).DespatchPackAttributesByDespatchID(_despatchId)
        For Each palletTypeGroup In dt.AsEnumerable.GroupBy(Function(row) RadExtensions.NzInt(row, "PalletTypeID"))
            Dim line As System.Xml.XmlElement = CreateElement(doc, "Line")
            Dim description As System.Xml.XmlElement = CreateElement(doc, "Description")
            Dim noOfPallets As Integer = 0
            Dim palletTypeCode = RadExtensions.NzStr(palletTypeGroup.ElementAtOrDefault(0), "PalletTypeCode")
            ' The comparison is done on the untyped column value against the grouped integer key.
            Dim despatchGroupPacks = From DataRow In despatchPacks Where DataRow("PalletTypeID") = palletTypeGroup.Key
            ' Each distinct PalletId counts once, e.g. packs with pallet ids 101, 101 and 102 of
            ' this type give "2" followed by the type code.
            For Each PalletGroup In despatchGroupPacks.AsEnumerable.GroupBy(Function(c) c("PalletId"))
                noOfPallets += 1
            Next
            description.InnerText = $"{noOfPallets} {palletTypeCode}"
            line.AppendChild(description)
            consignment.AppendChild(line)
        Next
    End Sub

    Private Sub AddConsignmentMeasurement(ByRef line As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)

        For Each measureProperty In _measurementProperties
            Dim measurement As System.Xml.XmlElement = CreateElement(doc, "Measurement")
            AppendXmlAttribute(doc, measurement, "Property", measureProperty.ToUpper)
            Dim value As System.Xml.XmlElement = CreateElement(doc, "Value")
            Dim unit As System.Xml.XmlElement = CreateElement(doc, "Unit")

            Select Case measureProperty
                Case "WEIGHT"
                    ' Weight is summed over the line's rows and also added to the consignment
                    ' total.
                    Dim totalWeight = dt.AsEnumerable.Sum(Function(row) RadExtensions.NzDec(row, "TotalWeight"))
                    ' "0.00" with the invariant culture has no grouping, so 1234.5 becomes
                    ' "1234.50". The consignment total has no format, which gives "1234.5".
                    value.InnerText = totalWeight.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
                    unit.InnerText = "KG"
                    _totalWeight += totalWeight
                Case "CUBIC"
                    ' Cubic is a fixed 0.01 per product line regardless of the rows, so three
                    ' product lines give a cubic total of 0.03.
                    Dim totalCubic As Decimal = 0.01D
                    value.InnerText = totalCubic.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
                    unit.InnerText = "M3"
                    _totalCubic += totalCubic
            End Select

            measurement.AppendChild(value)
            measurement.AppendChild(unit)
            line.AppendChild(measurement)
        Next
    End Sub

    Private Sub AddConsignmentTotals(ByRef consignment As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        ' The loop fixes the order of the totals: ITEMS, then WEIGHT, then CUBIC.
        For count As Integer = 1 To 3
            Dim total As System.Xml.XmlElement = CreateElement(doc, "Total")
            Select Case count
                Case 1
                    AppendXmlAttribute(doc, total, "Units", "ITEMS")
                    total.InnerText = CStr(_totalItems)
                Case 2
                    AppendXmlAttribute(doc, total, "Units", "WEIGHT")
                    total.InnerText = _totalWeight.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Case 3
                    AppendXmlAttribute(doc, total, "Units", "CUBIC")
                    total.InnerText = _totalCubic.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End Select
            consignment.AppendChild(total)
        Next
    End Sub

    Private Sub AddControlTotal(ByRef messageBody As System.Xml.XmlElement, dt As System.Data.DataTable, ByRef doc As System.Xml.XmlDocument)
        Dim controlTotal As System.Xml.XmlElement = CreateElement(doc, "ControlTotal")
        Dim total As System.Xml.XmlElement = CreateElement(doc, "Total")
        AppendXmlAttribute(doc, total, "Units", "CONSIGNMENTS")
        ' Each document holds exactly one Consignment element, so the count is a constant 1.
        total.InnerText = "1"
        controlTotal.AppendChild(total)
        messageBody.AppendChild(controlTotal)
    End Sub

    Private Function SetRecordsToExported() As IMethodResult
        Try
            ' The object event cache is opened before the transaction, committed only after the
            ' database commit, and dropped on any failure.
            _sysArgs.ObjectEvents.CacheStart()
            Using conn As System.Data.Common.DbConnection = _sysArgs.Db.CreateConnection
                Dim trans As System.Data.Common.DbTransaction = Nothing
                conn.Open()
                trans = conn.BeginTransaction()
                ' One entry per export row, not distinct, so a despatch with several rows is
                ' opened and saved once per row inside the same transaction.
                Dim despatchIds = From row In _exportData Select RadExtensions.NzInt(row, "DespatchID")
                For Each despatchId As Integer In despatchIds
                    Dim result As IMethodResult
                    With New Despatch(_sysArgs, trans)
                        result = .OpenRecord(despatchId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Throw New Exception(result.ErrorMessage)
                        End If
                        .ConsignmentRequiresUpdate = True
                        result = .SaveRecord
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Throw New Exception(result.ErrorMessage)
                        End If
                    End With
                Next
                ' Leaving the Using block before this commit disposes the connection with the
                ' transaction uncommitted, so a failed save keeps no partial flags.
                trans.Commit()
            End Using
            _sysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            _sysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Permanent, ex.Message)
        End Try
    End Function

    Private Function EmailConsignmentNote(despatch As Despatch) As IMethodResult
        ' Delegates to the shared report helper with the transport company note format.
        Return ReportHelper.EmailConsignmentNote(_sysArgs, despatch, False, ReportHelper.ConsignmentNoteFormatIndex.TransportCompany)
    End Function

#Region " Data Retrieval "
    Private Sub GetExportData(args As FreightEdiExportArgs)
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs(args)
        ' The column list matches the fields the builders read; the view name comes from the
        ' current view index.
        Dim selectClause As String = "SELECT [DespatchID] ,[DespatchRef] ,[DespatchDate] ,[OrderNumber] ,[PalletTypeID] ,[PalletTypeCode] ,[PalletTypeDescription] ,[HandlingUnitId] ,[HandlingUnitCode] ,[HandlingUnitDescription] ,[TotalWeight] ,[Units] ,[ReceiverId] ,[ReceiverName] ,[ReceiverStreetNumber] ,[ReceiverStreet] ,[ReceiverPoBox] ,[ReceiverSuburb] ,[ReceiverCity] ,[Exported] ,[Pallets] ,[ProduceDescription] ,[VarietyId] ,[VarietyCode] ,[VarietyDescription] ,[MarketerDescription] ,[EdiExportFormatId] ,[GardeLinAddress] ,[ExportCustomer] FROM " & $"[dbo].[{ViewName}]"
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterParams)
        Dim groupClause As String = ""
        Dim orderClause As String = ""
        Try
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(_sysArgs, _transaction, filterParams, selectClause, whereClause, orderClause, groupClause)
                Dim dt = Data.ExecuteDataTable(_sysArgs, _transaction, cmd)
                ' Keeps a copy of the returned table, so later work reads from _exportData and not
                ' from the command's result.
                _exportData = dt.Copy
            End Using
        Catch ex As Exception
            ' Any query error leaves the data as Nothing and is passed on to the caller with its
            ' message.
            _exportData = Nothing
            Throw
        End Try
    End Sub

    Private Function BuildQueryArgs(args As FreightEdiExportArgs) As List(Of IFilterParameter)
        Dim filters As New List(Of IFilterParameter)

        With args
            ' The only filter is equality on DespatchID, tagged with the view name.
            filters.Add(New FilterParameter(ViewName, "DespatchID", System.Data.DbType.Int32, .despatchID))
        End With

        Return filters
    End Function

    Private Function PopulateReceiverPhone(dt As System.Data.DataTable) As String
        Dim retVal As String = String.Empty
        Dim entityId As Integer = RadExtensions.NzInt(dt.Rows(0), "ReceiverId")

        ' Looks up the receiver's communication record of the registry's default type; if none
        ' opens, the phone stays "".
        With New EntityCommunication(_sysArgs)
            Dim commFilter = New EntityCommunication.FilterArguments
            commFilter.EntityId("=") = entityId
            commFilter.EntityCommunicationTypeId("=") = _defaultCommunicationTypeId
            If .OpenRecordByFilterArguments(commFilter).Result = IMethodResult.MethodResultStatus.Successful Then
                retVal = .Detail
            End If
        End With
        Return retVal
    End Function
#End Region

#End Region

#Region " Data Upload for WelviTec Function "
    ''' <summary>
    ''' Method to create a List of EdiExportFormats for each Despatch in the exportData which links to the CustomerCommsX 
    ''' </summary>
    ''' <param name="exportArgs">FreightEdiExportArgs</param>
    ''' <returns>Boolean</returns>
    Public Function ExportCustomerDataToStreams(exportArgs As FreightEdiExportArgs, ByRef errMsg As String, ByRef attachmentList As List(Of Tuple(Of IO.Stream, String, String))) As Boolean
        Dim retVal = False
        ' Each format id is processed even after an earlier failure; errMsg ends up with the
        ' message from the last failure.
        For Each ediExportFormatId As Integer In _exportFormatIds
            Dim exportFormat As IDespatchEdiExport = DespatchEdiExportFactory.FetchExporterInstance(_sysArgs, ediExportFormatId)
            If exportFormat IsNot Nothing Then
                Dim fileStream As New IO.MemoryStream
                Dim tp = exportFormat.CreateEdiFile(exportArgs.despatchID)
                If tp Is Nothing Then
                    ' an error has occured
                    errMsg = $"Error exporting customer EDI"
                    ' retVal marks a failure, so the method returns its negation: True only when
                    ' every exporter produced a result.
                    retVal = True
                End If
                attachmentList.Add(tp)
            End If
        Next
        Return Not retVal
    End Function

    ''' <summary>
    ''' Method to create a List of EdiExportFormats for each Despatch in the exportData which links to the CustomerCommsX 
    ''' </summary>
    ''' <param name="exportArgs">FreightEdiExportArgs</param>
    ''' <returns>Boolean</returns>
    Public Function ExportCustomerData(exportArgs As FreightEdiExportArgs, ByRef errMsg As String) As Boolean
        Dim retVal = False
        ' Formats for which the factory returns Nothing are skipped without counting as a failure.
        For Each ediExportFormatId As Integer In _exportFormatIds
            Dim exportFormat As IDespatchEdiExport = DespatchEdiExportFactory.FetchExporterInstance(_sysArgs, ediExportFormatId)
            If exportFormat IsNot Nothing Then
                Dim result As IMethodResult = exportFormat.ExportEdiFile(exportArgs.despatchID)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' an error has occured
                    errMsg = $"Error exporting customer EDI: {result.ErrorMessage}"
                    ' The failure is recorded but the loop continues, so later formats still
                    ' export and the caller sees False at the end.
                    retVal = True
                End If
            End If
        Next
        Return Not retVal
    End Function
#End Region
End Class
