' Builds an XML invoice for one despatch from a database view and either returns it as an
' in-memory stream or saves it to a folder and posts it to a configured server. Both public entry
' points first run InitializeEDI. It loads the export format record and the despatch and fills the
' shared fields (despatch and order ids, single-invoice flag, customer group, connection settings)
' that the fetch, file-name and upload steps read later, so those steps depend on it having run.
' FetchExportData queries a header table and a lines table, and CreateXmlFile turns them into one
' Header element with nested Item elements. SetFileNameFromDespatchId names the result. The
' folder-and-upload path also raises the despatch's EDI version number before fetching and lowers
' it again if no data comes back. After a successful upload, and only when freight export is off,
' it flags the despatch for a consignment update.
Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Xml
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Each export call overwrites the instance fields below, so one instance carries the state of the
''' most recent CreateEdiFile or ExportEdiFile call, and SetRecordToExported relies on that state.
''' </summary>
Public Class TrueCommerceEdiExport
    Inherits XmlFileWriterBase
    Implements IDespatchEdiExport

    ''' <summary>
    ''' Passed to every business object, registry lookup and database call made by this class.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Filled from the export format's ExportFolder in InitializeEDI; ExportEdiFile appends a
    ''' trailing backslash and requires the folder to exist before anything is written.
    ''' </summary>
    Private _exportPath As String
    ''' <summary>
    ''' Set by SetFileName; returned as the stream name by CreateEdiFile and used as the saved file
    ''' name by UploadFile.
    ''' </summary>
    Private _fileName As String

    ''' <summary>
    ''' ExportUrl from the export format; when empty, UploadFile only saves the file locally and
    ''' then throws, so the export reports failure.
    ''' </summary>
    Private _server As String
    Private _username As String
    Private _password As String
    Private _ediTestMode As Boolean
    Private _useSsl As Boolean

    ''' <summary>
    ''' When True, ExportEdiFile leaves the despatch unflagged after upload (SetRecordToExported is
    ''' skipped).
    ''' </summary>
    Private _enableFreightEdiExport As Boolean
    Private _defaultAddressTypeId As Integer
    ''' <summary>
    ''' Copied from the order's customer; when True the lines and the header quantity total are
    ''' filtered by OrderID instead of DespatchID, so all despatches of the order go into one
    ''' invoice.
    ''' </summary>
    Private _generateSingleInvoice As Boolean
    ''' <summary>
    ''' Only assigned in single-invoice mode, where it feeds the OrderID filters.
    ''' </summary>
    Private _orderId As Integer
    ''' <summary>
    ''' The despatch whose view row supplies the header; usually the argument passed in, but in
    ''' single-invoice mode with several despatches it becomes the order's first despatch.
    ''' </summary>
    Private _despatchId As Integer
    Private _transportCost As String
    Private _firstAddressId As String
    ''' <summary>
    ''' Chooses in SetRecordToExported between flagging every despatch of the order and flagging
    ''' only the one passed in.
    ''' </summary>
    Private _usePrimaryDispatch As Boolean
    ''' <summary>
    ''' The order's despatch list captured in InitializeEDI; SetRecordToExported iterates it, so
    ''' calling that method on a fresh instance flags nothing in primary-despatch mode.
    ''' </summary>
    Private _despatches As List(Of Despatch)

    ''' <summary>
    ''' Used with a product ID to find customer-specific product numbers and descriptions for
    ''' invoice lines.
    ''' </summary>
    Private _customerGroupID As Integer

    ''' <summary>
    ''' Name of both the DataSet built by FetchExportData and the XML root element.
    ''' </summary>
    Private Const XML_HEADER_NAME As String = "TCInvoice"
    ''' <summary>
    ''' CreateXmlFile finds the header table by this name, so FetchExportData must assign it before
    ''' adding the table.
    ''' </summary>
    Private Const TABLE_HEADER_NAME As String = "Header"

    Private Const TABLE_LINES_HEADER_1_NAME As String = "Item"
    ''' <summary>
    ''' Name given to the lines table and to each line element in the XML.
    ''' </summary>
    Private Const TABLE_LINES_1_NAME As String = "Item"

    ''' <summary>
    ''' The three registry settings are read once here, so later registry changes are not seen by an
    ''' existing instance, unlike the address type and UseOrderProductsV2 checks that re-read the
    ''' registry on each call.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
        Dim appRegistry As AppRegistryWraper = Registry.AppReg(_sysArgs)

        _enableFreightEdiExport = appRegistry.EnableFreightEdiExport
        _defaultAddressTypeId = appRegistry.DefaultDespatchAddressType
        _usePrimaryDispatch = appRegistry.UsePrimaryDespatch
        appRegistry = Nothing
    End Sub
    ''' <summary>
    ''' Every query selects from this view, and BuildQueryArgs uses it as the table name for filter
    ''' parameters.
    ''' </summary>
    Public ReadOnly Property ViewName As String
        Get
            Return "vw_TrueCommerceEdiExport"
        End Get
    End Property

    ''' <summary>
    ''' Create an edi file in xml format and return a Stream and filename for use with api's and web methods
    ''' </summary>
    ''' <param name="despatchId">The ID of the despatch record to export.</param>
    ''' <returns>Stream, filename and content type OR Nothing on failure.</returns>
    ''' <remarks></remarks>
    Public Function CreateEdiFile(despatchId As Integer) As Tuple(Of Stream, String, String) Implements IDespatchEdiExport.CreateEdiFile
        ' Any failure below, including the validation exceptions thrown by InitializeEDI, is shown
        ' to the user through ShowErr and turned into a Nothing result, so callers cannot tell
        ' causes apart.
        Try
            Dim returnDs As New DataSet
            Dim errMsg As String = ""

            'Check against zero Id (if called from form not in correct mode when trying to save)
            If (despatchId <= 0) Then Return Nothing

            ' Must run before the fetch and file-name steps because it sets _despatchId, _orderId,
            ' _generateSingleInvoice and _customerGroupID, which those steps read.
            InitializeEDI(despatchId)
            Dim despatch As New Despatch(_sysArgs)
            ' Opens _despatchId, which in single-invoice mode may be the order's first despatch
            ' rather than the one passed in.
            Dim result As IMethodResult = despatch.OpenRecord(_despatchId)
            If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                Throw New Exception(result.ErrorMessage)
            End If
            Dim entityAddresses = despatch.SourceFacility.Entity.EntityAddresss
            ' Keeps the ID of the first source-facility address whose type equals the registry's
            ' default despatch address type, or Nothing when none matches; an empty list leaves
            ' the value from an earlier call.
            If (entityAddresses.Count > 0) Then
                _firstAddressId = entityAddresses?.Where(Function(x) x.EntityAddressTypeId = Registry.AppReg(_sysArgs).DefaultDespatchAddressType)?.FirstOrDefault()?.ID
            End If


            ' Returns Nothing when either query fails, with errMsg holding the database error
            ' text.
            returnDs = FetchExportData(errMsg)

            If (returnDs Is Nothing) Then
                Throw New Exception($"Error fetching data: {errMsg}")
            End If
            ' Only the header table is checked for rows; an empty lines table still produces a
            ' file with a header and no Item elements.
            If (returnDs.Tables.Count = 0 OrElse returnDs.Tables(0).Rows.Count = 0) Then
                Throw New Exception("No data returned for export.")
            End If

            ' The name comes from the despatch passed in, not _despatchId, and this path does not
            ' raise the version number, so the current EdiVersionNumber appears in the name.
            SetFileNameFromDespatchId(despatchId)

            Dim returnXml As XmlDocument = CreateXmlFile(returnDs)

            Dim stream As New MemoryStream()
            ' Saved into memory, then rewound so the caller reads from the first byte; the caller
            ' owns and must dispose the stream.
            returnXml.Save(stream)
            stream.Position = 0
            Return New Tuple(Of Stream, String, String)(stream, _fileName, "text/xml")
        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns Success without doing anything for a non-positive ID; otherwise any exception
    ''' becomes a Failure result carrying its message.
    ''' </summary>
    Public Function ExportEdiFile(despatchId As Integer) As IMethodResult Implements IDespatchEdiExport.ExportEdiFile
        Try
            Dim returnDs As New DataSet
            Dim errMsg As String = ""

            'Check against zero Id  (if called from form not in correct mode when trying to save)
            If (despatchId <= 0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            ' Throws if the despatch or export format cannot be opened or if the despatch (or, in
            ' single-invoice mode, any despatch of the order) is not finalised.
            InitializeEDI(despatchId)

            Dim despatch As New Despatch(_sysArgs)
            Dim result As IMethodResult = despatch.OpenRecord(_despatchId)
            If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                Throw New Exception(result.ErrorMessage)
            End If

            Dim entityAddresses = despatch.SourceFacility.Entity.EntityAddresss
            If (entityAddresses.Count > 0) Then
                _firstAddressId = entityAddresses?.Where(Function(x) x.EntityAddressTypeId = Registry.AppReg(_sysArgs).DefaultDespatchAddressType)?.FirstOrDefault()?.ID
            End If

            ' The folder is required even when a server is configured, because UploadFile always
            ' saves a local copy before posting.
            If (String.IsNullOrEmpty(_exportPath)) Then
                Throw New Exception("Please set the True Commerce export file path")
            End If
            ' For example "C:\Out" becomes "C:\Out\"; the trailing separator only affects the path
            ' text shown in messages, since UploadFile joins the name with Path.Combine.
            If (Right(_exportPath, 1) <> "\") Then
                _exportPath &= "\"
            End If
            If (Not Directory.Exists(_exportPath)) Then
                Throw New Exception($"Unable to locate file path {_exportPath}")
            End If

            ' Raised and saved before fetching so that SetFileNameFromDespatchId, which re-reads
            ' the despatch, puts the new number in the name: version 3 becomes 4 and the name
            ' carries "-04-".
            IncrementEDIVersionNumber(despatchId)
            returnDs = FetchExportData(errMsg)

            If (returnDs Is Nothing) Then
                ' Only these two data failures step the number back; a failure after this point,
                ' including in CreateXmlFile or UploadFile, keeps the raised number.
                IncrementEDIVersionNumber(despatchId, True)
                Throw New Exception($"Error fetching data: {errMsg}")
            End If
            If (returnDs.Tables.Count = 0 OrElse returnDs.Tables(0).Rows.Count = 0) Then
                IncrementEDIVersionNumber(despatchId, True)
                Throw New Exception("No data returned for export.")
            End If

            SetFileNameFromDespatchId(despatchId)
            Dim returnXml As XmlDocument = CreateXmlFile(returnDs)
            ' The Boolean result is ignored; UploadFile signals every failure by throwing, which
            ' lands in the Catch below.
            UploadFile(returnXml, errMsg)

            If (Not _enableFreightEdiExport) Then
                SetRecordToExported(despatchId)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Besides loading state, this enforces the finalisation rule: a single despatch must be
    ''' Exported, and in single-invoice mode every despatch of the order must be.
    ''' </summary>
    Private Sub InitializeEDI(despatchId As Integer)

        Dim despatch As New Despatch(_sysArgs)
        _despatchId = despatchId
        Dim exportFormat As New EdiExportFormat(_sysArgs)
        ' The export format record is opened by a fixed ID; its URL, credentials, folder and flags
        ' are copied at the end of this method.
        Dim result As iMethodResult = exportFormat.OpenRecord(6)
        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
            Throw New Exception("Error opening EDI Export Format for truecommerce.")
        End If

        result = despatch.OpenRecord(despatchId)
        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
            Throw New Exception($"Error opening selected despatch - {result.ErrorMessage}")
        End If
        result = Nothing

        ' Both values come from the customer on the despatch's order and decide the filters and
        ' customer-specific product lookups used later.
        _generateSingleInvoice = despatch.Order.Customer.GenerateSingleSalesInvoice
        _customerGroupID = despatch.Order.Customer.CustomerGroupId

        ' Captured here, from the first load of the despatch, and reused by SetRecordToExported.
        _despatches = despatch.Order.Despatches

        If (_generateSingleInvoice) Then

            With despatch
                result = .OpenRecord(despatchId)
                If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                    Throw New Exception($"Error opening selected despatch - {result.ErrorMessage}")
                End If
                result = Nothing

                ' Fails with an Abort result naming the order when any of its despatches is not
                ' Exported, which becomes an exception here.
                result = ValidateDespatchesForOrder(.Order)
                If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                    Throw New Exception(result.ErrorMessage)
                End If
                result = Nothing

                ' Needed by the OrderID filters in FetchHeaderData and FetchInvoiceLinesData.
                _orderId = .OrderId
                If (.Order.Despatches.Count > 1) Then
                    ' In single-invoice mode the header is read for the first despatch of the
                    ' order rather than the one passed in, while the lines and the
                    ' despatched-quantity total are filtered by OrderID. The file name still uses
                    ' the passed despatchId.
                    _despatchId = CInt(.Order.Despatches.FirstOrDefault.ID)
                End If
                _transportCost = (.Order.Despatches.Sum(Function(d) d.TransportCost)).ToString
            End With

        Else
            ' Outside single-invoice mode only this one despatch has to be finalised.
            If (Not despatch.Exported) Then
                Throw New Exception("Despatch must be finalised before exporting.")
            End If

            _transportCost = despatch.TransportCost.ToString
        End If

        ' Copied only after the despatch checks pass, so when a check throws these fields keep the
        ' values from the previous export on this instance.
        With exportFormat
            _server = .ExportUrl
            _username = .ExportUsername
            _password = .ExportPassword
            _exportPath = .ExportFolder
            _ediTestMode = .EdiTestMode
            _useSsl = .UseSsl
        End With
    End Sub

    ''' <summary>
    ''' Opens the despatch, moves EdiVersionNumber by one in either direction and saves it; a failed
    ''' save throws with the business object's message.
    ''' </summary>
    Private Sub IncrementEDIVersionNumber(despatchId As Integer, Optional decrease As Boolean = False)

        Dim result As IMethodResult = Nothing

        Dim despatch As New Despatch(_sysArgs)
        result = despatch.OpenRecord(despatchId)
        If (decrease) Then
            despatch.EdiVersionNumber -= 1
        Else
            despatch.EdiVersionNumber += 1
        End If
        result = despatch.SaveRecord()
        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
            Throw New Exception(result.ErrorMessage)
        End If
        despatch = Nothing
    End Sub
    ''' <summary>
    ''' Re-reads the despatch so the name uses its current DespatchRef and EdiVersionNumber,
    ''' including any version change just saved.
    ''' </summary>
    Private Sub SetFileNameFromDespatchId(despatchId As Integer)

        Dim despatch As New Despatch(_sysArgs)
        despatch.OpenRecord(despatchId)
        SetFileName(despatch.DespatchRef, CStr(despatch.EdiVersionNumber))

    End Sub
    Private Sub SetFileName(invoiceNumber As String, versionNumber As String)
        ' Removes backslashes, slashes and dots so the reference cannot add path parts or extra
        ' dots to the name: "INV/12.3" becomes "INV123".
        invoiceNumber = invoiceNumber.Replace("\", String.Empty).Replace("/", String.Empty).Replace(".", String.Empty)
        ' Pads the reference to at least seven characters and the version to two, then adds a
        ' twelve-digit local timestamp: "INV123" with version "4" gives "0INV123-04-" plus the
        ' timestamp and ".xml"; longer references are not cut.
        _fileName = $"{invoiceNumber.PadLeft(7, "0"c)}-{versionNumber.PadLeft(2, "0"c)}-{Now():yyMMddHHmmss}.xml"
    End Sub
    ''' <summary>
    ''' Header first, then lines; either query failing returns Nothing with errMsg filled, and no
    ''' partial DataSet is returned.
    ''' </summary>
    Private Function FetchExportData(ByRef errMsg As String) As DataSet
        Dim ds As DataSet = New DataSet(XML_HEADER_NAME)
        Dim dt As DataTable = New DataTable()

        'First lets get the despatch header
        dt = FetchHeaderData(errMsg)
        If (dt Is Nothing) Then
            Return Nothing
        End If

        ' Renamed so CreateXmlFile can find the table by TABLE_HEADER_NAME.
        dt.TableName = TABLE_HEADER_NAME
        ' A copy is added, leaving the fetched table itself outside the DataSet.
        ds.Tables.Add(dt.Copy)

        dt = FetchInvoiceLinesData(errMsg)
        If (dt Is Nothing) Then Return Nothing

        dt.TableName = TABLE_LINES_1_NAME
        ds.Tables.Add(dt.Copy)

        Return ds
    End Function
    ''' <summary>
    ''' Reads one row of the view for _despatchId and returns the invoice header fields; columns
    ''' selected as '' become empty elements in the XML because AppendChildElement skips empty text.
    ''' </summary>
    Private Function FetchHeaderData(ByRef errMsg As String) As DataTable
        Dim selectText As String = ""
        Dim groupText As String = ""
        Dim whereText As String = ""

        Dim selectFieldsText As String = ""
        Dim filterParams As List(Of IFilterParameter)

        selectFieldsText = " [DespatchRef] AS Invoice"
        ' The header is always filtered by despatch, even in single-invoice mode, where
        ' _despatchId already points at the order's first despatch.
        filterParams = BuildQueryArgs("DespatchID", _despatchId, ViewName)

        whereText = Torvovia.Core.Data.CreateWhereFromArrayList(filterParams)

        ' CONVERT style 101 formats dates as mm/dd/yyyy text, so the date elements are written
        ' exactly as the database formats them.
        selectText = $"SELECT Top(1) 'Header' AS RowType,'' AS TransactionType, AccountingID, {selectFieldsText}, " &
                $"CONVERT(VARCHAR(20), [DespatchDate], 101) AS InvoiceDate, [PONumber] AS PO, CONVERT(VARCHAR(20), [OrderDate], 101) AS PODate, [SCAC] AS SCAC, " &
                $"'' AS DepartmentNumber, '' AS BillOfLading, '' AS CarrierPro, '' AS ShipVia, [CustomerCode] AS ShipToName, [CustomerDescription] AS ShipToNameDesc, ExternalCustomerCode AS ShipToCode, " &
                $"[StreetRoad] AS [ShipToAddress-LineOne], '' AS [ShipToAddress-LineTwo] , [CityTown] AS ShipToCity, " &
                $"[Region] AS ShipToState, [PostalCode] AS ShipToZipcode, [Country] AS ShipToCountry, '' AS ShipToCodeType, '' AS ShipToDunsNumber, " &
                $"[ExternalCustomerCode] AS Store, [EntityName] AS BillToName, " &
                $"'' AS [BillToAddress-LineOne], '' AS [BillToAddress-LineTwo] , '' AS BillToCity, '' AS BillToState, '' AS BillToZipcode, " &
                $"'' AS BillToCountry, '' AS BillToCodeType, '' AS BillToDunsNumber, [VendorName], [VendorNumber] AS VendorCode, '' AS VendorCodeType, " &
                $"'' AS NineDigitVendorNumber, CONVERT(VARCHAR(20), [DespatchDate], 101) AS ShipDate, CONVERT(VARCHAR(20), [RequiredDate], 101) AS DeliveryDate, " &
                $"[PaymentTerms] AS TermsDescription, [NumberOfDays] AS NetDaysDue , 0 AS DiscountDaysDue, 0.000000 AS DiscountPercent, '' AS TermsType, '' AS TermsBasedOn , " &
                $" CONVERT(VARCHAR(20), [TermsDueDate], 101) AS TermsDueDate, '' AS TermsDiscountDate, " &
                $"0.000000 AS TermsDiscountAmount, [OrderComment] AS Note, 0 AS Weight, DispatchedQuantity, " &
                $"'' AS TaxAmount, ShippedUOM, [ShippingPaymentMethod] AS ShippingPaymentMethod, '' AS RemitToName, '' AS [RemitToAddress-LineOne], " &
                $"'' AS [RemitToAddress-LineTwo], '' AS RemitToCity, '' AS RemitToState, '' AS RemitToZipcode, '' AS RemitToCodeType, '' AS RemitToCode, " &
                $"'' AS RemitToDunsNumber, '' AS SCAC, 0 AS ChargeAmount1, 0 AS ChargeAmount2 , 0 AS ChargeAmount3, 0 AS ChargeAmount4, 0 AS ChargeAmount5, " &
                $"'' AS AllowancePercent1 , '' AS AllowancePercent2 , 0.00 AS AllowanceAmount1, '' AS AllowanceAmount2, " &
                $"'' AS BuyingPartyName, '' AS BuyingPartyCode, '' AS BuyingPartyPhone, '' AS VendorPhone, " &
                $"ShipFromGLN" &
                $" FROM [dbo].[{ViewName}]"

        ' A query error returns Nothing with errMsg set; the caller stops on that.
        Dim dt = FetchTableFromDatabase(selectText, whereText, groupText, filterParams, errMsg)
        If (dt Is Nothing) Then Return Nothing
        For Each r As DataRow In dt.Rows
            ' The header query is Top(1), so this loop runs at most once. In single-invoice mode the
            ' total uses the OrderID filter, the same as the lines, so it covers the whole order.
            Dim qtyParams As List(Of IFilterParameter) = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), filterParams)
            ' Picks the where text matching qtyParams, so the command gets a clause and parameter
            ' list that agree.
            Dim qtyWhere As String = If(_generateSingleInvoice, Torvovia.Core.Data.CreateWhereFromArrayList(qtyParams), whereText)
            ' Replaces the per-row quantity with a total: two matching view rows of 10 and 5 give
            ' 15, which CreateXmlFile writes as TotalCasesShipped.
            r("DispatchedQuantity") = FetchDespatchedQuantity(qtyWhere, groupText, qtyParams, errMsg)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' A SUM without GROUP BY returns exactly one row, so ElementAtOrDefault(0) finds it; when no
    ''' rows match the sum is NULL and CDec throws, which ends the export through the caller's
    ''' Catch.
    ''' </summary>
    Private Function FetchDespatchedQuantity(whereText As String, groupByText As String, filterParams As List(Of IFilterParameter), errMsg As String) As Decimal
        Dim selectLinesText = $"SELECT SUM(DispatchedQuantity) AS DispatchedQuantity 
                         FROM [dbo].[{ViewName}]"

        Return CDec(FetchTableFromDatabase(selectLinesText, whereText, groupByText, filterParams, errMsg).AsEnumerable().ElementAtOrDefault(0)("DispatchedQuantity"))
    End Function
    ''' <summary>
    ''' Returns one row per view row for the despatch, or for the whole order in single-invoice
    ''' mode; ProductId and OrderedProductOrderLineId are fetched only for FetchOrderProductData and
    ''' are never written to the XML.
    ''' </summary>
    Private Function FetchInvoiceLinesData(ByRef errMsg As String) As DataTable
        Dim selectText As String = ""
        Dim groupText As String = ""
        Dim whereText As String = ""

        Dim selectFieldsText As String = ""
        Dim filterParams As List(Of IFilterParameter)

        filterParams = If(_generateSingleInvoice, BuildQueryArgs("OrderID", _orderId, ViewName), BuildQueryArgs("DespatchID", _despatchId, ViewName))

        whereText = Torvovia.Core.Data.CreateWhereFromArrayList(filterParams)

        ' ExternalProductCode fills both VendorPart and BuyerPart, so both match unless
        ' FetchOrderProductData replaces them with the customer's product number.
        selectText = $"SELECT [LineNumber] AS Line, " &
                $"[ExternalProductCode] AS VendorPart, " &
                $"[ExternalProductCode] AS BuyerPart, " &
                $"'' AS UPC, " &
                $"[ProductDescription] As Description, " &
                $"[DispatchedQuantity] AS QuantityShipped, " &
                $"[OrderUnitTypeCode] AS UOM, " &
                $"[PricePerUnit] AS UnitPrice, " &
                $"[OrderedQuantity] AS QuantityOrdered, " &
                $"0 AS Packsize, " &
                $"0 AS ofInnerPacks, " &
                $"0 AS ItemAllowancePercent, " &
                $"0 AS ItemAllowanceAmount, " &
                $"ProductId, OrderedProductOrderLineId" &
                $" FROM [dbo].[{ViewName}]"
        groupText = ""
        ' The registry is read on every call, so this setting takes effect without recreating the
        ' instance.
        If (Registry.AppReg(_sysArgs).UseOrderProductsV2) Then
            Dim ds As DataTable = FetchTableFromDatabase(selectText, whereText, groupText, filterParams, errMsg)
            Return FetchOrderProductData(ds)
        Else
            Return FetchTableFromDatabase(selectText, whereText, groupText, filterParams, errMsg)
        End If

    End Function

    ''' <summary>
    ''' Updates the rows in place and returns the same table: each row gets a product ID from one of
    ''' two paths, and the customer group's product definition, when one exists, replaces the part
    ''' numbers and description.
    ''' </summary>
    Private Function FetchOrderProductData(productData As DataTable) As DataTable
        Dim productId As Integer

        ' productId is declared outside the loop, so when an order line fails to open the row uses
        ' the previous row's product ID, or 0 on the first row.
        For Each r As DataRow In productData.Rows
            Dim prod As New Product(_sysArgs)
            ' A negative order-line ID means the row has no linked order line, so the product is
            ' found from the view's ProductId and part code instead.
            If (CInt(r("OrderedProductOrderLineId")) < 0) Then
                Dim prodArgs As New Product.FilterArguments
                prodArgs.Id = CInt(r("ProductId"))
                prodArgs.ExternalProductCode = CType(r("VendorPart"), String)
                ' Only the ProductId field is loaded, which is all the mapping lookup below needs.
                prod.OpenRecordWithProperties(prodArgs, New String() {Product.FieldNames.ProductId})

                'See if we have moved this BR to an other Product on the Order
                Dim prodToOpOrderProdArgs As New ProductToOrderProduct.FilterArguments
                prodToOpOrderProdArgs.ProductId = CInt(prod.ID)
                Dim prodToOpOrderProd As New ProductToOrderProduct(_sysArgs)
                ' When the product is mapped to an order product, that product's ID is used for
                ' the customer group lookup; otherwise the product's own ID is used.
                If (prodToOpOrderProd.OpenRecordWithProperties(prodToOpOrderProdArgs,
                                                                   {NameOf(prodToOpOrderProd.OrderProductId)}).Result = iMethodResult.MethodResultStatus.Success) Then
                    productId = prodToOpOrderProd.OrderProductId
                Else
                    productId = CInt(prod.ID)
                End If
                prodToOpOrderProd = Nothing
            Else
                Dim orderLine As New OrderLine(_sysArgs)
                If (orderLine.OpenRecord(CInt(r("OrderedProductOrderLineId"))).Result = iMethodResult.MethodResultStatus.Success) Then
                    productId = orderLine.ProductId
                    ' The order line's number replaces the view's Line value, which is also the
                    ' key CreateXmlFile sorts on.
                    r("Line") = orderLine.LineNumber
                End If
                orderLine = Nothing
            End If

            Dim cgProdDefFilter As New CustomerGroupProductDefinition.FilterArguments
            cgProdDefFilter.ProductId = productId
            cgProdDefFilter.CustomerGroupId = _customerGroupID
            Dim cgProdDef As New CustomerGroupProductDefinition(_sysArgs)
            ' Matches on both product and customer group; with no definition the view's code and
            ' description stay in the row.
            If (cgProdDef.OpenRecordByFilterArguments(cgProdDefFilter).Result = iMethodResult.MethodResultStatus.Success) Then
                r("VendorPart") = cgProdDef.CustomerProductNumber
                r("BuyerPart") = cgProdDef.CustomerProductNumber
                r("Description") = cgProdDef.CustomerProductDescription
            End If
            cgProdDef = Nothing
        Next

        Return productData
    End Function
    ''' <summary>
    ''' Builds and runs one command; any exception becomes a Nothing result with its message stored
    ''' in errMsg, so callers must check for Nothing rather than catch.
    ''' </summary>
    Private Function FetchTableFromDatabase(selectText As String, whereText As String, groupByText As String, filterParams As List(Of IFilterParameter), ByRef errMsg As String) As DataTable
        Dim workingTable As New DataTable
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs, Nothing, filterParams, selectText, whereText, groupByText)
                Return Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Wraps one Int32 filter parameter on fieldName of the given table, the form the query helpers
    ''' expect.
    ''' </summary>
    Private Function BuildQueryArgs(fieldName As String, fieldId As Integer, tableName As String) As List(Of IFilterParameter)
        Dim orderId As New List(Of IFilterParameter)
        orderId.Add(New FilterParameter(tableName, fieldName, DbType.Int32, fieldId))
        Return orderId
    End Function

    ''' <summary>
    ''' Produces a root element with xsi and xsd namespace declarations and one Header element; each
    ''' header row appends its fields to Header, followed by one Item element per line, all inside
    ''' Header.
    ''' </summary>
    Private Function CreateXmlFile(xmlDs As DataSet) As XmlDocument

        Dim headerTable As DataTable = xmlDs.Tables(TABLE_HEADER_NAME)
        Dim linesTable As DataTable = xmlDs.Tables(TABLE_LINES_1_NAME)

        ' Lines are sorted by Line before writing; the order follows the column's data type, so
        ' numeric lines put 2 before 10.
        linesTable = New DataView(linesTable) With {
            .Sort = "Line ASC"
            }.ToTable()


        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlDeclaration As XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty)

        Dim root As XmlElement = CreateElement(xmlDoc, XML_HEADER_NAME)
        AppendXmlAttribute(xmlDoc, root, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        AppendXmlAttribute(xmlDoc, root, "xmlns:xsd", "http://www.w3.org/2001/XMLSchema")
        xmlDoc.AppendChild(root)

        Dim invoiceEln As XmlElement = CreateElement(xmlDoc, TABLE_HEADER_NAME)
        AppendChildElement(root, invoiceEln)

        ' The header query is Top(1), so this body writes one set of fields; a NULL in any
        ' referenced column makes CStr throw and fails the export.
        For Each r As DataRow In headerTable.Rows

            AppendChildElement(xmlDoc, invoiceEln, "RowType", CStr(r("RowType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TransactionType", CStr(r("TransactionType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "AccountingID", CStr(r("AccountingID")), False)
            AppendChildElement(xmlDoc, invoiceEln, "Invoice", CStr(r("Invoice")), False)
            AppendChildElement(xmlDoc, invoiceEln, "InvoiceDate", CStr(r("InvoiceDate")), False)
            AppendChildElement(xmlDoc, invoiceEln, "PO", CStr(r("PO")), False)
            AppendChildElement(xmlDoc, invoiceEln, "PODate", CStr(r("PODate")), False)
            AppendChildElement(xmlDoc, invoiceEln, "SCAC", CStr(r("SCAC")), False)
            AppendChildElement(xmlDoc, invoiceEln, "DepartmentNumber", CStr(r("DepartmentNumber")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillOfLading", CStr(r("BillOfLading")), False)
            AppendChildElement(xmlDoc, invoiceEln, "CarrierPro", CStr(r("CarrierPro")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipVia", CStr(r("ShipVia")), False)

            AppendChildElement(xmlDoc, invoiceEln, "ShipToName", CStr(r("ShipToName")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToNameDesc", CStr(r("ShipToNameDesc")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToCode", CStr(r("ShipToCode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToAddress-LineOne", CStr(r("ShipToAddress-LineOne")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToAddress-LineTwo", CStr(r("ShipToAddress-LineTwo")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToCity", CStr(r("ShipToCity")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToState", CStr(r("ShipToState")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToZipcode", CStr(r("ShipToZipcode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToCountry", CStr(r("ShipToCountry")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToCodeType", CStr(r("ShipToCodeType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipToDunsNumber", CStr(r("ShipToDunsNumber")), False)
            AppendChildElement(xmlDoc, invoiceEln, "Store", CStr(r("Store")), False)

            AppendChildElement(xmlDoc, invoiceEln, "BillToName", CStr(r("BillToName")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToAddress-LineOne", CStr(r("BillToAddress-LineOne")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToAddress-LineTwo", CStr(r("BillToAddress-LineTwo")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToCity", CStr(r("BillToCity")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToState", CStr(r("BillToState")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToZipcode", CStr(r("BillToZipcode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToCountry", CStr(r("BillToCountry")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToCodeType", CStr(r("BillToCodeType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BillToDunsNumber", CStr(r("BillToDunsNumber")), False)
            AppendChildElement(xmlDoc, invoiceEln, "VendorName", CStr(r("VendorName")), False)
            AppendChildElement(xmlDoc, invoiceEln, "VendorCode", CStr(r("VendorCode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "VendorCodeType", CStr(r("VendorCodeType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "NineDigitVendorNumber", CStr(r("NineDigitVendorNumber")), False)

            AppendChildElement(xmlDoc, invoiceEln, "ShipDate", CStr(r("ShipDate")), False)
            AppendChildElement(xmlDoc, invoiceEln, "DeliveryDate", CStr(r("DeliveryDate")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TermsDescription", CStr(r("TermsDescription")), False)
            AppendChildElement(xmlDoc, invoiceEln, "NetDaysDue", CStr(r("NetDaysDue")), False)
            AppendChildElement(xmlDoc, invoiceEln, "DiscountDaysDue", CStr(r("DiscountDaysDue")), False)
            AppendChildElement(xmlDoc, invoiceEln, "DiscountPercent", CStr(r("DiscountPercent")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TermsType", CStr(r("TermsType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TermsBasedOn", CStr(r("TermsBasedOn")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TermsDueDate", CStr(r("TermsDueDate")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TermsDiscountDate", CStr(r("TermsDiscountDate")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TermsDiscountAmount", CStr(r("TermsDiscountAmount")), False)
            AppendChildElement(xmlDoc, invoiceEln, "Note", CStr(r("Note")), False)

            AppendChildElement(xmlDoc, invoiceEln, "Weight", CStr(r("Weight")), False)
            ' Holds the total set in FetchHeaderData rather than a single row's quantity.
            AppendChildElement(xmlDoc, invoiceEln, "TotalCasesShipped", CStr(r("DispatchedQuantity")), False)
            AppendChildElement(xmlDoc, invoiceEln, "TaxAmount", CStr(r("TaxAmount")), False)

            AppendChildElement(xmlDoc, invoiceEln, "ShippedUOM", CStr(r("ShippedUOM")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShippingPaymentMethod", CStr(r("ShippingPaymentMethod")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToName", CStr(r("RemitToName")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToAddress-LineOne", CStr(r("RemitToAddress-LineOne")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToAddress-LineTwo", CStr(r("RemitToAddress-LineTwo")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToCity", CStr(r("RemitToCity")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToState", CStr(r("RemitToState")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToZipcode", CStr(r("RemitToZipcode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToCodeType", CStr(r("RemitToCodeType")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToCode", CStr(r("RemitToCode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "RemitToDunsNumber", CStr(r("RemitToDunsNumber")), False)
            ' A second SCAC element is written from the same column after RemitToDunsNumber.
            AppendChildElement(xmlDoc, invoiceEln, "SCAC", CStr(r("SCAC")), False)

            AppendChildElement(xmlDoc, invoiceEln, "ChargeAmount1", CStr(r("ChargeAmount1")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ChargeAmount2", CStr(r("ChargeAmount2")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ChargeAmount3", CStr(r("ChargeAmount3")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ChargeAmount4", CStr(r("ChargeAmount4")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ChargeAmount5", CStr(r("ChargeAmount5")), False)
            AppendChildElement(xmlDoc, invoiceEln, "AllowancePercent1", CStr(r("AllowancePercent1")), False)
            AppendChildElement(xmlDoc, invoiceEln, "AllowancePercent2", CStr(r("AllowancePercent2")), False)
            AppendChildElement(xmlDoc, invoiceEln, "AllowanceAmount1", CStr(r("AllowanceAmount1")), False)
            AppendChildElement(xmlDoc, invoiceEln, "AllowanceAmount2", CStr(r("AllowanceAmount2")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BuyingPartyName", CStr(r("BuyingPartyName")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BuyingPartyCode", CStr(r("BuyingPartyCode")), False)
            AppendChildElement(xmlDoc, invoiceEln, "BuyingPartyPhone", CStr(r("BuyingPartyPhone")), False)
            AppendChildElement(xmlDoc, invoiceEln, "VendorPhone", CStr(r("VendorPhone")), False)
            AppendChildElement(xmlDoc, invoiceEln, "ShipFromGLN", CStr(r("ShipFromGLN")), False)

            ' l is typed Object, so l("Line") and the like resolve at run time through the DataRow
            ' indexer.
            For Each l As Object In linesTable.Rows
                Dim linesEln As XmlElement = xmlDoc.CreateElement(TABLE_LINES_1_NAME)
                AppendChildElement(invoiceEln, linesEln)

                AppendChildElement(xmlDoc, linesEln, "Line", CStr(l("Line")), False)
                AppendChildElement(xmlDoc, linesEln, "VendorPart", CStr(l("VendorPart")), False)
                AppendChildElement(xmlDoc, linesEln, "BuyerPart", CStr(l("BuyerPart")), False)
                AppendChildElement(xmlDoc, linesEln, "UPC", CStr(l("UPC")), False)
                AppendChildElement(xmlDoc, linesEln, "Description", CStr(l("Description")), False)
                AppendChildElement(xmlDoc, linesEln, "QuantityShipped", CStr(l("QuantityShipped")), False)
                AppendChildElement(xmlDoc, linesEln, "UOM", CStr(l("UOM")), False)
                AppendChildElement(xmlDoc, linesEln, "UnitPrice", CStr(l("UnitPrice")), False)
                AppendChildElement(xmlDoc, linesEln, "QuantityOrdered", CStr(l("QuantityOrdered")), False)
                AppendChildElement(xmlDoc, linesEln, "Packsize", CStr(l("Packsize")), False)
                AppendChildElement(xmlDoc, linesEln, "ofInnerPacks", CStr(l("ofInnerPacks")), False)
                AppendChildElement(xmlDoc, linesEln, "ItemAllowancePercent", CStr(l("ItemAllowancePercent")), False)
                AppendChildElement(xmlDoc, linesEln, "ItemAllowanceAmount", CStr(l("ItemAllowanceAmount")), False)

            Next

        Next
        Return xmlDoc
    End Function

    ''' <summary>
    ''' An empty or Nothing value still produces the element, just with no text, so every field name
    ''' always appears in the output.
    ''' </summary>
    Private Overloads Sub AppendChildElement(ByRef xmlDoc As XmlDocument, parent As XmlElement, elementName As String, innerText As String, required As Boolean)
        Dim eln As XmlElement = xmlDoc.CreateElement(elementName)
        If (Not String.IsNullOrEmpty(innerText)) Then
            eln.InnerText = innerText
        End If
        parent.AppendChild(eln)
    End Sub
    ''' <summary>
    ''' Saves the local copy first and then posts the same document; every failure is an exception,
    ''' so True is the only value ever returned.
    ''' </summary>
    Private Function UploadFile(ByVal xmlDoc As XmlDocument, ByRef errMsg As String) As Boolean
        ' Path.GetFileName drops any directory part, so the file always lands directly in the
        ' export folder.
        Dim savePath = Path.Combine(_exportPath, Path.GetFileName(_fileName))

        If (String.IsNullOrEmpty(_server)) Then
            If (_exportPath.Length > 0) Then
                xmlDoc.Save(savePath)
            End If
            ' Runs after the local save when no server is set, so the caller sees a failure whose
            ' message begins by reporting the save; in ExportEdiFile this skips
            ' SetRecordToExported.
            Throw New Exception($"File successfully saved to {_exportPath}{vbNewLine}{vbNewLine}Unable to upload file to FTP server - please enter the server details in settings")
        End If

        If (_exportPath.Length > 0) Then
            xmlDoc.Save(savePath)
        End If

        ' Throws when ExportUrl is not a well-formed absolute URI.
        Dim apiUri As Uri = New Uri(_server)
        Dim data As Byte() = ConvertXDocumentToByteArray(xmlDoc)
        ' False only when the server answers with a status other than 200 without an exception;
        ' errMsg then holds the response body.
        If (Not SendRequest(apiUri, data, "application/json", "POST", errMsg)) Then
            Throw New Exception($"Unable to POST file to server. MESSAGE - {errMsg}")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Serialises the document without an XML declaration, using UTF-8.
    ''' </summary>
    Private Function ConvertXDocumentToByteArray(ByVal xmlDoc As XmlDocument) As Byte()
        Dim bytes As Byte() = New Byte() {}

        Dim settings As XmlWriterSettings = New XmlWriterSettings
        settings.OmitXmlDeclaration = True
        settings.Encoding = System.Text.Encoding.UTF8

        Using ms As MemoryStream = New MemoryStream()

            Using writer As XmlWriter = XmlWriter.Create(ms, settings)
                xmlDoc.WriteTo(writer)
                ' Flushed before ToArray so bytes still buffered in the writer reach the stream.
                writer.Flush()
                bytes = ms.ToArray()
                Return bytes
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns True only for a 200 OK response and always hands back the response body; error
    ''' statuses that make GetResponse throw a WebException propagate to the caller.
    ''' </summary>
    Private Function SendRequest(ByVal uri As Uri, ByVal dataBytes As Byte(), ByVal contentType As String,
        ByVal method As String, ByRef responseMessage As String) As Boolean

        Dim responseText As String
        Dim result As Boolean = False

        ' Create the web request
        Dim request As WebRequest = WebRequest.Create(uri)

        ' Set type to POST
        ServicePointManager.UseNagleAlgorithm = False
        ' Both ServicePointManager settings are process-wide and affect every later request in the
        ' application; with Expect100Continue off the body is sent without waiting for a 100
        ' Continue reply.
        ServicePointManager.Expect100Continue = False
        request.ContentType = contentType
        request.Method = method
        ' Length must be set before the request stream is opened, since the body is written in one
        ' block.
        request.ContentLength = dataBytes.Length

        ' Write the request
        Using requestStream As Stream = request.GetRequestStream()
            requestStream.Write(dataBytes, 0, dataBytes.Length)
            requestStream.Close()
        End Using

        ' Do the request to get the response
        Using response As WebResponse = request.GetResponse()
            Dim responseStream As Stream = response.GetResponseStream()
            ' The implicit cast needs an HTTP or HTTPS URI; other schemes give a different
            ' response type and the conversion throws.
            Dim httpResponse As HttpWebResponse = response

            If httpResponse.StatusCode = HttpStatusCode.OK Then
                result = True
            End If

            Using responseReader As New StreamReader(responseStream)
                responseText = responseReader.ReadToEnd()
                responseReader.Close()
            End Using
            responseStream.Close()
            responseMessage = responseText
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns None when the customer does not use single invoices, Abort with a message naming the
    ''' order when any of its despatches is not Exported, and Success otherwise.
    ''' </summary>
    Shared Function ValidateDespatchesForOrder(order As Order) As IMethodResult

        Dim errMessage = ""
        Try

            With order
                If (Not .Customer.GenerateSingleSalesInvoice) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.None) '... nothing to do
                End If
                If (.Despatches.Where(Function(d) Not d.Exported).Count > 0) Then
                    errMessage &= $"Not all despatches for Order {.OrderNumber} have been finalised.{vbNewLine}"
                End If
                If (Not String.IsNullOrEmpty(errMessage)) Then
                    Throw New Exception(errMessage)
                End If
            End With

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' In primary-despatch mode it flags every despatch captured by the last InitializeEDI and
    ''' stops at the first one that fails to open or save, leaving the rest unflagged; otherwise it
    ''' flags only despatchId. No failure is reported to the caller.
    ''' </summary>
    Public Sub SetRecordToExported(despatchId As Integer)
        Dim despatch As New Despatch(_sysArgs)

        If (_usePrimaryDispatch) Then
            For Each d In _despatches
                ' Each despatch is reopened by its own ID so the save starts from the stored
                ' record.
                If (d.OpenRecord(CInt(d.ID)).Result <> IMethodResult.MethodResultStatus.Success) Then
                    Exit For
                End If
                d.ConsignmentRequiresUpdate = True
                If (d.SaveRecord.Result <> IMethodResult.MethodResultStatus.Success) Then
                    Exit For
                End If
            Next
        Else
            With despatch
                ' The save result is ignored, so a failed save leaves the despatch unflagged
                ' without any error.
                If (.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Success) Then
                    .ConsignmentRequiresUpdate = True
                    .SaveRecord()
                End If
            End With
        End If

    End Sub


End Class
