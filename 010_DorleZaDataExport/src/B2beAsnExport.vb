' Builds an advance shipping notice XML document for one despatch, or for a whole order when the
' customer takes a single sales invoice, and delivers it by SFTP or by HTTP POST. ExportAsnEdiFile
' drives the flow. InitializeEDI loads the despatch, order and EDI export settings into fields.
' The Fetch methods query a view filtered on the chosen despatch into four named tables, and
' CreateXmlFile turns those tables into Header, References, PartyDetails and Shipment sections.
' UploadFile then saves and sends the result before the despatch is flagged as sent. The fetch and
' build steps read the fields InitializeEDI sets, so it must run first on each export, and product
' codes, vendor numbers, batch numbers and best-before dates in the fetched rows are rewritten in
' memory before the XML is built.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Text
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports DorleZa.RegistryWrappers

''' <summary>
''' Implements the despatch ASN export contract with per-export state kept in instance fields, so
''' two exports running on one instance at the same time would overwrite each other's values.
''' </summary>
Public Class B2beAsnExport
    Inherits XmlFileWriterBase
    Implements IDespatchASNExport
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Filled from the EDI export format's folder in InitializeEDI and given a trailing backslash
    ''' in ExportAsnEdiFile; both the local copy and the SFTP upload use the file saved here.
    ''' </summary>
    Private _exportPath As String
    ''' <summary>
    ''' Built by SetFileName from the padded reference, the padded version and a timestamp, then
    ''' combined with _exportPath in UploadFile.
    ''' </summary>
    Private _fileName As String
    ''' <summary>
    ''' An empty value makes UploadFile save locally and then fail the export; otherwise it is the
    ''' SFTP host or the POST URI.
    ''' </summary>
    Private _server As String
    Private _username As String
    Private _password As String
    Private _ediTestMode As Boolean
    Private _useSsl As Boolean
    Private _defaultAddressTypeId As Integer
    Private _generateSingleInvoice As Boolean
    Private _orderId As Integer
    ''' <summary>
    ''' The despatch whose rows the view queries; it equals the requested ID unless single-invoice
    ''' mode switches it to the first despatch on the order.
    ''' </summary>
    Private _despatchId As Integer
    Private _transportCost As String
    Private _firstAddressId As String
    Private _usePrimaryDispatch As Boolean
    Private _despatches As List(Of Despatch)
    Private _asnSchemaPath As String
    ''' <summary>
    ''' Customer group and marketer come from the order; together they pick the vendor number in
    ''' FetchVendorCodeData and scope the product definition lookups.
    ''' </summary>
    Private _customerGroupID As Integer
    Private _marketerId As Integer
    ''' <summary>
    ''' Chooses the view in ViewName and the product code branch in FetchOrderProductData.
    ''' </summary>
    Private _useOrderProducts As Boolean
    Private _enableOrderMultiExternalCodeMatching As Boolean
    ''' <summary>
    ''' UploadFile goes through WinSCP only when both this flag and _useSftp are set; every other
    ''' combination posts over HTTP.
    ''' </summary>
    Private _useWinscp As Boolean
    Private _useSftp As Boolean
    Private _sftpFingerprint As String = String.Empty

    ''' <summary>
    ''' Used as the DataSet name and the root element name, and reused as the Header child that
    ''' carries EDIName plus the ASN number.
    ''' </summary>
    Private Const XML_HEADER_NAME As String = "ASN"
    ''' <summary>
    ''' These table names double as XML element names and as the keys CreateXmlFile uses to find
    ''' each table, so the names set in FetchAsnExportData must match them.
    ''' </summary>
    Const TABLE_HEADER_NAME As String = "Header"
    Const TABLE_REFERENCE_NAME As String = "References"
    Const TABLE_PARTY_NAME As String = "PartyDetails"
    Const TABLE_DANGEROUSGOODS_NAME As String = "DangerousGoods"
    Const TABLE_SHIPMENT_NAME As String = "Shipment"
    ''' <summary>
    ''' Reads the application registry settings once into fields; later setting changes are not
    ''' picked up by an existing instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
        With Registry.AppReg(_sysArgs)
            _defaultAddressTypeId = .DefaultDespatchAddressType
            _usePrimaryDispatch = .UsePrimaryDespatch
            _asnSchemaPath = String.Empty
            _enableOrderMultiExternalCodeMatching = .EnableOrderMultiExternalCodeMatching
            _useOrderProducts = .UseOrderProducts
            _useWinscp = .UseWinSCP
            _useSftp = .UseWinSCPSftp
            _sftpFingerprint = .PurchaseOrderFTPFingerPrint
        End With
    End Sub
    ''' <summary>
    ''' Both views are queried with the same column lists, so each must expose every column the
    ''' Fetch methods select.
    ''' </summary>
    Public ReadOnly Property ViewName As String
        Get
            Return If(_useOrderProducts, "vw_b2beAsnExportOrderProducts", "vw_b2beAsnExport")
        End Get
    End Property
    ''' <summary>
    ''' Returns Success without doing anything for a zero or negative ID. Every failure, whether in
    ''' settings, validation, queries, XML building or upload, is thrown inside and returned as a
    ''' Failed result carrying the exception message, so callers must check Result rather than catch
    ''' exceptions.
    ''' </summary>
    Public Function ExportAsnEdiFile(despatchId As Integer) As IMethodResult
        Try

            Dim asnData As New DataSet()
            Dim errMsg As String = ""
            If despatchId <= 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            ' Must come first: it sets _despatchId, _exportPath, the server settings and the
            ' customer group and marketer that every later step reads.
            InitializeEDI(despatchId)

            Dim despatchRecord As New Despatch(_sysArgs)
            ' Opens _despatchId, which may be the order's first despatch rather than the one
            ' requested; a failed open stops the export with the record's message.
            Dim openResult As IMethodResult = despatchRecord.OpenRecord(_despatchId)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(openResult.ErrorMessage)
            End If

            If String.IsNullOrEmpty(_exportPath) Then Throw New Exception("Please set the B2Be export file path")
            Dim xmlDoc As XmlDocument
            ' Ensures the folder string ends in a separator before the existence check and the
            ' later file path building.
            If Right(_exportPath, 1) <> "\" Then _exportPath &= "\"
            If Not Directory.Exists(_exportPath) Then
                Throw New Exception(String.Format("Unable to locate file path {0}", _exportPath))
            End If

            ' A Nothing result or a non-empty message both mean a fetch step failed, and errMsg
            ' carries that step's message.
            asnData = FetchAsnExportData(errMsg)
            If asnData Is Nothing Then Throw New Exception(errMsg)
            If errMsg <> "" Then Throw New Exception(errMsg)
            ' The file is named after the requested despatch, not _despatchId, so in
            ' single-invoice mode the name follows whichever despatch triggered the export.
            SetFileNameFromDespatchId(despatchId)
            xmlDoc = CreateXmlFile(asnData)
            ' UploadFile throws on every failure, so reaching the next line means the file was
            ' delivered; its Boolean result and errMsg are not needed here.
            UploadFile(xmlDoc, errMsg)
            ' Marks only the requested despatch as sent, even when the document covered the whole
            ' order.
            SetRecordToExported(despatchId)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Loads everything the export needs and enforces when a despatch may be exported. In
    ''' single-invoice mode every despatch on the order must already be exported, the document is
    ''' built for the order's first despatch, and transport cost is summed over all of them.
    ''' Otherwise the single despatch must be exported and its own transport cost is used. Any
    ''' failed open or broken rule throws.
    ''' </summary>
    Private Sub InitializeEDI(despatchId As Integer)
        Dim despStart As New Despatch(_sysArgs)
        _despatchId = despatchId

        Dim ediExp As New EdiExportFormat(_sysArgs)
        ' The B2Be format record supplies the URL, credentials, folder, test mode and SSL flag
        ' copied at the end of this method.
        Dim openResult As IMethodResult = ediExp.OpenRecord(EdiExportFormat.EdiExportFormatIndex.B2BeExport)
        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception("Error opening EDI Export Format for B2Be.")
        End If

        openResult = despStart.OpenRecord(despatchId)
        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Error opening selected despatch - {0}", openResult.ErrorMessage))
        End If

        'Are we generating a single sales invoice for all deliveries made on a single order
        _generateSingleInvoice = despStart.Order.Customer.GenerateSingleSalesInvoice
        ' These order-level values feed the vendor number and product lookups later, so they are
        ' loaded in both modes.
        _despatches = despStart.Order.Despatches
        _customerGroupID = despStart.Order.Customer.CustomerGroupId
        _marketerId = despStart.Order.MarketerId
        If _generateSingleInvoice Then
            Dim despatchRes As IMethodResult
            With despStart
                ' Reopens the despatch already loaded above; a failure here stops the export with
                ' the record's message.
                despatchRes = .OpenRecord(despatchId)
                If despatchRes.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Error opening selected despatch - {0}", despatchRes.ErrorMessage))
                End If
                'these checks are done to make sure that only 1 delivery note gets generated for an order
                'If the user is generating the first invoice of the order, continue.
                'if the user is not generating the first invoice, we check to see if they have generated all the other despatches
                'if not, we throw an exception. If so, we generate the complete delivery note
                Dim val As IMethodResult = ValidateDespatchesForOrder(.Order)
                If val.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(val.ErrorMessage)
                End If
                _orderId = .OrderId
                ' Example: an order with despatches 41, 42 and 43 exported from 43 queries the
                ' view for 41, the first in the order's despatch list; with only one despatch the
                ' requested ID is kept.
                If .Order.Despatches.Count > 1 Then _despatchId = .Order.Despatches.FirstOrDefault.ID
                ' Sums as numbers before converting, so costs of 10.5 and 4 give "14.5".
                _transportCost = despStart.Order.Despatches.Sum(Function(d) d.TransportCost).ToString
            End With
        Else
            ' Outside single-invoice mode the Exported flag serves as the finalised check; the
            ' AsnSent flag set after upload is a separate field.
            If Not despStart.Exported Then Throw New Exception("Despatch must be finalised before exporting.")
            _transportCost = despStart.TransportCost.ToString
        End If
        With ediExp
            _server = .ExportUrl
            _username = .ExportUsername
            _password = .ExportPassword
            ' _exportPath is only known after this assignment, which is why ExportAsnEdiFile
            ' checks the path after calling this method.
            _exportPath = .ExportFolder
            _ediTestMode = .EdiTestMode
            _useSsl = .UseSsl
        End With
    End Sub
    ''' <summary>
    ''' Runs the four queries in document order and stops at the first failure, returning Nothing
    ''' with errMsg set by the failing step. Each table is renamed before being copied in, since
    ''' CreateXmlFile looks the tables up by these names.
    ''' </summary>
    Private Function FetchAsnExportData(ByRef errMsg As String) As DataSet
        Dim ds As New DataSet(XML_HEADER_NAME)

        Dim dt As New DataTable
        dt = FetchHeaderData(errMsg)
        If dt Is Nothing Then Return Nothing
        ' Both checks matter: FetchHeaderData can return a table while FetchVendorCodeData has set
        ' errMsg because no marketer vendor mapping was found.
        If errMsg <> "" Then Return Nothing

        dt.TableName = TABLE_HEADER_NAME
        ' The DataSet receives a copy, which leaves dt free to be replaced by the next query.
        ds.Tables.Add(dt.Copy)

        dt = FetchReferencesData(errMsg)
        If dt Is Nothing Then Return Nothing
        If errMsg <> "" Then Return Nothing

        dt.TableName = TABLE_REFERENCE_NAME
        ds.Tables.Add(dt.Copy)

        dt = FetchPartyDetailsData(errMsg)
        If dt Is Nothing Then Return Nothing
        If errMsg <> "" Then Return Nothing

        dt.TableName = TABLE_PARTY_NAME
        ds.Tables.Add(dt.Copy)

        dt = FetchShipmentData(errMsg)
        If dt Is Nothing Then Return Nothing
        If errMsg <> "" Then Return Nothing

        dt.TableName = TABLE_SHIPMENT_NAME
        ds.Tables.Add(dt.Copy)

        Return ds

    End Function
    ''' <summary>
    ''' Shared so callers can validate an order without an exporter instance. Returns Unknown when
    ''' the customer does not use single sales invoices, and UserError naming the order number when
    ''' any despatch on the order is not yet exported. Otherwise it returns Success, which includes
    ''' an order with no despatches.
    ''' </summary>
    Public Shared Function ValidateDespatchesForOrder(order As Order) As IMethodResult
        Dim errMsg As String = ""
        Try
            With order
                'no point checking if the customer is not generating single sales invoices for each order
                If Not .Customer.GenerateSingleSalesInvoice Then Return New MethodResult(IMethodResult.MethodResultStatus.Unknown)
                'check to see if all deliveries are finalised, if not throw an error
                'as for the same order no. the validation is in PL-SQL if the despatch has been exported.
                If .Despatches.Where(Function(d) Not d.Exported).Count > 0 Then _
                    errMsg &= String.Format("Not all despatches for Order {0} have been finalised.{1}", .OrderNumber, vbNewLine)
                ' Throwing here only routes the message into the Catch, which turns it into a
                ' UserError result.
                If Not String.IsNullOrEmpty(errMsg) Then Throw New Exception(errMsg)
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End With
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.UserError, ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Opens the despatch to read its reference and EDI version; the open result is not checked
    ''' before those values are used.
    ''' </summary>
    Private Sub SetFileNameFromDespatchId(despatchId As Integer)
        Dim despatchRecord As New Despatch(_sysArgs)
        despatchRecord.OpenRecord(despatchId)
        SetFileName(despatchRecord.DespatchRef, despatchRecord.EdiVersionNumber)
    End Sub
    ''' <summary>
    ''' Strips backslashes, slashes and dots from the reference, left-pads it with zeros to seven
    ''' characters and the version to two, then appends local time as yyMMddHHmmss. Example:
    ''' reference "D/12.3" and version "4" become "000D123-04-" followed by twelve timestamp digits
    ''' and ".xml". Values already longer than the pad width are kept whole.
    ''' </summary>
    Private Sub SetFileName(invoiceNumber As String, versionNumber As String)

        invoiceNumber = invoiceNumber.Replace("\", String.Empty).Replace("/", String.Empty).Replace(".", String.Empty)
        _fileName = $"{invoiceNumber.PadLeft(7, "0"c)}-{versionNumber.PadLeft(2, "0"c)}-{Now:yyMMddHHmmss}.xml"
    End Sub
    ''' <summary>
    ''' Creates the root element with the XML Schema instance namespace declaration, then one
    ''' section per table in the fixed order Header, References, PartyDetails, Shipment; each
    ''' section is attached to the root before its Create helper fills it.
    ''' </summary>
    Private Function CreateXmlFile(detailData As DataSet) As XmlDocument

        Dim xmlDoc As New XmlDocument()

        Dim headerDt As DataTable = detailData.Tables(TABLE_HEADER_NAME)
        Dim refsDt As DataTable = detailData.Tables(TABLE_REFERENCE_NAME)
        Dim partyDt As DataTable = detailData.Tables(TABLE_PARTY_NAME)
        Dim shipmentDt As DataTable = detailData.Tables(TABLE_SHIPMENT_NAME)

        Dim xmlDecType As XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty)
        Dim orderHeader As XmlElement = CreateElement(xmlDoc, XML_HEADER_NAME)
        AppendXmlAttribute(xmlDoc, orderHeader, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        xmlDoc.AppendChild(orderHeader)
        ' The declaration must come before the root, so it is inserted in front of the root once
        ' the root has been added.
        xmlDoc.InsertBefore(xmlDecType, orderHeader)

        Dim xmlHeaderElement As XmlElement = CreateElement(xmlDoc, TABLE_HEADER_NAME)
        AppendChildElement(orderHeader, xmlHeaderElement)
        CreateHeaderXML(xmlDoc, xmlHeaderElement, headerDt)

        Dim xmlReferencesElement As XmlElement = CreateElement(xmlDoc, TABLE_REFERENCE_NAME)
        AppendChildElement(orderHeader, xmlReferencesElement)
        CreateReferencesXML(xmlDoc, xmlReferencesElement, refsDt)

        Dim xmlPartyElement As XmlElement = CreateElement(xmlDoc, TABLE_PARTY_NAME)
        AppendChildElement(orderHeader, xmlPartyElement)
        CreatePartyDetailsXML(xmlDoc, xmlPartyElement, partyDt)

        Dim xmlShipmentElement As XmlElement = CreateElement(xmlDoc, TABLE_SHIPMENT_NAME)
        AppendChildElement(orderHeader, xmlShipmentElement)
        CreateShipmentXML(xmlDoc, xmlShipmentElement, shipmentDt)

        Return xmlDoc

    End Function
    ''' <summary>
    ''' Resolves the buyer's item number for one shipment row through a chain of lookups. It first
    ''' tries the customer group product definition by customer product number, group and product
    ''' ID. Failing that, it tries a product whose external code matches and returns the incoming
    ''' code unchanged. Failing that, it tries a product whose own code matches and returns its
    ''' external code, or its product code when that is empty. It throws when none match.
    ''' </summary>
    Private Function GetBuyerItemNumber(cgVendorName As String, productCode As String, cgprodId As Integer) As String
        Dim buyerItemNumber As String
        Dim cgProdDefn As New CustomerGroupProductDefinition(_sysArgs)
        Dim prod As New Product(_sysArgs)
        Dim openRes As IMethodResult
        Dim cgProdDefnFilterArgs As New CustomerGroupProductDefinition.FilterArguments
        cgProdDefnFilterArgs.CustomerProductNumber = productCode
        cgProdDefnFilterArgs.CustomerGroupId = _customerGroupID
        cgProdDefnFilterArgs.ProductId = cgprodId
        openRes = cgProdDefn.OpenRecordWithProperties(cgProdDefnFilterArgs, {"ProductId", "CustomerProductNumber"})
        If openRes.Result <> IMethodResult.MethodResultStatus.Success Then
            Dim prodFilterArgs As New Product.FilterArguments
            prodFilterArgs.ExternalProductCode = productCode
            prodFilterArgs.Id = cgprodId
            openRes = prod.OpenRecordWithProperties(prodFilterArgs, {"ProductId", "ProductCode", "ExternalProductCode"})
            If openRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Dim prodFilterArgsPrdCde As New Product.FilterArguments
                prodFilterArgsPrdCde.ProductCode = productCode
                prodFilterArgsPrdCde.Id = cgprodId
                openRes = prod.OpenRecordWithProperties(prodFilterArgsPrdCde, {"ProductId", "ProductCode", "ExternalProductCode"})
                If openRes.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", productCode))
                buyerItemNumber = If(String.IsNullOrEmpty(prod.ExternalProductCode), prod.ProductCode, prod.ExternalProductCode)
            Else
                'Use Customer Group Product Code
                buyerItemNumber = productCode
            End If
        Else

            ' Reopens the product by the definition's product ID alone, so the fallback codes
            ' below belong to the mapped product.
            Dim prodFilterArgs As New Product.FilterArguments
            prodFilterArgs.Id = cgProdDefn.ProductId
            openRes = prod.OpenRecordWithProperties(prodFilterArgs, {"ProductId", "ProductCode", "ExternalProductCode"})
            If openRes.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", productCode))

            ' A definition with a blank customer product number falls back to the product's
            ' external code, then its product code.
            If String.IsNullOrEmpty(cgProdDefn.CustomerProductNumber) Then
                buyerItemNumber = If(String.IsNullOrEmpty(prod.ExternalProductCode), prod.ProductCode, prod.ExternalProductCode)
            Else
                buyerItemNumber = cgProdDefn.CustomerProductNumber
            End If
        End If
        Return buyerItemNumber
    End Function

    ''' <summary>
    ''' Always appends the child, so an empty or null text still produces an empty element instead
    ''' of leaving it out.
    ''' </summary>
    Private Overloads Sub AppendChildElement(ByRef xmlDoc As XmlDocument, parent As XmlElement, elementName As String, innerText As String, required As Boolean)
        Dim child As XmlElement = xmlDoc.CreateElement(elementName)

        If Not String.IsNullOrEmpty(innerText) Then child.InnerText = innerText
        parent.AppendChild(child)

    End Sub
    ''' <summary>
    ''' Finds the product with the same lookup chain as GetBuyerItemNumber, then weighs the pallet
    ''' from its product-to-pallet-type record: net weight per unit times the units on this pallet,
    ''' plus the tare (record gross minus record net). Returns "0.00" when no record exists for that
    ''' product and pallet type.
    ''' </summary>
    Private Function CalculateGrossWeight(palletTypeId As Integer, ProductCode As String, palletUnitcount As Decimal, cgProductId As Integer) As String
        Dim grossWeight As String
        Dim prod As New Product(_sysArgs)
        Dim cgProd As New CustomerGroupProductDefinition(_sysArgs)
        Dim prodPall As New ProductToPalletType(_sysArgs)
        Dim openRes As IMethodResult
        Dim cgProdFilterArgs As New CustomerGroupProductDefinition.FilterArguments
        cgProdFilterArgs.CustomerProductNumber = ProductCode
        cgProdFilterArgs.CustomerGroupId = _customerGroupID
        cgProdFilterArgs.ProductId = cgProductId
        openRes = cgProd.OpenRecordWithProperties(cgProdFilterArgs, {"ProductId"})
        If openRes.Result <> IMethodResult.MethodResultStatus.Success Then
            Dim prodExtFilterArgs As New Product.FilterArguments
            prodExtFilterArgs.ExternalProductCode = ProductCode
            prodExtFilterArgs.Id = cgProductId
            openRes = prod.OpenRecordWithProperties(prodExtFilterArgs, {"ProductId", "ExternalProductCode"})
            If openRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Dim prodFilterArgs As New Product.FilterArguments
                prodFilterArgs.ProductCode = ProductCode
                prodFilterArgs.Id = cgProductId
                openRes = prod.OpenRecordWithProperties(prodFilterArgs, {"ProductId", "ExternalProductCode"})
                If openRes.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", ProductCode))
            End If
        Else

            Dim prodFilterArgs As New Product.FilterArguments
            prodFilterArgs.Id = cgProd.ProductId
            openRes = prod.OpenRecordWithProperties(prodFilterArgs, {"ProductId"})
            If openRes.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", ProductCode))

        End If
        ' prod.ID comes from whichever lookup succeeded above; in the external-code branches it is
        ' the product found by code and ID.
        openRes = prodPall.OpenRecordByProductIdPalletTypeId(prod.ID, palletTypeId)
        If openRes.Result = IMethodResult.MethodResultStatus.Success Then
            Dim tareWeight As Decimal = prodPall.GrossWeight - prodPall.NettWeight
            ' Example: record net 400, gross 425, 80 units per pallet and 40 units despatched give
            ' 400 / 80 * 40 + 25 = 225, written "225.00". The "#.00" format drops a leading zero,
            ' so 0.5 becomes ".50".
            grossWeight = ((prodPall.NettWeight / prodPall.UnitsPerPallet * palletUnitcount) + tareWeight).ToString("#.00")
        Else
            grossWeight = "0.00"
        End If

        Return grossWeight
    End Function


    ''' <summary>
    ''' Saves the document into the export folder, then delivers it. Without a server the local save
    ''' still happens, but the method throws, so the export fails and the despatch is not marked as
    ''' sent. With WinSCP and SFTP both enabled it uploads the saved file over SFTP; otherwise it
    ''' posts the XML bytes to the server URI. Every delivery failure throws with the transport's
    ''' message.
    ''' </summary>
    Private Function UploadFile(ByVal xmlDoc As XmlDocument, ByRef errMsg As String) As Boolean
        ' GetFileName keeps only the name part, so the file always lands directly in the export
        ' folder.
        Dim FullFilePath As String = Path.Combine(_exportPath, Path.GetFileName(_fileName))
        If String.IsNullOrEmpty(_server) Then
            If _exportPath.Length > 0 Then xmlDoc.Save(FullFilePath)
            Throw New Exception($"Unable to upload file to FTP server - please enter the server details in settings")
        Else
            If _exportPath.Length > 0 Then
                xmlDoc.Save(FullFilePath)
            End If
            If _useWinscp AndAlso _useSftp Then
                If Not UploadFileUsingWinscp(FullFilePath, errMsg) Then Throw New Exception($"Unable to upload file to server. MESSAGE - {errMsg}")
            Else
                ' A server value that is not an absolute URI throws UriFormatException here.
                Dim serverUri As New Uri(_server)
                Dim dataBytes As Byte() = ConvertXDocumentToByteArray(xmlDoc)
                ' errMsg receives the response body from SendRequest, so a rejected post reports
                ' what the server replied.
                If Not SendRequest(serverUri, dataBytes, "application/json", "POST", errMsg) Then Throw New Exception($"Unable to POST file to server. MESSAGE - {errMsg}")
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Passes the server value as both host arguments, port 22 and the configured fingerprint. Any
    ''' exception is reduced to its message and False, so UploadFile can include it in its own
    ''' error.
    ''' </summary>
    Private Function UploadFileUsingWinscp(filePath As String, ByRef errMsg As String) As Boolean
        Try
            FtpFileUploader.UploadFileUsingSFTP(filePath, _server, _username, _password, _server, False, 22UI, _sftpFingerprint)
            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Serialises the document as UTF-8 without the XML declaration into a byte array used as the
    ''' POST body.
    ''' </summary>
    Private Function ConvertXDocumentToByteArray(xmlDoc As XmlDocument) As Byte()
        Dim result As Byte() = New Byte() {}
        Dim writerSettings As XmlWriterSettings = New XmlWriterSettings With {.OmitXmlDeclaration = True, .Encoding = Text.Encoding.UTF8}

        Using ms As MemoryStream = New MemoryStream
            Using writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
                xmlDoc.WriteTo(writer)
                ' Flush pushes the writer's buffered output into the stream; reading the array
                ' before it would give an incomplete document.
                writer.Flush()
                result = ms.ToArray
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Writes the bytes as the request body with an explicit length, then reads the whole response
    ''' body into responseMessage. Returns True only for HTTP 200 and False for any other success
    ''' code. Error statuses surface as a WebException from GetResponse, which propagates up to
    ''' ExportAsnEdiFile.
    ''' </summary>
    Private Function SendRequest(requestUri As Uri, dataBytes As Byte(), contentType As String, method As String, ByRef responseMessage As String) As Boolean
        Dim result As Boolean = False
        Dim req As WebRequest = WebRequest.Create(requestUri)
        Dim respStream As Stream
        ' ServicePointManager settings are process-wide, so these two lines affect every later
        ' request the application makes.
        ServicePointManager.UseNagleAlgorithm = False
        ServicePointManager.Expect100Continue = False
        req.ContentType = contentType
        req.Method = method
        ' ContentLength has to be set before GetRequestStream and must equal the number of bytes
        ' written.
        req.ContentLength = dataBytes.Length

        Dim dataStream As Stream = req.GetRequestStream()

        dataStream.Write(dataBytes, 0, dataBytes.Length)
        dataStream.Close()
        respStream = req.GetResponse.GetResponseStream()

        If DirectCast(req.GetResponse, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
            result = True
        End If

        Dim reader As New StreamReader(respStream)
        responseMessage = reader.ReadToEnd()

        reader.Close()
        respStream.Close()

        Return result
    End Function


    ''' <summary>
    ''' Interface entry point; it delegates directly, so calls through the interface and through the
    ''' class follow the same flow.
    ''' </summary>
    Public Function ExportASNFile(despatchId As Integer) As IMethodResult Implements IDespatchASNExport.ExportASNFile
        Return ExportAsnEdiFile(despatchId)
    End Function

    Public Function CreateASNFile(despatchId As Integer) As Tuple(Of System.IO.Stream, String, String) Implements IDespatchASNExport.CreateASNFile
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Opens the despatch again and sets AsnSent; if the open fails, nothing is marked and no error
    ''' is reported.
    ''' </summary>
    Public Sub SetRecordToExported(despatchId As Integer)
        Dim despatchRecord As New Despatch(_sysArgs)
        Dim openRes As IMethodResult = despatchRecord.OpenRecord(despatchId)
        If openRes.Result = IMethodResult.MethodResultStatus.Success Then
            despatchRecord.AsnSent = True
            despatchRecord.SaveRecord()
        End If
        despatchRecord = Nothing
    End Sub

    ''' <summary>
    ''' Writes one set of header elements per row of the grouped header query, so more than one
    ''' distinct header row would repeat the elements. CStr on a DBNull column throws, so the view
    ''' must return values for every column read here.
    ''' </summary>
    Private Sub CreateHeaderXML(ByRef xmldoc As XmlDocument, ByRef xmlHeaderElement As XmlElement, headerDt As DataTable)
        For Each row As DataRow In headerDt.Rows
            AppendChildElement(xmldoc, xmlHeaderElement, "SenderID", CStr(row.Item("SenderID")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "ReceiverID", CStr(row.Item("ReceiverID")), False)
            ' The ASN element holds EDIName followed by the ASN number with slashes removed; for
            ' example "ABC" and "12/3" give "ABC123".
            AppendChildElement(xmldoc, xmlHeaderElement, XML_HEADER_NAME, CStr(row.Item("EDIName") & (CStr(row.Item("ASNNumber")).Replace("/", ""))), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "MessageVersion", CStr(row.Item("DocumentVersion")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "DeliveryDate", CStr(row.Item("DeliveryDate")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "DeliveryTime", CStr(row.Item("DeliveryTime")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "DocumentDate", CStr(row.Item("DocumentDate")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "DocumentTime", CStr(row.Item("DocumentTime")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "DespatchDate", CStr(row.Item("DespatchDate")), False)
            AppendChildElement(xmldoc, xmlHeaderElement, "DespatchTime", CStr(row.Item("DespatchTime")), False)

            ' PackType and SplitShipment go inside a ShipmentType child rather than directly under
            ' Header.
            Dim shipmentTypeEle As XmlElement = xmldoc.CreateElement("ShipmentType")
            AppendChildElement(xmlHeaderElement, shipmentTypeEle)

            AppendChildElement(xmldoc, shipmentTypeEle, "PackType", CStr(row.Item("PackType")), False)
            AppendChildElement(xmldoc, shipmentTypeEle, "SplitShipment", CStr(row.Item("SplitShipment")), False)


        Next
    End Sub
    ''' <summary>
    ''' Writes one set of reference elements per distinct references row.
    ''' </summary>
    Private Sub CreateReferencesXML(ByRef xmldoc As XmlDocument, ByRef xmlReferencesElement As XmlElement, refDt As DataTable)
        For Each row In refDt.Rows
            AppendChildElement(xmldoc, xmlReferencesElement, "TransportReference", CStr(row("TransportReference")), False)
            AppendChildElement(xmldoc, xmlReferencesElement, "PurchaseOrderNumber", CStr(row("PurchaseOrderNumber")), False)
            ' ToShortDateString uses the current culture, so the date text depends on the
            ' machine's regional settings.
            AppendChildElement(xmldoc, xmlReferencesElement, "OrderDate", CDate(row("PurchaseOrderDate")).ToShortDateString, False)
            AppendChildElement(xmldoc, xmlReferencesElement, "DeliveryScheduleNumber", CStr(row("DeliveryScheduleNumber")), False)
        Next
    End Sub
    Private Sub CreatePartyDetailsXML(ByRef xmldoc As XmlDocument, ByRef xmlPartyElement As XmlElement, partyDt As DataTable)
        For Each row In partyDt.Rows
            ' ShipToID is written as ShipTo, and SupplierID carries the vendor number when
            ' FetchPartyDetailsData found one.
            AppendChildElement(xmldoc, xmlPartyElement, "ShipTo", CStr(row("ShipToID")), False)
            AppendChildElement(xmldoc, xmlPartyElement, "SupplierID", CStr(row("SupplierID")), False)
        Next
    End Sub

    ''' <summary>
    ''' Writes the pallet count, then one OuterShippingUnit per distinct PalletNumber. Each pallet
    ''' holds one InnerShippingUnit per distinct ItemIdentifier on it, followed by that item's line
    ''' fields. Pallet-level weights, and the counts and weights inside every inner unit, are summed
    ''' over all of the pallet's rows.
    ''' </summary>
    Private Sub CreateShipmentXML(ByRef xmldoc As XmlDocument, ByRef xmlshipmentElement As XmlElement, shipmentDt As DataTable)
        ' Example: rows on pallets P1, P1 and P2 give a count of 2.
        Dim totalPallets As Integer = shipmentDt.AsEnumerable().Select(Function(s) s.Item("PalletNumber")).Distinct().Count
        Dim shippingUnitCountEle As XmlElement = xmldoc.CreateElement("ShippingUnitCount")
        Dim shippingUnitCountTypeAttr As XmlAttribute = xmldoc.CreateAttribute("pack")
        shippingUnitCountTypeAttr.Value = "pallet"
        shippingUnitCountEle.SetAttributeNode(shippingUnitCountTypeAttr)
        shippingUnitCountEle.InnerText = totalPallets
        AppendChildElement(xmlshipmentElement, shippingUnitCountEle)

        For Each palletData In From r In shipmentDt.AsEnumerable() Group By PalletNumber = r("PalletNumber") Into PalletGroup = Group
            ' Example: if a pallet's first row has LineNumber 5 and its items carry two rows and
            ' then one row, the lines are numbered 5, 6 and 7; each pallet restarts from its own
            ' first row.
            Dim lineNumber As Integer = palletData.PalletGroup.ElementAtOrDefault(0).Item("LineNumber") 'line numbering starts from the first row of the pallet group
            Dim palletElement As XmlElement = xmldoc.CreateElement("OuterShippingUnit")
            Dim palletTypeAttr As XmlAttribute = xmldoc.CreateAttribute("type")
            palletTypeAttr.Value = "pallet"
            palletElement.SetAttributeNode(palletTypeAttr)
            AppendChildElement(xmlshipmentElement, palletElement)

            Dim palletCountElement As XmlElement = xmldoc.CreateElement("OuterUnitCount")
            Dim palletCountTypeAttr As XmlAttribute = xmldoc.CreateAttribute("type")
            palletCountTypeAttr.Value = "pallet"
            palletCountElement.SetAttributeNode(palletCountTypeAttr)
            palletCountElement.InnerText = 1

            AppendChildElement(palletElement, palletCountElement)

            Dim palletNetWeightEle As XmlElement = xmldoc.CreateElement("NetWeight")
            Dim palletNetWeightAttr As XmlAttribute = xmldoc.CreateAttribute("unit")
            palletNetWeightAttr.Value = "kg"
            palletNetWeightEle.SetAttributeNode(palletNetWeightAttr)

            palletNetWeightEle.InnerText = palletData.PalletGroup.Sum(Function(s) CDec(s.Item("NetWeight")))
            AppendChildElement(palletElement, palletNetWeightEle)

            Dim palletGrossWeightEle As XmlElement = xmldoc.CreateElement("GrossWeight")
            Dim palletGrossWeightAttr As XmlAttribute = xmldoc.CreateAttribute("unit")
            palletGrossWeightAttr.Value = "kg"
            palletGrossWeightEle.SetAttributeNode(palletGrossWeightAttr)

            ' Gross weight uses the first row's pallet type, item and product ID together with the
            ' summed quantity of all rows on the pallet.
            palletGrossWeightEle.InnerText = CalculateGrossWeight(palletData.PalletGroup.ElementAtOrDefault(0).Item("PalletTypeId"), _
                                                          palletData.PalletGroup.ElementAtOrDefault(0).Item("ItemIdentifier"), _
                                                          palletData.PalletGroup.Sum(Function(s) CDec(s.Item("QuantityDespatched"))), _
                                                          palletData.PalletGroup.ElementAtOrDefault(0).Item("CustomerGroupProductId"))

                AppendChildElement(palletElement, palletGrossWeightEle)

                AppendChildElement(xmldoc, palletElement, "SSCCNumber", CStr(palletData.PalletGroup.ElementAtOrDefault(0).Item("SSCCNumber")), False)
                AppendChildElement(xmldoc, palletElement, "PalletNumber", CStr(palletData.PalletNumber), False)

            ' CopyToDataTable throws on an empty sequence, but every group produced by Group By
            ' has at least one row.
            Dim palletTable = palletData.PalletGroup.CopyToDataTable
            For Each packSSCCnumberData In From r In palletTable.AsEnumerable() Group By ItemIdentifier = r("ItemIdentifier") Into PackSSCCNumberGroup = Group
                Dim packSSCCnumberElement As XmlElement = xmldoc.CreateElement("InnerShippingUnit")
                AppendChildElement(palletElement, packSSCCnumberElement)

                Dim packElement As XmlElement = xmldoc.CreateElement("InnerUnitCount")
                Dim packAttr As XmlAttribute = xmldoc.CreateAttribute("type")
                packAttr.Value = "carton"
                packElement.SetAttributeNode(packAttr)
                ' Each quantity goes through CInt, which rounds fractional values (halves to even)
                ' before they are summed.
                packElement.InnerText = palletData.PalletGroup.Sum(Function(s) CInt(s.Item("QuantityDespatched")))
                AppendChildElement(packSSCCnumberElement, packElement)

                Dim NetWeightEle As XmlElement = xmldoc.CreateElement("NetWeight")
                Dim netWeightAttr As XmlAttribute = xmldoc.CreateAttribute("unit")
                netWeightAttr.Value = "kg"
                NetWeightEle.SetAttributeNode(netWeightAttr)

                NetWeightEle.InnerText = palletData.PalletGroup.Sum(Function(s) CDec(s.Item("NetWeight")))
                AppendChildElement(packSSCCnumberElement, NetWeightEle)

                Dim grossWeightEle As XmlElement = xmldoc.CreateElement("GrossWeight")
                Dim grossWeightAttr As XmlAttribute = xmldoc.CreateAttribute("unit")
                grossWeightAttr.Value = "kg"
                grossWeightEle.SetAttributeNode(grossWeightAttr)

                grossWeightEle.InnerText = CalculateGrossWeight(palletData.PalletGroup.ElementAtOrDefault(0).Item("PalletTypeId"), _
                                                                palletData.PalletGroup.ElementAtOrDefault(0).Item("ItemIdentifier"), _
                                                                palletData.PalletGroup.Sum(Function(s) CDec(s.Item("QuantityDespatched"))), _
                                                                palletData.PalletGroup.ElementAtOrDefault(0).Item("CustomerGroupProductId"))
                AppendChildElement(packSSCCnumberElement, grossWeightEle)

                ' The first row's PackSSCCNumber labels the inner unit.
                AppendChildElement(xmldoc, packSSCCnumberElement, "SSCCNumber", CStr(packSSCCnumberData.PackSSCCNumberGroup.ElementAtOrDefault(0).Item("PackSSCCNumber")), False)
                For Each productData As DataRow In packSSCCnumberData.PackSSCCNumberGroup

                    Dim lineDetailElement As XmlElement = xmldoc.CreateElement("LineDetail")
                    AppendChildElement(packSSCCnumberElement, lineDetailElement)

                    AppendChildElement(xmldoc, packSSCCnumberElement, "LineNumber", CStr(lineNumber), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "ItemIdentifier", CStr(productData.Item("ItemIdentifier")), False)
                    ' GetBuyerItemNumber runs its lookups once per row, so every line costs
                    ' several database reads.
                    AppendChildElement(xmldoc, packSSCCnumberElement, "BuyerItemNumber", GetBuyerItemNumber(productData.Item("SenderID"), _
                                                                                                  productData.Item("ItemIdentifier"), _
                                                                                                  productData.Item("CustomerGroupProductId")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "QuantityDespatched", CStr(productData.Item("QuantityDespatched")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "ExpiryDate", CStr(productData.Item("ExpiryDate")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "BestBeforeDate", CStr(productData.Item("BestBeforeDate")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "BatchNumber", CStr(productData.Item("BatchNumber")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "SerialNumber", CStr(productData.Item("SerialNumber")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "SSCCNumber", CStr(productData.Item("PackSSCCNumber")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "HazardousGoodsRiskClassCode", CStr(productData.Item("HazardousGoodsRiskClassCode")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "UNADRClassificationCode", CStr(productData.Item("UNADRClassificationCode")), False)
                    AppendChildElement(xmldoc, packSSCCnumberElement, "PackingGroupRisk", CStr(productData.Item("PackingGroupRisk")), False)

                    ' The counter carries across the inner units of the same pallet.
                    lineNumber += 1
                Next
            Next


        Next

    End Sub

    ''' <summary>
    ''' Groups by every selected column, so duplicate view rows for the despatch collapse into one
    ''' header row. SenderID is then replaced by the marketer's vendor number when the order has a
    ''' marketer.
    ''' </summary>
    Private Function FetchHeaderData(ByRef errMsg As String) As DataTable
        Dim selectText As String = $"SELECT SenderID, ReceiverID, ASNNumber, DocumentVersion, DeliveryDate, DeliveryTime, DocumentDate,
                                            DocumentTime ,DespatchDate, DespatchTime, PackType, SplitShipment, EDIName
                                     FROM {ViewName}"
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        Dim whereText = Data.CreateWhereFromArrayList(filterParams)
        Dim groupByText As String =
            "GROUP BY SenderID, ReceiverID, ASNNumber, DocumentVersion, DeliveryDate, DeliveryTime, DocumentDate,
                                            DocumentTime, DespatchDate, DespatchTime, PackType, SplitShipment, EDIName"
        Dim dt As DataTable = FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
        If errMsg <> "" Then
            errMsg = "Error fetching Header data: " & errMsg
            Return Nothing
        End If

        Return FetchVendorCodeData(dt, "SenderID", errMsg)
    End Function
    ''' <summary>
    ''' Runs only when the order has a marketer. It looks up the marketer's mapping to the customer
    ''' group and writes its vendor number into colName on every row. A missing mapping leaves the
    ''' rows unchanged but sets errMsg, which the callers treat as a failure. Without a marketer the
    ''' table comes back untouched.
    ''' </summary>
    Private Function FetchVendorCodeData(ByRef orderDt As DataTable, colName As String, ByRef errMsg As String) As DataTable
        Dim res As MethodResult
        If _marketerId > 0 Then
            Dim mc As MarketerToCustomerGroup = New MarketerToCustomerGroup(_sysArgs)
            Dim filterArgs As New MarketerToCustomerGroup.FilterArguments
            filterArgs.MarketerId = _marketerId
            filterArgs.CustomerGroupId = _customerGroupID
            res = mc.OpenRecordByFilterArguments(filterArgs)
            If res.Result = IMethodResult.MethodResultStatus.Success Then
                For Each row In orderDt.Rows
                    row(colName) = mc.VendorNumber
                Next
            Else
                errMsg = "Error fetching Vendor from Database: " & res.ErrorMessage
            End If
        End If
        Return orderDt
    End Function
    ''' <summary>
    ''' Returns distinct references rows; query errors pass through without a prefix from
    ''' FetchTableFromDatabase.
    ''' </summary>
    Private Function FetchReferencesData(ByRef errMsg As String) As DataTable

        Dim selectText As String = $"SELECT TransportReference, PurchaseOrderNumber, PurchaseOrderDate, DeliveryScheduleNumber
                                     FROM {ViewName}"
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        Dim whereText As String = Data.CreateWhereFromArrayList(filterParams)
        Dim groupByText As String =
                "GROUP BY TransportReference, PurchaseOrderNumber, PurchaseOrderDate, DeliveryScheduleNumber"
        Return FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)

    End Function
    ''' <summary>
    ''' Returns distinct ship-to and supplier pairs; SupplierID gets the vendor number in the same
    ''' way as SenderID in the header.
    ''' </summary>
    Private Function FetchPartyDetailsData(ByRef errMsg As String) As DataTable

        Dim selectText As String = $"SELECT ShipToID, SupplierID
                                     FROM {ViewName}"
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        Dim whereText As String = Data.CreateWhereFromArrayList(filterParams)
        Dim groupByText As String =
                "GROUP BY ShipToID, SupplierID"
        Dim dt As DataTable = FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
        If errMsg <> "" Then
            errMsg = "Error fetching Details data: " & errMsg
            Return Nothing
        End If

        Return FetchVendorCodeData(dt, "SupplierID", errMsg)
    End Function
    Private Function FetchDangerousGoodsData(errMsg As String) As DataTable

        Dim selectText As String = $"SELECT SupplierContactName, SupplierContactPhoneNumber
                                     FROM {ViewName}"
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        Dim whereText As String = Data.CreateWhereFromArrayList(filterParams)
        Dim groupByText As String = "GROUP BY SupplierContactName, SupplierContactPhoneNumber"
        Return FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)


    End Function
    ''' <summary>
    ''' Fetches every shipment row without aggregation, with CustomerGroupProductId seeded as -1 and
    ''' PalletPositionsCount as an empty string. It then enriches the rows in a fixed order: batch
    ''' numbers from inwards receipts, best-before and expiry dates from the date configuration,
    ''' then product codes and SenderID.
    ''' </summary>
    Private Function FetchShipmentData(ByRef errMsg As String) As DataTable
        Dim selectText As String = $"SELECT SenderID, PalletTypeId, PalletUnitCount, ProductUnitCount, NetWeight, GrossWeight, '' AS PalletPositionsCount, SSCCNumber,PalletNumber, PalletId, LineNumber, ItemIdentifier,
                                            BuyerItemNumber, QuantityDespatched, ExpiryDate, BestBeforeDate, BatchNumber, SerialNumber, PackSSCCNumber, HazardousGoodsRiskClassCode,
                                            UNADRClassificationCode, PackingGroupRisk, -1 AS CustomerGroupProductId, OrderLineId, ProduceId, RequiredDate, DespatchDate, PurchaseOrderDate, DeliveryDate
                                    FROM {ViewName}"
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        Dim whereText As String = Data.CreateWhereFromArrayList(filterParams)
        Dim groupByText As String = ""
        Dim dt As DataTable = FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
        If errMsg <> "" Then
            errMsg = "Error fetching Shipment data: " & errMsg
            Return Nothing
        End If
        ' Batch numbers must be filled before the XML reads BatchNumber; a failure here aborts the
        ' fetch with the shipment prefix.
        FetchInwardsReceiptData(errMsg, dt)
        If errMsg <> "" Then
            errMsg = "Error fetching Shipment data: " & errMsg
            Return Nothing
        End If
        UpdateBestBeforeDates(dt)
        Return FetchOrderProductData(dt, errMsg)
    End Function

    ''' <summary>
    ''' For rows whose batch is "N/A", finds each pallet's latest inwards receipt (row_number over
    ''' ReceiptedDate descending, keeping row 1) and copies its receipt number into BatchNumber. The
    ''' copy goes to every shipment row with a matching PalletId, including rows on that pallet
    ''' whose batch was not "N/A". Exceptions are reported through errMsg.
    ''' </summary>
    Private Sub FetchInwardsReceiptData(ByRef errMsg As String, shipmentData As DataTable)
        Try
            Dim palletIds = (From dr As DataRow In shipmentData Where dr.NzStr("BatchNumber") = "N/A" Select dr.NzInt("PalletId")).Distinct.ToList
            ' When no row is marked "N/A", no query is run.
            If palletIds.Count = 0 Then Return

            Dim filterArgs As New FilterArguments
            filterArgs.AddParameter("PalletReceiptData", "PalletId", DbType.Int32, palletIds, "=")

            Dim selectText As String = "SELECT * FROM
(
SELECT        
        Pallet.PalletId
        , Pallet.PalletNumber
        , InwardsReceipt.InwardsReceiptNumber
        , row_number() over(partition by Pallet.PalletId order by InwardsReceipt.ReceiptedDate desc) as RowNum
FROM    
        Pallet INNER JOIN
        InwardsReceiptPallet ON Pallet.PalletId = InwardsReceiptPallet.PalletId INNER JOIN
        InwardsReceipt ON InwardsReceiptPallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
)
AS PalletReceiptData"
            Dim whereText As String = Data.CreateWhereFromArrayList(filterArgs) & " AND RowNum = 1"
            Dim dt As DataTable

            Using cmd = Data.CreateCommand(_sysArgs, Nothing, filterArgs, selectText, whereText, String.Empty, String.Empty)
                dt = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using

            ' Compares every shipment row with every receipt row; a pallet appears at most once in
            ' dt because of the RowNum = 1 filter.
            For Each dr As DataRow In shipmentData.Rows
                For Each lotData As DataRow In dt.Rows
                    If dr("PalletId") = lotData("PalletId") Then
                        dr("BatchNumber") = lotData.Item("InwardsReceiptNumber")
                    End If
                Next
            Next
        Catch ex As Exception
            errMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' When the despatch has a date configuration, recomputes BestBeforeDate and ExpiryDate for
    ''' each pallet group. Each row's current BestBeforeDate is parsed first as yyyyMMdd. DateTypeId
    ''' 1 to 4 then replaces it with the required, purchase order, despatch or delivery date plus
    ''' NumberOfDays, and any other type writes the parsed date back unchanged. Both columns receive
    ''' the same value.
    ''' </summary>
    Private Sub UpdateBestBeforeDates(productData As DataTable)
        Dim bblData As DataTable = New Despatch(_sysArgs).GetDateConfiguration(_despatchId)
        If bblData IsNot Nothing AndAlso bblData.Rows.Count > 0 Then
            For Each groupedPalletData In From r In productData.AsEnumerable Group By PalletNumber = r.NzInt("PalletNumber") Into Group
                Dim produceIdList = (From dr In groupedPalletData.Group Select dr.NzInt("ProduceId")).ToList
                ' produceIdList is built from this same group, so the test holds whenever the
                ' group has rows.
                If groupedPalletData.Group.Any(Function(dr As DataRow) produceIdList.Contains(dr.NzInt("ProduceId"))) Then
                    ' Only the first configuration row that matches any produce on the pallet is
                    ' used, so one rule applies to the whole pallet.
                    Dim dataR As DataRow = (From dr In bblData.AsEnumerable Where produceIdList.Contains(dr.NzInt("ProduceId"))).FirstOrDefault
                    Dim numberOfDays As Integer = dataR.NzInt("NumberOfDays")
                    For Each palletRow As DataRow In groupedPalletData.Group
                        Dim bbd As String = palletRow.NzStr("BestBeforeDate")
                        ' The first four characters are read as the year, the next two as the
                        ' month and the next two as the day; a shorter or non-numeric value throws
                        ' here.
                        Dim bestBeforeDate As New Date(bbd.Substring(0, 4), bbd.Substring(4, 2), bbd.Substring(6, 2))
                        Select Case dataR.NzInt("DateTypeId")
                            Case 3 'Despatch Date
                                bestBeforeDate = (CDate(palletRow("DespatchDate"))).AddDays(numberOfDays)
                            Case 4 'Delivery Date
                                bestBeforeDate = (CDate(palletRow("DeliveryDate"))).AddDays(numberOfDays)
                            Case 2 'Purchase Order Date
                                bestBeforeDate = (CDate(palletRow("PurchaseOrderDate"))).AddDays(numberOfDays)
                            Case 1 'Required Date
                                bestBeforeDate = (CDate(palletRow("RequiredDate"))).AddDays(numberOfDays)
                        End Select
                        ' Example: DateTypeId 3 with NumberOfDays 10 sets both columns to the
                        ' despatch date plus ten days in yyyyMMdd form.
                        palletRow("BestBeforeDate") = bestBeforeDate.ToString("yyyyMMdd")
                        palletRow("ExpiryDate") = bestBeforeDate.ToString("yyyyMMdd")
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rewrites ItemIdentifier and CustomerGroupProductId for each row, starting from the product
    ''' found by the row's code. With order products on, the row takes the customer group's product
    ''' number for the mapped order product, or for the product itself when no mapping exists, and
    ''' keeps -1 when the group has no definition. Otherwise it takes the external code, or the
    ''' product code when that is empty. That code comes from the order line's product when multi
    ''' external code matching is on, else from the product found by code. Finally, SenderID gets
    ''' the vendor number.
    ''' </summary>
    Private Function FetchOrderProductData(productData As DataTable, ByRef errMsg As String) As DataTable
        For Each productRow As DataRow In productData.Rows
            Dim prod As New Product(_sysArgs)
            Dim id As Integer
            prod.OpenRecordByProductCode(CStr(productRow("ItemIdentifier")))
            If _useOrderProducts Then
                Dim filterParams As New ProductToOrderProduct.FilterArguments

                filterParams.ProductId = prod.ID
                Dim prodTOrdProd As New ProductToOrderProduct(_sysArgs)
                Dim openRes As IMethodResult = prodTOrdProd.OpenRecordWithProperties(filterParams, {"OrderProductId"})
                If openRes.Result = IMethodResult.MethodResultStatus.Success Then
                    id = prodTOrdProd.OrderProductId
                Else
                    id = prod.ID
                End If

                Dim cgProdDefnFilterArgs As New CustomerGroupProductDefinition.FilterArguments
                cgProdDefnFilterArgs.ProductId = id
                cgProdDefnFilterArgs.CustomerGroupId = _customerGroupID
                Dim cgProdDef As New CustomerGroupProductDefinition(_sysArgs)
                openRes = cgProdDef.OpenRecordByFilterArguments(cgProdDefnFilterArgs)
                If openRes.Result = IMethodResult.MethodResultStatus.Success Then
                    productRow("ItemIdentifier") = cgProdDef.CustomerProductNumber
                    productRow("CustomerGroupProductId") = id
                End If
            Else
                If _enableOrderMultiExternalCodeMatching Then
                    Dim ordLine As New OrderLine(_sysArgs)
                    ' If the order line or its product cannot be opened, the row keeps its
                    ' original code and the -1 product ID.
                    Dim openRes = ordLine.OpenRecord(CInt(productRow("OrderLineId")))
                    If openRes.Result = IMethodResult.MethodResultStatus.Success Then
                        Dim openRes2 = prod.OpenRecord(ordLine.ProductId)
                        If openRes2.Result = IMethodResult.MethodResultStatus.Success Then
                            productRow("ItemIdentifier") = If(String.IsNullOrEmpty(prod.ExternalProductCode), prod.ProductCode, prod.ExternalProductCode)
                            productRow("CustomerGroupProductId") = prod.ID
                        End If
                    End If
                Else
                    productRow("ItemIdentifier") = If(String.IsNullOrEmpty(prod.ExternalProductCode), prod.ProductCode, prod.ExternalProductCode)
                    productRow("CustomerGroupProductId") = prod.ID
                End If

            End If
        Next
        Return FetchVendorCodeData(productData, "SenderID", errMsg)
    End Function

    ''' <summary>
    ''' Runs the query built from the select, where and group-by texts with the filter parameters.
    ''' An exception yields Nothing and puts its message in errMsg, leaving the callers to add
    ''' context.
    ''' </summary>
    Private Function FetchTableFromDatabase(selectText As String, whereText As String, groupByText As String, filterParams As List(Of IFilterParameter), ByRef errMsg As String) As DataTable
        Dim dtFromDB As New DataTable

        Try
            Using cmd = Data.CreateCommand(_sysArgs,
                                           Nothing,
                                           filterParams,
                                           selectText,
                                           whereText,
                                           groupByText)
                dtFromDB = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        Catch ex As Exception

            errMsg = ex.Message
            Return Nothing
        End Try

        Return dtFromDB
    End Function
    ''' <summary>
    ''' Builds a single Int32 filter parameter on tableName.fieldName; every fetch uses it to
    ''' restrict the view to _despatchId.
    ''' </summary>
    Private Function BuildQueryArgs(fieldName As String, fieldId As Integer, tableName As String) As List(Of IFilterParameter)
        Return New List(Of IFilterParameter) From
                {
                    New FilterParameter(tableName, fieldName, DbType.Int32, fieldId)
                }
    End Function
End Class
