' Builds an advance shipping notice as XML for one despatch, or for all despatches of an order
' when the customer takes a single sales invoice, and either posts it to a configured server or
' returns it as an in-memory stream. InitializeEDI must run first: it loads the despatch, chooses
' whether every query filters on OrderID or DespatchID, captures phone numbers and copies export
' settings into fields the later steps read. FetchAsnExportData pulls five tables from one view,
' and CreateASNXmlFile nests them as Shipment, Order, Tare, Pack and Item elements. Pallet and
' bill of lading numbers get a locally computed mod-10 check digit.
Imports System.Data.Common
Imports System.Net
Imports System.Text
Imports System.Xml

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces

Partial Public Class TrueCommerceASNExport
    Inherits XmlFileWriterBase
    Implements IDespatchASNExport

    ''' <summary>
    ''' Passed to every business object, registry read and database call in this class, and used by
    ''' CreateASNFile to show errors.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Copied from the export format's folder by InitializeEDI. ExportASNFile rejects an empty or
    ''' missing folder and appends a trailing backslash. UploadFile writes a local copy here
    ''' whenever it is non-empty.
    ''' </summary>
    Private _exportPath As String
    ''' <summary>
    ''' Set by SetFileName. UploadFile keeps only its file-name part, and CreateASNFile returns it
    ''' with the stream, so SetFileNameFromDespatchId has to run before either of them.
    ''' </summary>
    Private _fileName As String

    ''' <summary>
    ''' Export URL from the format record. When it is empty, UploadFile saves locally and raises
    ''' instead of uploading. Otherwise it must parse as an absolute Uri, or the Uri constructor
    ''' throws.
    ''' </summary>
    Private _server As String
    Private _username As String
    Private _password As String
    Private _ediTestMode As Boolean
    Private _useSsl As Boolean
    Private _enableFreightEdiExport As Boolean

    Private _defaultAddressTypeId As Integer
    ''' <summary>
    ''' Chosen on each call by InitializeEDI from the customer. Every Fetch*Data method reads it:
    ''' when True, the view is filtered on OrderID with _orderId; when False, on DespatchID with
    ''' _despatchId.
    ''' </summary>
    Private _generateSingleInvoice As Boolean
    ''' <summary>
    ''' Assigned only in the single-invoice branch of InitializeEDI. In despatch mode it keeps its
    ''' earlier value, which is 0 on a new instance, and no query reads it.
    ''' </summary>
    Private _orderId As Integer
    ''' <summary>
    ''' Starts as the requested despatch. In single-invoice mode, when the order has more than one
    ''' despatch, it becomes the first despatch's ID. ExportASNFile reopens this ID as an existence
    ''' check.
    ''' </summary>
    Private _despatchId As Integer
    Private _transportCost As String
    Private _firstAddressId As String
    Private _usePrimaryDispatch As Boolean
    Private _despatches As List(Of Despatch)
    ''' <summary>
    ''' Filled from the first Phone-type communication of the customer's entity (ship-to) and of the
    ''' source facility's entity (ship-from). CreateASNXmlFile writes these fields instead of the
    ''' view's phone columns.
    ''' </summary>
    Private _shipToPhone As String
    Private _shipFromPhone As String

    ''' <summary>
    ''' Name of the root XML element and of the DataSet built by FetchAsnExportData.
    ''' </summary>
    Private Const XML_ASNHEADER_NAME = "TCASNPalletPickAndPack"
    ''' <summary>
    ''' Names given to the five DataTables in FetchAsnExportData. CreateASNXmlFile looks the tables
    ''' up by these names and also uses them as element names, so renaming one changes both the
    ''' lookup and the XML output.
    ''' </summary>
    Private Const TABLE_HEADER_NAME = "Shipment"
    Private Const TABLE_HEADERLINES_NAME = "Shipment"
    Private Const TABLE_ORDER_NAME = "Order"
    Private Const TABLE_ORDERLINES_NAME = "Order"
    Private Const TABLE_TARE_NAME = "Tare"
    Private Const TABLE_TARELINES_NAME = "Tare"
    Private Const TABLE_ITEM_NAME = "Item"
    Private Const TABLE_ITEMLINES_NAME = "Item"
    Private Const TABLE_SUMPALLET_NAME = "SumPallet"

    ''' <summary>
    ''' Three registry settings are read once here, so a later registry change is not seen by this
    ''' instance. All despatch-specific state is loaded later by InitializeEDI on each export call.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

        _sysArgs = sysArgs
        Dim reg = Registry.AppReg(_sysArgs)
        _enableFreightEdiExport = reg.EnableFreightEdiExport
        _defaultAddressTypeId = reg.DefaultDespatchAddressType
        _usePrimaryDispatch = reg.UsePrimaryDespatch
    End Sub

    ''' <summary>
    ''' Every Fetch*Data method selects from this view, and BuildQueryArgs names it as the table of
    ''' the filter column, so all five tables in the DataSet come from the same rows.
    ''' </summary>
    Public ReadOnly Property ViewName As String
        Get
            Return "vw_TrueCommerceAsnExport"
        End Get
    End Property

    ''' <summary>
    ''' Called with the despatch ID passed to the public method rather than _despatchId. In
    ''' single-invoice mode the file name therefore follows the despatch the user picked, even when
    ''' the queries are keyed on another despatch of the order.
    ''' </summary>
    Private Sub SetFileNameFromDespatchId(despatchId As Integer)
        Dim despatch As New Despatch(_sysArgs)
        despatch.OpenRecord(despatchId)

        SetFileName(despatch.DespatchRef, despatch.EdiVersionNumber)
    End Sub

    Private Sub SetFileName(invoiceNumber As String, versionNumber As String)
        ' Backslashes, forward slashes and dots are stripped, so the reference cannot add folder
        ' or extension parts to the name. UploadFile later keeps only Path.GetFileName of the
        ' result.
        invoiceNumber = invoiceNumber.Replace("\", String.Empty).Replace("/", String.Empty).Replace(".", String.Empty)

        ' Example: reference "D/45" with version "3" becomes "D45", padded to "0000D45", and "03",
        ' giving "0000D45-03-" followed by the local time as yyMMddHHmmss and ".xml". PadLeft
        ' never shortens, so longer values pass through whole. Seconds are the finest unit, so two
        ' files for the same reference and version within one second get the same name.
        _fileName = String.Format("{1}-{2}-{0:yyMMddHHmmss}.xml",
                                      Now, invoiceNumber.PadLeft(7, "0"c), versionNumber.PadLeft(2, "0"c))
    End Sub

    ''' <summary>
    ''' Sets up all per-export state and throws on any failure; the public methods turn that into a
    ''' failure result or a shown error. Steps: open the format record, open the despatch, and read
    ''' the single-invoice flag and phones. Then either validate the whole order (single invoice) or
    ''' require this despatch to be finalised. Finally, copy the connection and folder settings. The
    ''' fetch methods depend on _generateSingleInvoice, _orderId and _despatchId as set here.
    ''' </summary>
    Private Sub InitializeEDI(despatchId As Integer)
        Dim despatch As New Despatch(_sysArgs)
        _despatchId = despatchId

        Dim ediType As Integer
        Dim ediExportFormat As New EdiExportFormat(_sysArgs)

        ' The format record ID is fixed. If it cannot be opened, the export stops before the
        ' despatch is read.
        ediType = 6

        If ediExportFormat.OpenRecord(ediType).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New Exception("Error opening EDI Export Format for True Commerce.")
        End If

        Dim result = despatch.OpenRecord(despatchId)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Error opening selected despatch - {0}", result.ErrorMessage))

        'Let's reset the despatch id if we have a customer set to generate a single invoice
        _generateSingleInvoice = despatch.Order.Customer.GenerateSingleSalesInvoice
        _despatches = despatch.Order.Despatches

        'Get shipping phone number from the order - use the first phone number found
        If despatch.Order.Customer.Entity.EntityCommunications.Count > 0 Then
            ' Only communications of the Phone type count, and the first in the collection's order
            ' wins. If there is none, _shipToPhone keeps its previous value, Nothing on a new
            ' instance, and the ShipToPhone element is written empty.
            If despatch.Order.Customer.Entity.EntityCommunications.Where(Function(w) w.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone).Count > 0 Then
                _shipToPhone = (From s In despatch.Order.Customer.Entity.EntityCommunications Where s.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone Select s.Detail).First
            End If
        End If

        'Get shipping from phone number from the facility - use the first phone number found
        If despatch.SourceFacility.Entity.EntityCommunications.Count > 0 Then
            ' Same rule as the ship-to phone, but read from the despatch's source facility entity
            ' for ShipFromPhone.
            If despatch.SourceFacility.Entity.EntityCommunications.Where(Function(w) w.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone).Count > 0 Then
                _shipFromPhone = (From s In despatch.SourceFacility.Entity.EntityCommunications Where s.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone Select s.Detail).First
            End If
        End If

        ' In single-invoice mode the ASN covers the whole order. Every despatch of that order must
        ' already be exported, and the queries switch to the order ID.
        If _generateSingleInvoice Then
            With despatch
                Dim result2 = .OpenRecord(despatchId)
                If result2.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Error opening selected despatch - {0}", result2.ErrorMessage))

                ' Fails when any despatch of the order is not yet exported. The message from
                ' ValidateDespatchesForOrder, which names the order number, becomes the exception
                ' text.
                Dim isValidDespatchSet = ValidateDespatchesForOrder(.Order)
                If isValidDespatchSet.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(isValidDespatchSet.ErrorMessage)

                'We have a single invoice for an order with multiple despatches
                _orderId = .OrderId

                ' With several despatches, _despatchId is replaced by the first in the order's
                ' Despatches collection; with exactly one, the requested ID stays. FirstOrDefault
                ' cannot return Nothing here because the count is above one.
                If .Order.Despatches.Count > 1 Then
                    _despatchId = .Order.Despatches.FirstOrDefault.ID
                End If

                _transportCost = (From d In despatch.Order.Despatches
                                  Select d.TransportCost).Sum.ToString
            End With
        Else
            'Make sure despatch File has been finalised before we export it
            If despatch.Exported = False Then Throw New Exception("Despatch must be finalised before exporting.")

            'Model the xml invoice file on the despatch that was selected
            _transportCost = despatch.TransportCost.ToString

        End If

        ' Copied on every call, so a change to the format record is picked up by the next export.
        ' These values drive UploadFile and the folder checks in ExportASNFile.
        With ediExportFormat
            _server = .ExportUrl
            _username = .ExportUsername
            _password = .ExportPassword
            _exportPath = .ExportFolder
            _ediTestMode = .EdiTestMode
            _useSsl = .UseSsl
        End With
    End Sub

    ''' <summary>
    ''' Writes the document to the export folder and posts it to _server. Success is shown only by
    ''' returning; every failure, including a missing server setting, raises an exception. errMsg
    ''' receives the server's response body from SendRequest.
    ''' </summary>
    Private Function UploadFile(xmlDoc As XmlDocument, ByRef errMsg As String) As Boolean
        ' Only the file-name part of _fileName is kept, so any folder text in it is dropped before
        ' it is combined with _exportPath.
        Dim fileName As String = System.IO.Path.GetFileName(_fileName)

        Dim filePath As String = System.IO.Path.Combine(_exportPath, fileName)

        ' With no server configured, the file is still saved when a folder is set, and then an
        ' exception carrying the folder path is raised. ExportASNFile therefore returns an
        ' Exception result whose message reports the save and the missing server details.
        If String.IsNullOrEmpty(_server) Then
            If _exportPath.Length > 0 Then
                xmlDoc.Save(filePath)
            End If

            Throw New Exception(String.Format("File successfully saved to {0}{1}{2}Unable to upload file to FTP server - please enter the server details in settings", _exportPath, vbNewLine, vbNewLine))
        End If

        ' The local copy is written before the upload is attempted, so a failed POST still leaves
        ' the file on disk.
        If _exportPath.Length > 0 Then
            'Save a local copy of the file
            xmlDoc.Save(filePath)
        End If

        'Convert the XmlDocument to a byte array so that we can post it to the server
        Dim serverUri As New Uri(_server)

        ' Serialised without an XML declaration; see ConvertXDocumentToByteArray.
        Dim dataBytes = ConvertXDocumentToByteArray(xmlDoc)

        ' The POST counts as successful only on HTTP 200. Any other status that still yields a
        ' response returns False, with the body in errMsg, and that body goes into the exception
        ' text. Statuses that make WebRequest throw propagate out of SendRequest instead.
        If SendRequest(serverUri, dataBytes, "application/json", "POST", errMsg) = False Then
            Throw New Exception(String.Format("Unable to POST file to server. MESSAGE - {0}", errMsg))
        End If

        ' Every failure path raises, so True is the only value returned, and ExportASNFile does
        ' not read it.
        Return True
    End Function


    'Execute rest API post
    Private Function SendRequest(uri As Uri, dataBytes As Byte(), contentType As String, method As String, ByRef responseMessage As String) As Boolean
        ' Sends dataBytes with the given method and content type and reports whether the server
        ' answered HTTP 200. responseMessage is set to the response body only when a response is
        ' obtained without an exception. On a WebException it keeps its value and the exception is
        ' rethrown.
        Dim success As Boolean = False

        Dim request As WebRequest = WebRequest.Create(uri)

        ' These ServicePointManager properties are process-wide, so they also apply to later
        ' requests in the same process. With Expect100Continue off, the body is sent at once
        ' without waiting for a 100 Continue reply.
        ServicePointManager.UseNagleAlgorithm = False
        ServicePointManager.Expect100Continue = False

        request.ContentType = contentType
        request.Method = method
        ' ContentLength is set to the full array, which is written in one call below.
        request.ContentLength = dataBytes.Length
        Using requestStream As IO.Stream = request.GetRequestStream
            requestStream.Write(dataBytes, 0, dataBytes.Length)
        End Using

        Dim response As WebResponse
        ' GetResponse raises a WebException for error statuses. Any error response attached to it
        ' is closed to release the connection before the exception is rethrown to UploadFile's
        ' caller.
        Try
            response = request.GetResponse
        Catch ex As WebException
            If ex.Response IsNot Nothing Then ex.Response.Close()
            Throw
        End Try

        Using response
            ' The cast requires an HTTP response, so the server URI must be HTTP or HTTPS.
            If CType(response, HttpWebResponse).StatusCode = HttpStatusCode.OK Then success = True

            ' The body is read whatever the status, so the text of a non-200 reply reaches the
            ' caller's error message.
            Using reader As New System.IO.StreamReader(response.GetResponseStream())
                responseMessage = reader.ReadToEnd
            End Using
        End Using

        Return success
    End Function

    ''' <summary>
    ''' Delegates to VoicePickCodeCalculator with the item's GTIN, its batch number as the lot, and
    ''' its pack date. CreateASNXmlFile passes the PackDate group key, an Object from the row, which
    ''' is converted to Date on the call.
    ''' </summary>
    Private Function GenerateVoicePickCode(gtin As String, lot As String, packDate As Date) As String
        Return ApplicationLogic.Calculators.VoicePickCodeCalculator.Compute(gtin, lot, packDate)
    End Function

    ''' <summary>
    ''' Returns the header's EANUCCBillOfLadingNumber: the configured SSCC EAN code, then the
    ''' greatest bill of lading value in the Item table, then a mod-10 check digit from
    ''' CalculatePalletNumber. Any failure yields an empty string, so the header element is written
    ''' empty rather than stopping the export.
    ''' </summary>
    Private Function CalculateEANUCCBillOfLadingNumber(itemTable As DataTable) As String
        Dim palletNumber As String
        Try
            palletNumber = String.Empty

            Dim appId As String = String.Empty
            Dim eanCode As String = String.Empty
            Dim billOfLadingNumber As String = String.Empty

            Dim reg = Registry.AppReg(_sysArgs)
            appId = reg.SSCCAppID
            eanCode = reg.SSCCEanCode

            'Get the billOfLadingNumber from the dataset as these are seialised...
            Dim itemRow = (From s In itemTable Order By s("EANUCCBillOfLadingNumber") Descending Select CStr(s("EANUCCBillOfLadingNumber"))).First
            ' The column is sorted descending and the first value taken, so the greatest value in
            ' the table wins. An empty table makes First throw, and the Catch turns that into an
            ' empty result.
            billOfLadingNumber = itemRow

            ' When the EAN code has 8 characters and the bill of lading has 9, the bill of
            ' lading's first character is dropped. Example: code "12345678" and "012345678" give
            ' "12345678" + "12345678", 16 digits, and the check digit makes 17. Any other length
            ' pair is used unchanged.
            If eanCode.Length = 8 AndAlso billOfLadingNumber.Length = 9 Then
                'Remove the first digit from the sscc
                billOfLadingNumber = billOfLadingNumber.Substring(1, 8)
            End If

            ' A non-digit character in either part makes CalculatePalletNumber throw, which also
            ' ends in an empty string.
            palletNumber = CalculatePalletNumber(eanCode & billOfLadingNumber)

        Catch ex As Exception
            palletNumber = String.Empty
        End Try

        Return palletNumber
    End Function

    ''' <summary>
    ''' Builds the Tare UCC128 value from a raw pallet number: the configured EAN code, then the
    ''' pallet number, then a mod-10 check digit, with no application identifier prefix. Returns an
    ''' empty string when the concatenation contains a non-digit or anything else fails.
    ''' </summary>
    Private Function CalculateUCC128Number(palletNumber As String) As String
        Dim uccNumber As String
        Try
            'Generate the SSCC Code for the pallet
            Dim appId As String = String.Empty
            Dim standardPalletCode As String = String.Empty
            Dim eanCode As String = String.Empty

            Dim reg = Registry.AppReg(_sysArgs)
            appId = reg.SSCCAppID
            eanCode = reg.SSCCEanCode

            ' Example: EAN code "12" and pallet "345" give "12345", which is returned as "123457"
            ' (see CalculatePalletNumber).
            Dim sscc = CalculatePalletNumber(eanCode + palletNumber)

            'New calculated uccNumber is not to be prefixed by the app id
            uccNumber = sscc

        Catch ex As Exception
            uccNumber = String.Empty
        End Try

        Return uccNumber
    End Function

    ''' <summary>
    ''' Appends a GS1-style mod-10 check digit to a string of digits. Digits at odd positions
    ''' counted from the right are summed and tripled, and the others are summed. The check digit is
    ''' 10 minus the last digit of the total, or 0 when that last digit is 0. A non-digit character
    ''' makes the Integer conversion throw; the callers catch it. An empty string yields "0".
    ''' </summary>
    Private Function CalculatePalletNumber(palletNumber As String) As String
        Dim OddNumbers As Integer = Nothing
        Dim NewOdd As Integer = Nothing
        Dim EvenNumbers As Integer = 0
        Dim NewEven As Integer = 0

        ' Starts at the rightmost digit and steps by two, so this sum takes positions 1, 3, 5 and
        ' so on from the right. These are the positions weighted by three.
        Dim idx As Integer = palletNumber.Length - 1
        Do While idx >= 0
            OddNumbers = OddNumbers + CType(palletNumber.Substring(idx, 1), Integer)
            idx -= 2
        Loop

        ' Starts one place left of the rightmost digit, collecting positions 2, 4, 6 and so on
        ' from the right, with weight one.
        idx = palletNumber.Length - 2
        Do While idx >= 0
            EvenNumbers = EvenNumbers + CType(palletNumber.Substring(idx, 1), Integer)
            idx -= 2
        Loop

        NewEven = 0
        ' Example: "12345" gives odd positions 5+3+1 = 9 and even positions 4+2 = 6, so the total
        ' is 9×3+6 = 33.
        NewEven = NewEven + OddNumbers * 3
        NewEven = NewEven + EvenNumbers

        'Get last digit of this total and subtract from 10
        Dim CheckDigit As String = NewEven.ToString.Substring(NewEven.ToString.Length - 1, 1)
        Dim CheckDigitInt As Integer = Nothing
        ' A last digit of 0 is mapped to 10 so that 10 minus it gives 0 rather than 10, keeping
        ' the check a single digit. Example: "55" totals 5×3+5 = 20, the last digit is 0, the
        ' check digit is 0, and the result is "550".
        If CType(CheckDigit, Integer) = 0 Then
            CheckDigitInt = 10
        Else
            CheckDigitInt = CType(CheckDigit, Integer)
        End If

        Dim NewCheckDigit As Integer = 0

        ' Continuing the "12345" example: the last digit is 3, so 10 − 3 = 7 and the result is
        ' "123457".
        NewCheckDigit = 10 - CheckDigitInt

        palletNumber = palletNumber & NewCheckDigit.ToString

        Return palletNumber
    End Function

    ''' <summary>
    ''' Returns the product code (returnDesc False) or description (True) to show for an item,
    ''' preferring the customer group's own product number and description when one is defined. When
    ''' the item is tied to an ordered-product order line and order products V2 is on, the product
    ''' comes from that order line and orderedProductLineNum is set to the line's number; otherwise
    ''' orderedProductLineNum is left as passed in. Any exception returns the gtin argument instead.
    ''' </summary>
    Private Function FetchProductDefinition(customerGroupId As Integer, OrderedProductOrderLineId As Integer, productId As Integer, gtin As String, returnDesc As Boolean, ByRef orderedProductLineNum As String) As String

        Dim retVal As String

        Try

            Dim prodBO As New Product(_sysArgs)

            ' A negative order line ID means the item has no ordered-product line. The product is
            ' then looked up by both its ID and its external product code (the GTIN); no match
            ' throws, ending in the gtin fallback.
            If OrderedProductOrderLineId < 0 Then
                Dim prodArgs As New Product.FilterArguments
                prodArgs.Id("=") = productId
                prodArgs.ExternalProductCode("=") = gtin
                If prodBO.OpenRecordWithProperties(prodArgs, {"ProductId",
                        "ProductDescription",
                        "ExternalProductCode"}).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", gtin))
            End If

            Dim reg = Registry.AppReg(_sysArgs)

            ' Without V2, the product opened above is used as is.
            If reg.UseOrderProductsV2 Then

                ' Under V2, a product that is not itself an order product is swapped for its
                ' mapped order product when a ProductToOrderProduct row exists. With no mapping,
                ' the original product stays.
                If OrderedProductOrderLineId < 0 AndAlso prodBO.OrderProduct = False Then

                    Dim prodToOrderProdBo As New ProductToOrderProduct(_sysArgs)

                    Dim prodToOrderProdArgs As New ProductToOrderProduct.FilterArguments
                    prodToOrderProdArgs.ProductId("=") = prodBO.ID
                    If prodToOrderProdBo.OpenRecordWithProperties(prodToOrderProdArgs, {"OrderProductId"}).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        If prodBO.OpenRecord(prodToOrderProdBo.OrderProductId).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", gtin))
                    End If

                ElseIf OrderedProductOrderLineId >= 0 Then

                    ' A non-negative ID names an order line. The product is taken from that line
                    ' instead of the view's ProductId, and the line's number is passed back for
                    ' the Item's Line element. A missing line or product throws, and the gtin is
                    ' returned.
                    Dim orderline As New OrderLine(_sysArgs)

                    If orderline.OpenRecord(OrderedProductOrderLineId).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        If prodBO.OpenRecord(orderline.ProductId).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", gtin))

                        orderedProductLineNum = orderline.LineNumber

                    Else
                        Throw New Exception(String.Format("Unable to open product record with product code: {0}", gtin))
                    End If

                End If

            End If

            Dim customerGroupProductDefinitionBO As CustomerGroupProductDefinition

            ' A customer group ID of 0 or below skips the customer lookup and returns the
            ' product's own description or external code.
            If customerGroupId > 0 Then

                customerGroupProductDefinitionBO = New CustomerGroupProductDefinition(_sysArgs)

                Dim cgpdArgs As New CustomerGroupProductDefinition.FilterArguments
                cgpdArgs.CustomerGroupId("=") = customerGroupId
                cgpdArgs.ProductId("=") = prodBO.ID
                If customerGroupProductDefinitionBO.OpenRecordWithProperties(cgpdArgs, {"CustomerProductNumber",
                        "CustomerProductDescription"}).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                    ' A customer definition that exists but has an empty customer product number
                    ' falls back to the product's own values, so its description is not used on
                    ' its own either.
                    If String.IsNullOrEmpty(customerGroupProductDefinitionBO.CustomerProductNumber) Then

                        retVal = If(returnDesc, prodBO.ProductDescription, prodBO.ExternalProductCode)

                    Else

                        retVal = If(returnDesc, customerGroupProductDefinitionBO.CustomerProductDescription, customerGroupProductDefinitionBO.CustomerProductNumber)

                    End If

                Else

                    ' No definition exists for this group and product, so the product's own values
                    ' are used.
                    retVal = If(returnDesc, prodBO.ProductDescription, prodBO.ExternalProductCode)

                End If

            Else

                retVal = If(returnDesc, prodBO.ProductDescription, prodBO.ExternalProductCode)

            End If

        Catch ex As Exception
            ' Any failure returns the GTIN for both the code call and the description call, so the
            ' Pack still gets a value.
            retVal = gtin
        End Try


        Return retVal

    End Function

    ''' <summary>
    ''' Estimates the shipment's gross weight from the Tare rows, grouped by pallet type, product ID
    ''' and GTIN. For each group whose product has a pallet-type record, it adds the pallet's own
    ''' weight (gross minus nett) once, plus the nett weight per unit times the group's total
    ''' quantity. Groups with no product-to-pallet-type record add nothing. A product that cannot be
    ''' opened throws out of this method.
    ''' </summary>
    Private Function CalculateGrossWeight(palDt As DataTable) As String
        Dim currentGrossWeight As Decimal = 0

        For Each row In palDt.AsEnumerable.GroupBy(Function(p) New With {Key .palletType = p("PalletTypeId"), Key .prodId = p("ProductId"), Key .product = p("GTIN")})

            Dim palletType As Integer = row.Key.palletType
            Dim product As String = row.Key.product
            Dim prodId As Integer = row.Key.prodId

            Dim packTypeCount = (From t In row Select t("UCC128")).Distinct.Count
            ' Quantity is converted to Integer before summing, so CInt rounds fractional
            ' quantities, and a DBNull Quantity throws.
            Dim totalQty As Decimal = (From s In row Select CInt(s("Quantity"))).Sum

            Dim prod = New Product(_sysArgs)
            Dim prodPalletType = New ProductToPalletType(_sysArgs)

            Dim prodArgs As New Product.FilterArguments
            prodArgs.Id("=") = prodId
            prodArgs.ExternalProductCode("=") = product
            ' Not caught here: the exception leaves CreateASNXmlFile, and the public methods turn
            ' it into a failure.
            If prod.OpenRecordWithProperties(prodArgs, {"ProductId", "ExternalProductCode"}).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Unable to open product record with product code: {0}", product))

            If prodPalletType.OpenRecordByProductIdPalletTypeId(prod.ID, palletType).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                'Two different concepts to address - neither calculations for gross weight
                'Calculating the gross weight of products on a pallet
                'Calculating the gross weight of the pallet at the same time

                Dim timesCartons = totalQty

                ' Example: gross 520, nett 500, 100 units per pallet and 40 units shipped give a
                ' pallet weight of 20 and a unit weight of 500/100×40 = 200, adding 220 for the
                ' group. A zero UnitsPerPallet raises a divide-by-zero exception.
                Dim palletWeight = (prodPalletType.GrossWeight - prodPalletType.NettWeight)
                Dim cartonWeight = Decimal.Multiply(Decimal.Divide(prodPalletType.NettWeight, prodPalletType.UnitsPerPallet), timesCartons)

                currentGrossWeight += (cartonWeight + palletWeight)
            End If
        Next

        ' Two decimals with no forced leading digit: 220 becomes "220.00", 0.5 becomes ".50" and 0
        ' becomes ".00".
        Return currentGrossWeight.ToString("#.00")
    End Function

    ''' <summary>
    ''' Builds the DataSet that CreateASNXmlFile reads: five tables in fixed order, each named by
    ''' its TABLE_* constant. The first fetch that fails makes this method return Nothing at once,
    ''' leaving the database error in errMsg for the caller to raise.
    ''' </summary>
    Private Function FetchAsnExportData(ByRef errMsg As String) As DataSet
        Dim returnDs As New DataSet(XML_ASNHEADER_NAME) 'set dataset name to root element name for xml output
        Dim dt As New DataTable

        'Load the header data
        dt = FetchHeaderData(errMsg)
        If dt Is Nothing Then Return Nothing
        dt.TableName = TABLE_HEADER_NAME
        returnDs.Tables.Add(dt.Copy)

        'Order Data
        dt = FetchOrderData(errMsg)
        If dt Is Nothing Then Return Nothing
        dt.TableName = TABLE_ORDER_NAME
        returnDs.Tables.Add(dt.Copy)

        'Load the order item data
        dt = FetchPalletPackData(errMsg)
        If dt Is Nothing Then Return Nothing
        dt.TableName = TABLE_TARE_NAME
        returnDs.Tables.Add(dt.Copy)

        'Load the item data
        dt = FetchItemData(errMsg)
        If dt Is Nothing Then Return Nothing
        dt.TableName = TABLE_ITEM_NAME
        returnDs.Tables.Add(dt.Copy)

        'Sum
        dt = FetchSumPalletPackData(errMsg)
        If dt Is Nothing Then Return Nothing
        dt.TableName = TABLE_SUMPALLET_NAME
        returnDs.Tables.Add(dt.Copy)

        Return returnDs
    End Function

    ''' <summary>
    ''' Returns at most one header row for the shipment, filtered by order or despatch as
    ''' InitializeEDI decided.
    ''' </summary>
    Private Function FetchHeaderData(ByRef errMsg As String) As DataTable
        Dim sql As String = ""
        Dim groupBySql As String = " GROUP BY TransactionType
                            , AccountingID
                            , UseTrueCommerceLabelSolution
                            , SCAC
                            , CarrierPro
                            , CarrierTrailer
                            , BillofLading
                            , ScheduledDelivery
                            , ShipDate
                            , ShipToName
                            , ShipToAccountCode
                            , [ShipToAddress-LineOne]
                            , [ShipToAddress-LineTwo]
                            , ShipToState
                            , ShipToStateCode
                            , ShipToCity
                            , ShipToZip
                            , ShipToCountry
                            , [ShipFromAddress-LineOne]
                            , [ShipFromAddress-LineTwo]
                            , ShipFromState
                            , ShipFromStateCode
                            , ShipFromCity
                            , ShipFromZip
                            , ShipFromCountry
                            , ShipVia
                            , ShipToType
                            , PackagingType
                            , GrossWeight
                            , GrossWeightUOM
                            , ShipFromName
                            , Vendor
                            , DCCode
                            , TransportationMethod
                            , ProductGroup
                            , Status
                            , TimeShipped
                            , EANUCCBillOfLadingNumber
                            , PaymentMethod
                            , SealNumber
                            , BuyingPartyName
                            , BuyingPartyCode
                            , ShipToPhone
                            , ShipFromPhone
                            , BuyingPartyPhone
                            , VendorCode
                            , VendorPhone
                            , ShipFromGLN"
        Dim filterByText As String = ""

        ' A single Int32 filter, on OrderID in single-invoice mode and on DespatchID otherwise.
        ' The same choice is repeated in each fetch, so all five tables describe the same rows.
        Dim paramList = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), BuildQueryArgs("DespatchID", _despatchId, ViewName))
        filterByText = Torvovia.Core.Data.CreateWhereFromArrayList(paramList)

        ' TOP(1) after grouping by every other column keeps a single header row even if the view
        ' yields differing header values across rows; with no ORDER BY, the row that survives
        ' depends on the database's order. The summed ofCartonsShipped is not written to the XML,
        ' which uses the SumPallet quantity total instead.
        sql = String.Format(" SELECT TOP(1) TransactionType
                            , AccountingID
                            , UseTrueCommerceLabelSolution
                            , SCAC
                            , CarrierPro
                            , CarrierTrailer
                            , BillofLading
                            , ScheduledDelivery
                            , ShipDate
                            , ShipToName
                            , ShipToAccountCode
                            , [ShipToAddress-LineOne]
                            , [ShipToAddress-LineTwo]
                            , ShipToState
                            , ShipToStateCode
                            , ShipToCity
                            , ShipToZip
                            , ShipToCountry
                            , [ShipFromAddress-LineOne]
                            , [ShipFromAddress-LineTwo]
                            , ShipFromState
                            , ShipFromStateCode
                            , ShipFromCity
                            , ShipFromZip
                            , ShipFromCountry
                            , ShipVia
                            , ShipToType
                            , PackagingType
                            , GrossWeight
                            , GrossWeightUOM
                            , SUM(ofCartonsShipped) AS ofCartonsShipped
                            , ShipFromName
                            , Vendor
                            , DCCode
                            , TransportationMethod
                            , ProductGroup
                            , Status
                            , TimeShipped
                            , EANUCCBillOfLadingNumber
                            , PaymentMethod
                            , SealNumber
                            , BuyingPartyName
                            , BuyingPartyCode
                            , ShipToPhone
                            , ShipFromPhone
                            , BuyingPartyPhone
                            , VendorCode
                            , VendorPhone
                            , ShipFromGLN
                        FROM [dbo].[{0}]", ViewName)

        Dim dt As DataTable

        dt = FetchTableFromDatabase(sql, filterByText, groupBySql, paramList, errMsg)

        Return dt
    End Function

    ''' <summary>
    ''' Returns at most one order row. No grouping or ordering text is passed, so TOP(1) takes
    ''' whichever row the database returns first.
    ''' </summary>
    Private Function FetchOrderData(ByRef errMsg As String) As DataTable
        Dim sql As String = ""
        Dim orderBySql As String = ""
        Dim whereSql As String = ""

        Dim paramList = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), BuildQueryArgs("DespatchID", _despatchId, ViewName))
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(paramList)

        sql = String.Format("SELECT  TOP(1) RowType
                                , PO
                                , PODate
                                , Invoice
                                , OrderWeight
                                , StoreName
                                , StoreNumber
                                , Department
                                , WalmartDeptNumber
                                , PONumberFrom850
                      FROM [dbo].[{0}]", ViewName)

        Dim dt As DataTable

        dt = FetchTableFromDatabase(sql, whereSql, orderBySql, paramList, errMsg)

        Return dt
    End Function


    ''' <summary>
    ''' Returns the Tare table. Grouping on every selected column, including Quantity and NetWeight,
    ''' collapses identical view rows into one without summing anything. CalculateGrossWeight reads
    ''' this table.
    ''' </summary>
    Private Function FetchPalletPackData(ByRef errMsg As String) As DataTable
        Dim sql As String = ""
        Dim groupBySql As String = " GROUP BY UCC128
                            , InnerPackPerOuterPack
                            , QtyofUPCswithinPack
                            , UOMofUPCs
                            , GTIN
                            , VendorPart
                            , BuyerPart
                            , CountryOfOrigin
                            , NetWeight
                            , Quantity
                            , CustomerGroupId
                            , PalletTypeId
                            , ProductId
                            , OrderedProductOrderLineId"
        Dim whereSql As String = ""

        Dim paramList = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), BuildQueryArgs("DespatchID", _despatchId, ViewName))
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(paramList)

        sql = String.Format("SELECT  UCC128
                            , InnerPackPerOuterPack
                            , QtyofUPCswithinPack
                            , UOMofUPCs
                            , GTIN
                            , VendorPart
                            , BuyerPart
                            , CountryOfOrigin
                            , NetWeight
                            , Quantity
                            , CustomerGroupId
                            , PalletTypeId
                            , ProductId
                            , OrderedProductOrderLineId
                     FROM [dbo].[{0}]", ViewName)
        Dim dt As DataTable

        dt = FetchTableFromDatabase(sql, whereSql, groupBySql, paramList, errMsg)

        Return dt
    End Function

    ''' <summary>
    ''' Returns the SumPallet table, where rows sharing all grouped columns are merged with
    ''' NetWeight and Quantity summed. CreateASNXmlFile takes the carton total and the list of
    ''' distinct UCC128 pallets from it.
    ''' </summary>
    Private Function FetchSumPalletPackData(ByRef errMsg As String) As DataTable
        Dim sql As String = ""
        Dim groupBySql As String = " GROUP BY UCC128
                            , InnerPackPerOuterPack
                            , QtyofUPCswithinPack
                            , UOMofUPCs
                            , GTIN
                            , VendorPart
                            , BuyerPart
                            , CountryOfOrigin
                            , CustomerGroupId
                            , PalletTypeId
                            , ProductId
                            , OrderedProductOrderLineId
                            , ItemRowType
                            , Line
                            , UPC
                            , ItemDescription
                            , QuantityShipped
                            , ItemUOM
                            , OrderedQuantity
                            , UnitPrice
                            , PackSize
                            , InnerPacksperOuterPack
                            , BatchNumber
                            , GTIN
                            , PackDate
                            , CountryOfOrigin
                            , EANUCCBillOfLadingNumber
                            , OrderedProductOrderLineId 
                            , CaseType"
        Dim whereSql As String = ""

        Dim paramList = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), BuildQueryArgs("DespatchID", _despatchId, ViewName))
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(paramList)

        sql = String.Format("SELECT  UCC128
                            , InnerPackPerOuterPack
                            , QtyofUPCswithinPack
                            , UOMofUPCs
                            , GTIN
                            , VendorPart
                            , BuyerPart
                            , CountryOfOrigin
                            , SUM(NetWeight) AS NetWeight
                            , SUM(Quantity) AS Quantity
                            , CustomerGroupId
                            , PalletTypeId
                            , ProductId
                            , ItemRowType
                            , Line
                            , UPC
                            , ItemDescription
                            , QuantityShipped
                            , ItemUOM
                            , OrderedQuantity
                            , UnitPrice
                            , PackSize
                            , InnerPacksperOuterPack
                            , BatchNumber
                            , GTIN
                            , PackDate
                            , CountryOfOrigin
                            , EANUCCBillOfLadingNumber
                            , OrderedProductOrderLineId 
                            , CaseType
                     FROM [dbo].[{0}]", ViewName)

        Dim dt As DataTable

        dt = FetchTableFromDatabase(sql, whereSql, groupBySql, paramList, errMsg)

        Return dt
    End Function

    ''' <summary>
    ''' Returns the Item table: pallet and item detail, with NetWeight and Quantity summed over rows
    ''' that share the grouped columns. CreateASNXmlFile matches its EANUCCBillOfLadingNumber
    ''' against each pallet's UCC128, and CalculateEANUCCBillOfLadingNumber reads the same column.
    ''' </summary>
    Private Function FetchItemData(ByRef errMsg As String) As DataTable
        Dim sql As String = ""
        Dim groupBySql As String = " GROUP BY 
                                ItemRowType
                              , Line
                              , UPC
                              , ItemDescription
                              , QuantityShipped
                              , ItemUOM
                              , OrderedQuantity
                              , UnitPrice
                              , PackSize
                              , InnerPackPerOuterPack
                              , BatchNumber
                              , GTIN
                              , PackDate
                              , CountryOfOrigin
                              , EANUCCBillOfLadingNumber
                              , ProductId
                              , OrderedProductOrderLineId 
                              , CaseType
                              , CustomerGroupId
                              , UCC128
                            , QtyofUPCswithinPack
                            , UOMofUPCs
                            , CountryOfOrigin
                            , CustomerGroupId
                            , PalletTypeId
                            , ItemUOM
                            , OrderedQuantity
                            , UnitPrice
                            , InnerPacksperOuterPack"
        Dim whereSql As String = ""

        Dim paramList = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), BuildQueryArgs("DespatchID", _despatchId, ViewName))
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(paramList)

        sql = String.Format("SELECT  ItemRowType
                              , Line
                              , UPC
                              , ItemDescription
                              , QuantityShipped
                              , ItemUOM
                              , OrderedQuantity
                              , UnitPrice
                              , PackSize
                              , InnerPackPerOuterPack
                              , BatchNumber
                              , GTIN
                              , PackDate
                              , CountryOfOrigin
                              , EANUCCBillOfLadingNumber
                              , ProductId
                              , OrderedProductOrderLineId 
                              , CaseType
                              , CustomerGroupId
                              , UCC128
                            , QtyofUPCswithinPack
                            , UOMofUPCs
                            , CountryOfOrigin
                            , SUM(NetWeight) AS NetWeight
                            , SUM(Quantity) AS Quantity
                            , CustomerGroupId
                            , PalletTypeId
                            , ItemUOM
                            , OrderedQuantity
                            , UnitPrice
                            , InnerPacksperOuterPack
                      FROM [dbo].[{0}]", ViewName)

        Dim dt As DataTable

        dt = FetchTableFromDatabase(sql, whereSql, groupBySql, paramList, errMsg)

        Return dt
    End Function

    ''' <summary>
    ''' Runs one select through the Torvovia data layer. Any exception is caught, its message stored
    ''' in errMsg and Nothing returned. FetchAsnExportData treats Nothing as failure and stops.
    ''' </summary>
    Private Function FetchTableFromDatabase(selectText As String, whereText As String, groupByText As String, filterParams As List(Of Torvovia.Interfaces.IFilterParameter), ByRef errMsg As String) As DataTable

        Dim dt As New DataTable

        Try

            Using comm As DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs, Nothing, filterParams, selectText, whereText, groupByText)
                dt = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, comm)
            End Using

        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Builds a one-element parameter list holding a single Int32 filter on fieldName of tableName.
    ''' The fetch methods build their filter text from this list and pass the same list to
    ''' CreateCommand for the parameter value.
    ''' </summary>
    Private Function BuildQueryArgs(fieldName As String, fieldId As Integer, tableName As String) As List(Of Torvovia.Interfaces.IFilterParameter)
        Dim paramList As New List(Of Torvovia.Interfaces.IFilterParameter)
        paramList.Add(New Torvovia.Core.FilterParameter(tableName, fieldName, DbType.Int32, fieldId))

        Return paramList
    End Function

    ''' <summary>
    ''' Turns the five-table DataSet into the ASN document. Shipment sits under the root and Order
    ''' inside Shipment. Inside Order there is one Tare per distinct UCC128 in SumPallet, and each
    ''' Tare holds one Pack with one Item per group of Item rows on that pallet. Header and order
    ''' values are copied from their single rows; weights, carton counts, bill of lading and UCC128
    ''' numbers, and product parts are computed here.
    ''' </summary>
    Private Function CreateASNXmlFile(xmlDs As DataSet) As XmlDocument
        Dim headerDt As DataTable = xmlDs.Tables(TABLE_HEADER_NAME)
        Dim orderDt As DataTable = xmlDs.Tables(TABLE_ORDER_NAME)
        Dim palDt As DataTable = xmlDs.Tables(TABLE_TARE_NAME)
        Dim itemDt As DataTable = xmlDs.Tables(TABLE_ITEM_NAME)
        Dim sumPalDt As DataTable = xmlDs.Tables(TABLE_SUMPALLET_NAME)

        Dim invDoc As New XmlDocument
        invDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty)

        Dim rootElement As XmlElement = CreateElement(invDoc, XML_ASNHEADER_NAME)
        AppendXmlAttribute(invDoc, rootElement, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        AppendXmlAttribute(invDoc, rootElement, "xmlns:xsd", "http://www.w3.org/2001/XMLSchema")

        invDoc.AppendChild(rootElement)

        'Create the header element - this contains the collection of xml header elements
        Dim headerElement As XmlElement = CreateElement(invDoc, TABLE_HEADER_NAME)
        AppendChildElement(rootElement, headerElement)

        ' Total of the SumPallet quantities, written as both ofCartonsShipped in the header and
        ' OrderLadingQuantity in the order. A DBNull Quantity throws.
        Dim qty = (From s In sumPalDt Select CInt(s("Quantity"))).Sum

        'For each row create child element
        For Each row As DataRow In headerDt.Rows
            ' There is at most one header row (TOP(1)). With none, the Shipment element is written
            ' with no fields, but the Order still follows inside it.
            AppendChildElement(invDoc, headerElement, "RowType", "Header")
            AppendChildElement(invDoc, headerElement, "TransactionType", CType(row.Item("TransactionType"), String))
            AppendChildElement(invDoc, headerElement, "AccountingID", CType(row.Item("AccountingID"), String))
            AppendChildElement(invDoc, headerElement, "ShipmentID", "")
            AppendChildElement(invDoc, headerElement, "UseTrueCommerceLabelSolution", CType(row.Item("UseTrueCommerceLabelSolution"), String))
            AppendChildElement(invDoc, headerElement, "SCAC", CType(row.Item("SCAC"), String))
            AppendChildElement(invDoc, headerElement, "CarrierPro", CType(row.Item("CarrierPro"), String))
            AppendChildElement(invDoc, headerElement, "CarrierTrailer", CType(row.Item("CarrierTrailer"), String))
            AppendChildElement(invDoc, headerElement, "BillOfLading", CType(row.Item("BillOfLading"), String))
            AppendChildElement(invDoc, headerElement, "ScheduledDelivery", CType(row.Item("ScheduledDelivery"), String))
            AppendChildElement(invDoc, headerElement, "ShipDate", CType(row.Item("ShipDate"), String))
            AppendChildElement(invDoc, headerElement, "ShipToName", CType(row.Item("ShipToName"), String))
            AppendChildElement(invDoc, headerElement, "ShipToAccountCode", CType(row.Item("ShipToAccountCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipToAddress-LineOne", CType(row.Item("ShipToAddress-LineOne"), String))
            AppendChildElement(invDoc, headerElement, "ShipToAddress-LineTwo", CType(row.Item("ShipToAddress-LineTwo"), String))
            AppendChildElement(invDoc, headerElement, "ShipToCity", CType(row.Item("ShipToCity"), String))
            AppendChildElement(invDoc, headerElement, "ShipToState", CType(row.Item("ShipToState"), String))
            AppendChildElement(invDoc, headerElement, "ShipToStateCode", CType(row.Item("ShipToStateCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipToZip", CType(row.Item("ShipToZip"), String))
            AppendChildElement(invDoc, headerElement, "ShipToCountry", CType(row.Item("ShipToCountry"), String))
            AppendChildElement(invDoc, headerElement, "ShipVia", CType(row.Item("ShipVia"), String))
            AppendChildElement(invDoc, headerElement, "ShipToType", CType(row.Item("ShipToType"), String))
            AppendChildElement(invDoc, headerElement, "PackagingType", CType(row.Item("PackagingType"), String))
            ' Computed from the Tare table rather than taken from the view's GrossWeight column.
            AppendChildElement(invDoc, headerElement, "GrossWeight", CalculateGrossWeight(palDt))
            AppendChildElement(invDoc, headerElement, "GrossWeightUOM", CType(row.Item("GrossWeightUOM"), String))
            AppendChildElement(invDoc, headerElement, "ofCartonsShipped", CType(qty, String))
            AppendChildElement(invDoc, headerElement, "ShipFromName", CType(row.Item("ShipFromName"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromAddress-LineOne", CType(row.Item("ShipFromAddress-LineOne"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromAddress-LineTwo", CType(row.Item("ShipFromAddress-LineTwo"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromCity", CType(row.Item("ShipFromCity"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromState", CType(row.Item("ShipFromState"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromStateCode", CType(row.Item("ShipFromStateCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromZip", CType(row.Item("ShipFromZip"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromCountry", CType(row.Item("ShipFromCountry"), String))
            AppendChildElement(invDoc, headerElement, "Vendor", CType(row.Item("Vendor"), String))
            AppendChildElement(invDoc, headerElement, "DCCode", CType(row.Item("DCCode"), String))
            AppendChildElement(invDoc, headerElement, "TransportationMethod", CType(row.Item("TransportationMethod"), String))
            AppendChildElement(invDoc, headerElement, "ProductGroup", CType(row.Item("ProductGroup"), String))
            AppendChildElement(invDoc, headerElement, "Status", CType(row.Item("Status"), String))
            AppendChildElement(invDoc, headerElement, "TimeShipped", CType(row.Item("TimeShipped"), String))
            ' Computed from the Item table, and written as an empty string when it cannot be
            ' computed.
            AppendChildElement(invDoc, headerElement, "EANUCCBillOfLadingNumber", CalculateEANUCCBillOfLadingNumber(itemDt))
            AppendChildElement(invDoc, headerElement, "PaymentMethod", CType(row.Item("PaymentMethod"), String))
            AppendChildElement(invDoc, headerElement, "SealNumber", CType(row.Item("SealNumber"), String))
            AppendChildElement(invDoc, headerElement, "BuyingPartyName", CType(row.Item("BuyingPartyName"), String))
            AppendChildElement(invDoc, headerElement, "BuyingPartyCode", CType(row.Item("BuyingPartyCode"), String))
            ' The phones come from InitializeEDI, not from the view's ShipToPhone and
            ' ShipFromPhone columns.
            AppendChildElement(invDoc, headerElement, "ShipToPhone", _shipToPhone)
            AppendChildElement(invDoc, headerElement, "ShipFromPhone", _shipFromPhone)
            AppendChildElement(invDoc, headerElement, "BuyingPartyPhone", CType(row.Item("BuyingPartyPhone"), String))
            AppendChildElement(invDoc, headerElement, "VendorCode", CType(row.Item("VendorCode"), String))
            AppendChildElement(invDoc, headerElement, "VendorPhone", CType(row.Item("VendorPhone"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromGLN", CType(row.Item("ShipFromGLN"), String))

        Next

        'Add order child elements
        Dim orderElement As XmlElement = CreateElement(invDoc, TABLE_ORDER_NAME)
        ' Order is nested inside Shipment, not placed beside it under the root.
        AppendChildElement(headerElement, orderElement)

        For Each row In orderDt.Rows
            AppendChildElement(invDoc, orderElement, "RowType", "Header")
            AppendChildElement(invDoc, orderElement, "PO", CType(row.Item("PO"), String))
            AppendChildElement(invDoc, orderElement, "PODate", CType(row.Item("PODate"), String))
            AppendChildElement(invDoc, orderElement, "Invoice", CType(row.Item("Invoice"), String))
            AppendChildElement(invDoc, orderElement, "OrderWeight", CType(row.Item("OrderWeight"), String))
            AppendChildElement(invDoc, orderElement, "StoreName", CType(row.Item("StoreName"), String))
            AppendChildElement(invDoc, orderElement, "StoreNumber", CType(row.Item("StoreNumber"), String))
            AppendChildElement(invDoc, orderElement, "Department", CType(row.Item("Department"), String))
            AppendChildElement(invDoc, orderElement, "OrderLadingQuantity", CType(qty, String))
            AppendChildElement(invDoc, orderElement, "WalmartDeptNumber", CType(row.Item("WalmartDeptNumber"), String))
            AppendChildElement(invDoc, orderElement, "PONumberFrom850", CType(row.Item("PONumberFrom850"), String))
        Next

        'Add pack child elements - this holds the product info
        For Each row In sumPalDt.AsEnumerable.GroupBy(Function(g) New With {Key .pallet = CStr(g("UCC128"))})

            'add the pallet node
            Dim palElement As XmlElement = CreateElement(invDoc, TABLE_TARE_NAME)
            ' Pallets are the distinct UCC128 values of the SumPallet table. Because of CStr, a
            ' DBNull UCC128 throws.
            AppendChildElement(orderElement, palElement)

            ' The raw UCC128 value is only the pallet number. The written value gets the EAN
            ' prefix and check digit, or is empty if that calculation fails.
            AppendChildElement(invDoc, palElement, "UCC128", CalculateUCC128Number(row.Key.pallet))

            'Group the items on the pallet by line, product, batch, pack date and case type
            For Each itemGroup In itemDt.AsEnumerable.Where(Function(w) w("EANUCCBillOfLadingNumber") = row.Key.pallet).GroupBy(Function(g) New With {Key .lineNum = g("Line"),
                                                                                                                                                       Key .OrderProdOrderLine = g("OrderedProductOrderLineId"),
                                                                                                                                                       Key .Product = g("ProductId"),
                                                                                                                                                       Key .batch = g("BatchNumber"),
                                                                                                                                                       Key .PackDate = g("PackDate"),
                                                                                                                                                       Key .CaseType = g("CaseType")})

                'add the pack node
                Dim pkElement As XmlElement = CreateElement(invDoc, "Pack")
                ' Item rows belong to this pallet when their EANUCCBillOfLadingNumber equals the
                ' raw UCC128. They are grouped by line, ordered-product line, product, batch, pack
                ' date and case type, and each group becomes one Pack with one Item. A pallet with
                ' no matching Item rows gets only its UCC128 element.
                AppendChildElement(palElement, pkElement)

                ' Group-level values come from the group's first row, and the integer conversions
                ' throw if these columns are DBNull.
                Dim customerGroupId As Integer = itemGroup(0)("CustomerGroupId")
                Dim OrderedProductOrderLineId As Integer = itemGroup(0)("OrderedProductOrderLineId")
                Dim productId As Integer = itemGroup(0)("ProductId")
                Dim gtin As String = itemGroup(0)("GTIN")
                Dim returnDesc As Boolean = False
                Dim vendorDesc As String = ""

                ' The first lookup, with returnDesc False, gives the part number used for
                ' VendorPart and BuyerPart on both the Pack and the Item. Its line-number output
                ' is discarded.
                Dim itemProdDesc As String = FetchProductDefinition(customerGroupId, OrderedProductOrderLineId, productId, gtin, returnDesc, vendorDesc)

                AppendChildElement(invDoc, pkElement, "InnerPackPerOuterPack", itemGroup(0)("InnerPackPerOuterPack"))
                AppendChildElement(invDoc, pkElement, "QtyofUPCswithinPack", itemGroup(0)("QtyofUPCswithinPack"))
                AppendChildElement(invDoc, pkElement, "UOMofUPCs", itemGroup(0)("UOMofUPCs"))
                AppendChildElement(invDoc, pkElement, "GTIN", itemGroup(0)("GTIN"))
                AppendChildElement(invDoc, pkElement, "VendorPart", itemProdDesc)
                AppendChildElement(invDoc, pkElement, "BuyerPart", itemProdDesc)
                AppendChildElement(invDoc, pkElement, "CountryOfOrigin", itemGroup(0)("CountryOfOrigin"))
                ' NetWeight is the first row's summed value, not a total over the group.
                AppendChildElement(invDoc, pkElement, "NetWeight", itemGroup(0)("NetWeight"))
                Dim qty1 As Decimal = 0
                ' The Pack's Quantity is the sum of QuantityShipped over the group's rows, the
                ' same figure written later as the Item's QuantityShipped.
                qty1 = itemGroup.Sum(Function(s) CDec(s("QuantityShipped")))
                AppendChildElement(invDoc, pkElement, "Quantity", CType(qty1, String))

                'add the item node
                Dim itElement As XmlElement = CreateElement(invDoc, TABLE_ITEMLINES_NAME)
                AppendChildElement(pkElement, itElement)

                Dim orderedProdOrderLineNumber As String = String.Empty

                ' The second lookup returns the description for ItemDescription. For rows tied to
                ' an ordered-product order line under V2, it also returns that line's number.
                Dim itemDesc As String = FetchProductDefinition(itemGroup(0)("CustomerGroupId"), itemGroup(0)("OrderedProductOrderLineId"), itemGroup(0)("ProductId"), gtin, True, orderedProdOrderLineNumber)

                AppendChildElement(invDoc, itElement, "Rowtype", "")
                ' The order line's number is used when found; otherwise the view's Line group key
                ' is written.
                AppendChildElement(invDoc, itElement, "Line", If(String.IsNullOrEmpty(orderedProdOrderLineNumber), itemGroup.Key.lineNum, orderedProdOrderLineNumber))
                AppendChildElement(invDoc, itElement, "UPC", itemGroup(0)("UPC"))
                AppendChildElement(invDoc, itElement, "ItemDescription", itemDesc)
                AppendChildElement(invDoc, itElement, "QuantityShipped", CType(itemGroup.Sum(Function(s) CDec(s("QuantityShipped"))), String))
                AppendChildElement(invDoc, itElement, "UOM", itemGroup(0)("ItemUOM"))
                ' OrderedQuantity is summed as Integer over the group's rows.
                AppendChildElement(invDoc, itElement, "OrderedQuantity", CType(itemGroup.Sum(Function(s) CInt(s("OrderedQuantity"))), String))
                AppendChildElement(invDoc, itElement, "UnitPrice", itemGroup(0)("UnitPrice"))
                AppendChildElement(invDoc, itElement, "PackSize", itemGroup(0)("PackSize"))
                AppendChildElement(invDoc, itElement, "PackUOM", itemGroup(0)("ItemUOM"))
                AppendChildElement(invDoc, itElement, "InnerPacksPerOuterPack", itemGroup(0)("InnerPacksPerOuterPack"))
                AppendChildElement(invDoc, itElement, "BatchNumber", itemGroup.Key.batch)
                AppendChildElement(invDoc, itElement, "PackDate", itemGroup.Key.PackDate)
                AppendChildElement(invDoc, itElement, "CountryOfOrigin", itemGroup(0)("CountryOfOrigin"))
                AppendChildElement(invDoc, itElement, "Lot", itemGroup.Key.batch)
                ' The batch is written as both BatchNumber and Lot, and it feeds the voice pick
                ' code together with the GTIN and pack date.
                AppendChildElement(invDoc, itElement, "VoicePickCode", GenerateVoicePickCode(gtin, itemGroup.Key.batch, itemGroup.Key.PackDate))
                AppendChildElement(invDoc, itElement, "VendorPart", itemProdDesc)
                AppendChildElement(invDoc, itElement, "BuyerPart", itemProdDesc)
                AppendChildElement(invDoc, itElement, "CaseType", itemGroup.Key.CaseType)
            Next
        Next

        Return invDoc
    End Function

    ''' <summary>
    ''' Serialises the document to UTF-8 bytes without an XML declaration, for use as the POST body.
    ''' </summary>
    Private Function ConvertXDocumentToByteArray(xmlDoc As XmlDocument) As Byte()
        Dim ms() As Byte = {}

        '1. Create instance of XmlWriterSettings
        Dim xmlWriterSettings As New XmlWriterSettings With {
            .OmitXmlDeclaration = True,
            .Encoding = System.Text.Encoding.UTF8
        }

        '2. Create instance of MemoryStream (to hold data before streaming)
        Using memoryStream As New System.IO.MemoryStream
            '3. Create instance of XmlWriter
            Using writer As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                'Convert XmlDocument to byte array
                xmlDoc.WriteTo(writer)
                ' The writer buffers output, so it is flushed before the stream is copied; reading
                ' the array first could miss the end of the document.
                writer.Flush()
                ms = memoryStream.ToArray()
            End Using
        End Using

        Return ms
    End Function

    ''' <summary>
    ''' Creates and appends a child element even when the text is empty or Nothing, so every field
    ''' appears in the output, empty when there is no value. Row values passed as Object are
    ''' converted to String at the call.
    ''' </summary>
    Private Overloads Sub AppendChildElement(ByRef xmlDoc As XmlDocument, parent As XmlElement, elementName As String, innerText As String, Optional required As Boolean = False)
        Dim child As XmlElement = xmlDoc.CreateElement(elementName)
        If Not String.IsNullOrEmpty(innerText) Then
            child.InnerText = innerText
        End If

        parent.AppendChild(child)
    End Sub

    ''' <summary>
    ''' Full export for a despatch: initialise, check the despatch and the export folder, fetch the
    ''' data, name the file, build the XML, then save and upload. Any exception becomes an Exception
    ''' result carrying its message; nothing is thrown to the caller.
    ''' </summary>
    Public Function ExportASNFile(despatchId As Integer) As Torvovia.Interfaces.IMethodResult Implements IDespatchASNExport.ExportASNFile
        Try
            Dim xmlDs As New DataSet
            Dim errMsg As String = ""
            Dim xmlDoc As XmlDocument

            ' A zero or negative ID returns Success without exporting anything.
            If despatchId <= 0 Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

            InitializeEDI(despatchId)

            ' Checks the despatch the queries are keyed on, which in single-invoice mode may
            ' differ from despatchId.
            Dim despatchResult = New Despatch(_sysArgs).OpenRecord(_despatchId)
            If despatchResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New Exception(despatchResult.ErrorMessage)

            'Make sure we have a path specified
            If String.IsNullOrEmpty(_exportPath) Then Throw New Exception("Please set the True Commerce export file path")
            ' A trailing backslash is added; UploadFile combines this path with the file name.
            If Right(_exportPath, 1) <> "\" Then _exportPath &= "\"

            ' The folder must exist before any data is fetched, and it is never created here.
            If System.IO.Directory.Exists(_exportPath) = False Then Throw New Exception(String.Format("Unable to locate file path {0}", _exportPath))

            'Fetch dataset from db
            xmlDs = FetchAsnExportData(errMsg)
            ' errMsg holds the database message from the fetch that failed.
            If xmlDs Is Nothing Then Throw New Exception(errMsg)

            'Set the filename for the file
            SetFileNameFromDespatchId(despatchId)

            'Convert to xml
            xmlDoc = CreateASNXmlFile(xmlDs)

            'Save the file to the file system and upload it
            UploadFile(xmlDoc, errMsg)

            ' Reached only after the upload, because UploadFile raises on every failure.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The ASN file as a stream for a mail attachment; Nothing after any failure, which is shown.
    ''' </summary>
    Public Function CreateASNFile(despatchId As Integer) As Tuple(Of System.IO.Stream, String, String) Implements IDespatchASNExport.CreateASNFile
        Try
            Dim errMsg As String = ""
            ' Same preparation as ExportASNFile but without the despatch ID check, the
            ' export-folder checks or the upload. Any failure is shown through _sysArgs.ShowErr.
            InitializeEDI(despatchId)
            Dim xmlDs As DataSet = FetchAsnExportData(errMsg)
            If xmlDs Is Nothing Then Throw New Exception(errMsg)
            SetFileNameFromDespatchId(despatchId)

            Dim stream As New System.IO.MemoryStream()
            CreateASNXmlFile(xmlDs).Save(stream)
            ' Rewound so the caller reads from the start. The caller owns the MemoryStream and is
            ' responsible for disposing it.
            stream.Position = 0
            Return New Tuple(Of System.IO.Stream, String, String)(stream, _fileName, "text/xml")
        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks that every despatch of a single-invoice order has been exported. Returns None when
    ''' the customer does not take a single invoice, Failure with a message naming the order when
    ''' any despatch is not exported, and Success otherwise. Any exception also becomes Failure.
    ''' </summary>
    Public Shared Function ValidateDespatchesForOrder(order As Order) As Torvovia.Interfaces.IMethodResult
        Dim errMsg = ""

        Try
            With order
                If .Customer.GenerateSingleSalesInvoice = False Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.None)

                ' One unexported despatch is enough to fail, and the message names the order, not
                ' the despatches.
                If (From d In .Despatches Where d.Exported = False).Count > 0 Then errMsg &= String.Format("Not all despatches for Order {0} have been finalised.{1}", .OrderNumber, vbNewLine)

            End With

            If String.IsNullOrEmpty(errMsg) = False Then Throw New Exception(errMsg)

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

    'Old function to create ASN XML Invoice - reverted back from single invoice per pallet to invoice per order/despatch
    Private Function CreateASNXmlFileOld(xmlDs As DataSet) As XmlDocument
        ' Builds the same header and order sections as CreateASNXmlFile; only the pallet part
        ' differs. It groups the Tare table by UCC128 and writes one Pack per Tare row. It matches
        ' Item rows by pallet, GTIN, product ID and quantity, and writes one Item per group of
        ' line, product, batch, pack date and case type.
        Dim headerDt As DataTable = xmlDs.Tables(TABLE_HEADER_NAME)
        Dim orderDt As DataTable = xmlDs.Tables(TABLE_ORDER_NAME)
        Dim palDt As DataTable = xmlDs.Tables(TABLE_TARE_NAME)
        Dim itemDt As DataTable = xmlDs.Tables(TABLE_ITEM_NAME)
        Dim sumPalDt As DataTable = xmlDs.Tables(TABLE_SUMPALLET_NAME)

        Dim invDoc As New XmlDocument
        invDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty)

        Dim rootElement As XmlElement = CreateElement(invDoc, XML_ASNHEADER_NAME)
        AppendXmlAttribute(invDoc, rootElement, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        AppendXmlAttribute(invDoc, rootElement, "xmlns:xsd", "http://www.w3.org/2001/XMLSchema")

        invDoc.AppendChild(rootElement)

        'Create the header element - this contains the collection of xml header elements
        Dim headerElement As XmlElement = CreateElement(invDoc, TABLE_HEADER_NAME)
        AppendChildElement(rootElement, headerElement)

        Dim qty = (From s In sumPalDt Select CInt(s("Quantity"))).Sum

        'For each row create child element
        For Each row As DataRow In headerDt.Rows
            AppendChildElement(invDoc, headerElement, "RowType", "Header")
            AppendChildElement(invDoc, headerElement, "TransactionType", CType(row.Item("TransactionType"), String))
            AppendChildElement(invDoc, headerElement, "AccountingID", CType(row.Item("AccountingID"), String))
            AppendChildElement(invDoc, headerElement, "ShipmentID", "")
            AppendChildElement(invDoc, headerElement, "UseTrueCommerceLabelSolution", CType(row.Item("UseTrueCommerceLabelSolution"), String))
            AppendChildElement(invDoc, headerElement, "SCAC", CType(row.Item("SCAC"), String))
            AppendChildElement(invDoc, headerElement, "CarrierPro", CType(row.Item("CarrierPro"), String))
            AppendChildElement(invDoc, headerElement, "CarrierTrailer", CType(row.Item("CarrierTrailer"), String))
            AppendChildElement(invDoc, headerElement, "BillOfLading", CType(row.Item("BillOfLading"), String))
            AppendChildElement(invDoc, headerElement, "ScheduledDelivery", CType(row.Item("ScheduledDelivery"), String))
            AppendChildElement(invDoc, headerElement, "ShipDate", CType(row.Item("ShipDate"), String))
            AppendChildElement(invDoc, headerElement, "ShipToName", CType(row.Item("ShipToName"), String))
            AppendChildElement(invDoc, headerElement, "ShipToAccountCode", CType(row.Item("ShipToAccountCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipToAddress-LineOne", CType(row.Item("ShipToAddress-LineOne"), String))
            AppendChildElement(invDoc, headerElement, "ShipToAddress-LineTwo", CType(row.Item("ShipToAddress-LineTwo"), String))
            AppendChildElement(invDoc, headerElement, "ShipToCity", CType(row.Item("ShipToCity"), String))
            AppendChildElement(invDoc, headerElement, "ShipToState", CType(row.Item("ShipToState"), String))
            AppendChildElement(invDoc, headerElement, "ShipToStateCode", CType(row.Item("ShipToStateCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipToZip", CType(row.Item("ShipToZip"), String))
            AppendChildElement(invDoc, headerElement, "ShipToCountry", CType(row.Item("ShipToCountry"), String))
            AppendChildElement(invDoc, headerElement, "ShipVia", CType(row.Item("ShipVia"), String))
            AppendChildElement(invDoc, headerElement, "ShipToType", CType(row.Item("ShipToType"), String))
            AppendChildElement(invDoc, headerElement, "PackagingType", CType(row.Item("PackagingType"), String))
            AppendChildElement(invDoc, headerElement, "GrossWeight", CalculateGrossWeight(palDt))
            AppendChildElement(invDoc, headerElement, "GrossWeightUOM", CType(row.Item("GrossWeightUOM"), String))
            AppendChildElement(invDoc, headerElement, "ofCartonsShipped", CType(qty, String))
            AppendChildElement(invDoc, headerElement, "ShipFromName", CType(row.Item("ShipFromName"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromAddress-LineOne", CType(row.Item("ShipFromAddress-LineOne"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromAddress-LineTwo", CType(row.Item("ShipFromAddress-LineTwo"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromCity", CType(row.Item("ShipFromCity"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromState", CType(row.Item("ShipFromState"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromStateCode", CType(row.Item("ShipFromStateCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromZip", CType(row.Item("ShipFromZip"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromCountry", CType(row.Item("ShipFromCountry"), String))
            AppendChildElement(invDoc, headerElement, "Vendor", CType(row.Item("Vendor"), String))
            AppendChildElement(invDoc, headerElement, "DCCode", CType(row.Item("DCCode"), String))
            AppendChildElement(invDoc, headerElement, "TransportationMethod", CType(row.Item("TransportationMethod"), String))
            AppendChildElement(invDoc, headerElement, "ProductGroup", CType(row.Item("ProductGroup"), String))
            AppendChildElement(invDoc, headerElement, "Status", CType(row.Item("Status"), String))
            AppendChildElement(invDoc, headerElement, "TimeShipped", CType(row.Item("TimeShipped"), String))
            AppendChildElement(invDoc, headerElement, "EANUCCBillOfLadingNumber", CalculateEANUCCBillOfLadingNumber(itemDt))
            AppendChildElement(invDoc, headerElement, "PaymentMethod", CType(row.Item("PaymentMethod"), String))
            AppendChildElement(invDoc, headerElement, "SealNumber", CType(row.Item("SealNumber"), String))
            AppendChildElement(invDoc, headerElement, "BuyingPartyName", CType(row.Item("BuyingPartyName"), String))
            AppendChildElement(invDoc, headerElement, "BuyingPartyCode", CType(row.Item("BuyingPartyCode"), String))
            AppendChildElement(invDoc, headerElement, "ShipToPhone", _shipToPhone)
            AppendChildElement(invDoc, headerElement, "ShipFromPhone", _shipFromPhone)
            AppendChildElement(invDoc, headerElement, "BuyingPartyPhone", CType(row.Item("BuyingPartyPhone"), String))
            AppendChildElement(invDoc, headerElement, "VendorCode", CType(row.Item("VendorCode"), String))
            AppendChildElement(invDoc, headerElement, "VendorPhone", CType(row.Item("VendorPhone"), String))
            AppendChildElement(invDoc, headerElement, "ShipFromGLN", CType(row.Item("ShipFromGLN"), String))

        Next

        'Add order child elements
        Dim orderElement As XmlElement = CreateElement(invDoc, TABLE_ORDER_NAME)
        AppendChildElement(headerElement, orderElement)

        For Each row In orderDt.Rows
            AppendChildElement(invDoc, orderElement, "RowType", "Header")
            AppendChildElement(invDoc, orderElement, "PO", CType(row.Item("PO"), String))
            AppendChildElement(invDoc, orderElement, "PODate", CType(row.Item("PODate"), String))
            AppendChildElement(invDoc, orderElement, "Invoice", CType(row.Item("Invoice"), String))
            AppendChildElement(invDoc, orderElement, "OrderWeight", CType(row.Item("OrderWeight"), String))
            AppendChildElement(invDoc, orderElement, "StoreName", CType(row.Item("StoreName"), String))
            AppendChildElement(invDoc, orderElement, "StoreNumber", CType(row.Item("StoreNumber"), String))
            AppendChildElement(invDoc, orderElement, "Department", CType(row.Item("Department"), String))
            AppendChildElement(invDoc, orderElement, "OrderLadingQuantity", CType(qty, String))
            AppendChildElement(invDoc, orderElement, "WalmartDeptNumber", CType(row.Item("WalmartDeptNumber"), String))
            AppendChildElement(invDoc, orderElement, "PONumberFrom850", CType(row.Item("PONumberFrom850"), String))
        Next

        'Add pack child elements - this holds the product info
        For Each row In palDt.AsEnumerable.GroupBy(Function(g) New With {Key .pallet = CStr(g("UCC128"))})

            'add the pallet node
            Dim palElement As XmlElement = CreateElement(invDoc, TABLE_TARE_NAME)
            AppendChildElement(orderElement, palElement)

            AppendChildElement(invDoc, palElement, "UCC128", CalculateUCC128Number(row.Key.pallet))

            ' Each Tare row in the pallet group gets its own Pack element.
            For Each r As DataRow In row

                'add the pack node
                Dim pkElement As XmlElement = CreateElement(invDoc, "Pack")
                AppendChildElement(palElement, pkElement)


                Dim customerGroupId As Integer = r("CustomerGroupId")
                Dim OrderedProductOrderLineId As Integer = r("OrderedProductOrderLineId")
                Dim productId As Integer = r("ProductId")
                Dim gtin As String = r("GTIN")
                Dim returnDesc As Boolean = False
                Dim vendorDesc As String = ""

                Dim itemProdDesc As String = FetchProductDefinition(customerGroupId, OrderedProductOrderLineId, productId, gtin, returnDesc, vendorDesc)

                AppendChildElement(invDoc, pkElement, "InnerPackPerOuterPack", r("InnerPackPerOuterPack"))
                AppendChildElement(invDoc, pkElement, "QtyofUPCswithinPack", r("QtyofUPCswithinPack"))
                AppendChildElement(invDoc, pkElement, "UOMofUPCs", r("UOMofUPCs"))
                AppendChildElement(invDoc, pkElement, "GTIN", r("GTIN"))
                AppendChildElement(invDoc, pkElement, "VendorPart", itemProdDesc)
                AppendChildElement(invDoc, pkElement, "BuyerPart", itemProdDesc)
                AppendChildElement(invDoc, pkElement, "CountryOfOrigin", r("CountryOfOrigin"))

                AppendChildElement(invDoc, pkElement, "NetWeight", r("NetWeight"))
                Dim qty1 As Decimal
                Dim itemDtL As New DataTable
                ' Item rows must match the pallet, the GTIN of the group's first Tare row, this
                ' row's product ID and its Quantity. CopyToDataTable throws when no row matches,
                ' which ends the whole build.
                itemDtL = (From i In itemDt Where i("EANUCCBillOfLadingNumber") = row.Key.pallet AndAlso
                                              i("GTIN") = row(0)("GTIN") AndAlso
                                              i("ProductId") = r("ProductId") AndAlso
                                              i("Quantity") = r("Quantity")).CopyToDataTable

                'Group and gather the line quantity
                Dim lineQty = itemDtL.AsEnumerable.GroupBy(Function(g) New With {Key .lineNum = g("Line"),
                                                                                 Key .Product = g("GTIN"),
                                                                                 Key .batch = g("BatchNumber"),
                                                                                 Key .PackDate = g("PackDate"),
                                                                                 Key .CaseType = g("CaseType")})

                qty1 = 0.0
                Dim skipSumProcessing As Boolean = False

                ' When the matched rows span more than one ordered-product order line, the Pack
                ' quantity is their summed QuantityShipped. Otherwise the first row's
                ' QuantityShipped is used, and skipSumProcessing makes each Item repeat its own
                ' first row's value instead of a sum.
                If itemDtL.AsEnumerable.GroupBy(Function(g) g("OrderedProductOrderLineId")).Count > 1 Then
                    qty1 = (From i In itemDtL Select CType(i("QuantityShipped"), Integer)).Sum
                Else
                    qty1 = itemDtL.Rows(0).Item("QuantityShipped")
                    skipSumProcessing = True
                End If

                AppendChildElement(invDoc, pkElement, "Quantity", CType(qty1, String))

                For Each line In lineQty
                    'add the item node
                    Dim itElement As XmlElement = CreateElement(invDoc, TABLE_ITEMLINES_NAME)
                    AppendChildElement(pkElement, itElement)
                    Dim orderedProdOrderLineNumber As String = String.Empty

                    ' The customer group comes from the Tare row, the order line and product from
                    ' the line group, and the GTIN from the group key.
                    Dim itemDesc As String = FetchProductDefinition(r("CustomerGroupId"), line(0)("OrderedProductOrderLineId"), line(0)("ProductId"), line.Key.Product, True, orderedProdOrderLineNumber)

                    AppendChildElement(invDoc, itElement, "Rowtype", "")
                    AppendChildElement(invDoc, itElement, "Line", If(String.IsNullOrEmpty(orderedProdOrderLineNumber), line.Key.lineNum, orderedProdOrderLineNumber))
                    AppendChildElement(invDoc, itElement, "UPC", line(0)("UPC"))
                    AppendChildElement(invDoc, itElement, "ItemDescription", itemDesc)
                    AppendChildElement(invDoc, itElement, "QuantityShipped", If(skipSumProcessing, line(0)("QuantityShipped"), CType((From s In line Select CType(s("QuantityShipped"), Decimal)).Sum, String)))
                    AppendChildElement(invDoc, itElement, "UOM", line(0)("ItemUOM"))
                    AppendChildElement(invDoc, itElement, "OrderedQuantity", CType((From s In line Select CType(s("OrderedQuantity"), Integer)).Sum, String))
                    AppendChildElement(invDoc, itElement, "UnitPrice", line(0)("UnitPrice"))
                    AppendChildElement(invDoc, itElement, "PackSize", line(0)("PackSize"))
                    AppendChildElement(invDoc, itElement, "PackUOM", line(0)("ItemUOM"))
                    AppendChildElement(invDoc, itElement, "InnerPacksperOuterPack", line(0)("InnerPacksperOuterPack"))
                    AppendChildElement(invDoc, itElement, "BatchNumber", line.Key.batch)
                    AppendChildElement(invDoc, itElement, "PackDate", line.Key.PackDate)
                    AppendChildElement(invDoc, itElement, "CountryOfOrigin", line(0)("CountryOfOrigin"))
                    AppendChildElement(invDoc, itElement, "Lot", line.Key.batch)
                    AppendChildElement(invDoc, itElement, "VoicePickCode", GenerateVoicePickCode(line.Key.Product, line.Key.batch, line.Key.PackDate))
                    AppendChildElement(invDoc, itElement, "VendorPart", itemProdDesc)
                    AppendChildElement(invDoc, itElement, "BuyerPart", itemProdDesc)
                    AppendChildElement(invDoc, itElement, "CaseType", line.Key.CaseType)
                Next

                skipSumProcessing = False
            Next
        Next

        Return invDoc
    End Function

End Class
