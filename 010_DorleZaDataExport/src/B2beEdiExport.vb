' Builds an XML invoice for one despatch, or for its whole order when the customer is invoiced per
' order, and either returns it as a stream or saves and sends it. InitializeEDI must run first,
' because it sets the fields that the queries, the file naming and the upload read.
' FetchExportData gathers five query results into one DataSet, CreateXmlFile nests them under one
' root element, and UploadFile saves the file and sends it over SFTP or an HTTP POST. Exporting
' raises the despatch's EDI version number before fetching and lowers it again only if the fetch
' fails.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.IO
Imports System.Xml.Linq
Imports System.Data
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Net
Imports System.Text

''' <summary>
''' Fields carry per-export state from InitializeEDI to the later steps, so each export call on an
''' instance overwrites what the previous call left. _firstAddressId is set only when the source
''' entity has addresses, so otherwise it keeps its earlier value.
''' </summary>
Public Class B2beEdiExport
    Implements IDespatchEdiExport

    Private _sysArgs As ISystemArguments
    Private _exportPath As String
    Private _fileName As String
    Private _server As String
    Private _username As String
    Private _password As String
    Private _ediTestMode As Boolean
    Private _useSsl As Boolean
    Private _enableFreightEdiExport As Boolean
    Private _defaultAddressTypeId As Integer
    Private _generateSingleInvoice As Boolean
    Private _orderId As Integer
    ''' <summary>
    ''' Starts as the requested despatch. In single-invoice mode with more than one despatch on the
    ''' order, it becomes the order's first despatch, which then drives the header query and the
    ''' address lookup.
    ''' </summary>
    Private _despatchId As Integer
    ''' <summary>
    ''' Held as text because it only feeds the one-row Transport table. It is either this despatch's
    ''' cost or, per order, the sum over all of the order's despatches.
    ''' </summary>
    Private _transportCost As String
    ''' <summary>
    ''' ID of the source facility's address whose type matches the default despatch address type.
    ''' The header and invoice-line queries filter the view on it as EntityAddressId.
    ''' </summary>
    Private _firstAddressId As String
    Private _usePrimaryDispatch As Boolean
    ''' <summary>
    ''' The order's despatches as loaded by InitializeEDI; SetRecordToExported walks this list when
    ''' the primary-despatch setting is on.
    ''' </summary>
    Private _despatches As List(Of Despatch)
    Private _customerGroupID As Integer
    Private _marketerID As Integer
    Private _useWinscp As Boolean
    Private _useSftp As Boolean
    Private _sftpFingerprint As String = String.Empty

    ''' <summary>
    ''' DataSet.WriteXml turns the DataSet and table names below into XML element names, and
    ''' CreateXmlFile looks the tables up by them, so renaming one changes the output document.
    ''' </summary>
    Private Const XML_HEADER_NAME As String = "Invoice"
    Private Const TABLE_HEADER_NAME As String = "InvoiceHeader"
    Private Const TABLE_LINES_HEADER_1_NAME As String = "InvoiceLines"
    Private Const TABLE_LINES_1_NAME As String = "InvoiceLine"
    Private Const TABLE_LINES_2_NAME As String = "Transport"
    Private Const TABLE_LINES_HEADER_3_NAME As String = "PalletLines"
    Private Const TABLE_LINES_3_NAME As String = "PalletLine"
    Private Const TABLE_LINES_HEADER_4_NAME As String = "HandlingUnitLines"
    Private Const TABLE_LINES_4_NAME As String = "HandlingUnitLine"

    ''' <summary>
    ''' Registry flags are read once here, while the product-code options in FetchInvoiceLinesData
    ''' are read afresh on every call.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        With Registry.AppReg(_sysArgs)
            _enableFreightEdiExport = .EnableFreightEdiExport
            _defaultAddressTypeId = .DefaultDespatchAddressType
            _usePrimaryDispatch = .UsePrimaryDespatch
            _useWinscp = .UseWinSCP
            _useSftp = .UseWinSCPSftp
            _sftpFingerprint = .PurchaseOrderFTPFingerPrint
        End With

    End Sub

    ''' <summary>
    ''' Source of the header and invoice-line queries, and the table name attached to their filter
    ''' parameters.
    ''' </summary>
    Public ReadOnly Property ViewName As String
        Get
            Return "vw_B2beEdiExport"
        End Get
    End Property

    ''' <summary>
    ''' This is no longer used as the implementation in MVC will be storing the file to SharePoint.
    ''' </summary>
    ''' <param name="despatchId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateEdiFile(despatchId As Integer) As Tuple(Of Stream, String, String) Implements IDespatchEdiExport.CreateEdiFile
        ' Any failure is reported through ShowErr and becomes a Nothing return. Unlike
        ' ExportEdiFile, this path does not change the EDI version number, check the export folder
        ' or upload anything.
        Try
            Dim ds As New DataSet
            Dim errorMsg As String = ""

            'Check Despatch Id is not 0 or less - this is new record which has not yet been saved.
            If despatchId <= 0 Then
                Return Nothing
            End If

            ' Must come before the fetch, because the queries read the order, despatch and
            ' transport fields it sets.
            InitializeEDI(despatchId)

            Dim despatch As New Despatch(_sysArgs)
            ' Opens _despatchId rather than the argument, so in single-invoice mode the address
            ' comes from the order's first despatch.
            Dim result As IMethodResult = despatch.OpenRecord(_despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            Dim entityAddresses As List(Of EntityAddress) = despatch.SourceFacility.Entity.EntityAddresss
            If entityAddresses.Count > 0 Then
                ' If addresses exist but none has the default type, First throws and the Catch
                ' below reports it. With no addresses at all, the field keeps its earlier value.
                _firstAddressId = entityAddresses?.Where(Function(x) x.EntityAddressTypeId = Registry.AppReg(_sysArgs).DefaultDespatchAddressType).First.ID
            End If

            'Loop through XML Node tags get Value from SQL View.
            ds = FetchExportData(errorMsg)

            'Check message is empty
            If ds Is Nothing Then
                Throw New Exception(String.Format("Error fetching data: {0}", errorMsg))
            End If

            'Check data returned from SQL
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                Throw New Exception("No data returned for export.")
            End If

            ' Uses the requested despatch, so the file name carries its reference and version even
            ' when the header was anchored to another despatch of the order.
            SetFileNameFromDespatchId(despatchId)

            'Open XML File and DO Mapping - get Values from FP.
            Dim invXmlDoc As XDocument = CreateXmlFile(ds)

            Dim memStream As New MemoryStream
            invXmlDoc.Save(memStream)
            ' Rewinds so the caller reads the XML from the start; the stream is handed to the
            ' caller and is not disposed here.
            memStream.Position = 0

            Return New Tuple(Of Stream, String, String)(memStream, _fileName, "text/xml")

        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reports outcomes as a MethodResult instead of throwing. An unsaved id (zero or less) counts
    ''' as success with nothing exported.
    ''' </summary>
    Public Function ExportEdiFile(despatchId As Integer) As IMethodResult Implements IDespatchEdiExport.ExportEdiFile
        Try
            Dim ds As New DataSet
            Dim errorMsg As String = ""

            'Check Despatch Id is not 0 or less - this is new record which has not yet been saved.
            If despatchId <= 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            InitializeEDI(despatchId)

            Dim despatch As New Despatch(_sysArgs)
            Dim result As IMethodResult = despatch.OpenRecord(_despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            Dim entityAddresses As List(Of EntityAddress) = despatch.SourceFacility.Entity.EntityAddresss
            If entityAddresses.Count > 0 Then
                ' Same address lookup as in CreateEdiFile; a missing default-type address throws
                ' into the Catch below and becomes a Failure result.
                _firstAddressId = entityAddresses?.Where(Function(x) x.EntityAddressTypeId = Registry.AppReg(_sysArgs).DefaultDespatchAddressType).First.ID
            End If

            ' Checked after InitializeEDI because the folder comes from the export format record.
            If String.IsNullOrEmpty(_exportPath) Then
                Throw New Exception("Please set the B2Be export file path")
            End If

            ' Example: a folder of C:\Out becomes C:\Out\ here, and the later Path.Combine appends
            ' the file name to it.
            If Right(_exportPath, 1) <> "\" Then _exportPath += "\"

            If Not Directory.Exists(_exportPath) Then
                Throw New Exception(String.Format("Unable to locate file path {0}", _exportPath))
            End If

            'Loop through XML Node tags get Value from SQL View.
            IncrementEDIVersionNumber(despatchId)
            ' The version is raised before the fetch, and the file name reads it back, so a
            ' version 3 despatch is exported as version 4. Only the two data checks below undo the
            ' change; a failure in XML building or upload leaves the raised number saved.
            ds = FetchExportData(errorMsg)

            'Check message is empty
            If ds Is Nothing Then
                'rollback EDI Version Number.
                IncrementEDIVersionNumber(despatchId, True)
                Throw New Exception(String.Format("Error fetching data: {0}", errorMsg))
            End If

            'Check data returned from SQL
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                'rollback EDI Version Number.
                IncrementEDIVersionNumber(despatchId, True)
                Throw New Exception("No data returned for export.")
            End If

            SetFileNameFromDespatchId(despatchId)

            'Open XML File and DO Mapping - get Values from FP.
            Dim invXmlDoc As XDocument = CreateXmlFile(ds)

            ' Returns True or throws; a thrown upload error reaches the Catch below and becomes a
            ' Failure result.
            UploadFile(invXmlDoc, errorMsg)

            ' When freight export is off, a successful upload is followed by flagging consignments
            ' for update.
            If Not _enableFreightEdiExport Then
                SetRecordToExported(despatchId)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Loads the format settings, then the despatch and its order, and sets every field the later
    ''' steps read. Any failure throws. The format's url, credentials, folder and flags are copied
    ''' only after the despatch checks pass.
    ''' </summary>
    Private Sub InitializeEDI(despatchId As Integer)
        Dim despatch As New Despatch(_sysArgs)
        _despatchId = despatchId
        Dim format As New EdiExportFormat(_sysArgs)

        'Open EDI Export Format Settings
        Dim result As IMethodResult = format.OpenRecord(5)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Error opening EDI Export Format for B2Be.")
        End If

        'Open Selected Despatch
        result = despatch.OpenRecord(despatchId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Error opening selected despatch - {0}", result.ErrorMessage))
        End If
        ' Order-level values come from the order of the requested despatch, before any
        ' reassignment of _despatchId below.
        _generateSingleInvoice = despatch.Order.Customer.GenerateSingleSalesInvoice
        _despatches = despatch.Order.Despatches
        _customerGroupID = despatch.Order.Customer.CustomerGroupId
        _marketerID = despatch.Order.MarketerId
        ' In single-invoice mode the whole order must be ready; otherwise this one despatch must
        ' already be marked exported.
        If _generateSingleInvoice Then
            With despatch
                'Open selected despatch
                result = .OpenRecord(despatchId)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error opening selected despatch - {0}", result.ErrorMessage))
                End If

                ' Check that if we are using single sales invoices by order, if all despatches have been finalised before generating our EDI file.
                result = ValidateDespatchesForOrder(.Order)

                ' Fails unless every despatch of the order is marked exported, so a per-order
                ' invoice is not built from a partly finalised order.
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If

                'Get Parent Order Id
                _orderId = .OrderId

                ' With several despatches, the header is anchored to the first despatch in the
                ' order's list. With a single despatch, _despatchId stays on the requested one.
                If .Order.Despatches.Count > 1 Then
                    _despatchId = .Order.Despatches.FirstOrDefault.ID
                End If

                ' Example: despatches costing 12.5 and 7.5 give "20". The text follows the current
                ' culture's number format.
                _transportCost = .Order.Despatches.Sum(Function(d) d.TransportCost).ToString
            End With
        Else
            If Not despatch.Exported Then
                Throw New Exception("Despatch must be finalised before exporting.")
            End If
            _transportCost = despatch.TransportCost.ToString
        End If
        With format
            _server = .ExportUrl
            _username = .ExportUsername
            _password = .ExportPassword
            _exportPath = .ExportFolder
            _ediTestMode = .EdiTestMode
            _useSsl = .UseSsl
        End With

    End Sub

    ''' <summary>
    ''' Use this method on successful ExportEdiFile method to increase version number to 1.
    ''' If ExportEdiFile method fails due to any reason (Network etc) then undo increament of the version number.
    ''' </summary>
    ''' <param name="decrease">Use True if we want to decrease version number to circumvent a max number of times allowed to export.</param>
    ''' <remarks></remarks>
    Private Sub IncrementEDIVersionNumber(despatchId As Integer, Optional decrease As Boolean = False)
        Dim result As IMethodResult = Nothing
        Dim despatch As New Despatch(_sysArgs)
        result = despatch.OpenRecord(despatchId)
        ' Example: a version of 4 goes to 5 on export and back to 4 on rollback.
        If decrease Then
            despatch.EdiVersionNumber -= 1
        Else
            despatch.EdiVersionNumber += 1
        End If

        ' A failed save throws; in ExportEdiFile that becomes a Failure result.
        result = despatch.SaveRecord

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(result.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Reopens the despatch so the name picks up the version number saved by
    ''' IncrementEDIVersionNumber.
    ''' </summary>
    Private Sub SetFileNameFromDespatchId(despatchId As Integer)
        Dim despatch As New Despatch(_sysArgs)
        'Open selected despatch
        despatch.OpenRecord(despatchId)
        SetFileName(despatch.DespatchRef, despatch.EdiVersionNumber)
    End Sub

    ''' <summary>
    ''' Strips backslashes, slashes and dots from the reference, left-pads it to seven characters
    ''' and the version to two, and stamps the local time. Example: reference "D/12.3" and version 5
    ''' give "000D123-05-" followed by the twelve time digits. Longer values are not truncated.
    ''' </summary>
    Private Sub SetFileName(invoiceNumber As String, versionNumber As String)
        invoiceNumber = invoiceNumber.Replace("\", String.Empty)
        invoiceNumber = invoiceNumber.Replace("/", String.Empty)
        invoiceNumber = invoiceNumber.Replace(".", String.Empty)
        _fileName = String.Format("{1}-{2}-{0:yyMMddHHmmss}.xml", Now, invoiceNumber.PadLeft(7, "0"c), versionNumber.PadLeft(2, "0"c))
    End Sub

    ''' <summary>
    ''' Returns Nothing as soon as one query fails, leaving that query's message in errMsg.
    ''' Otherwise it returns a DataSet named for the root element, holding the header, invoice-line,
    ''' transport, pallet and handling-unit tables.
    ''' </summary>
    Private Function FetchExportData(ByRef errMsg As String) As DataSet
        Dim returnDataSet As New DataSet(XML_HEADER_NAME)
        Dim tmpTable As New DataTable

        'Fetch Header Data
        tmpTable = FetchHeaderData(errMsg)
        If tmpTable Is Nothing Then
            Return Nothing
        End If

        'Add data to table and set TableName.
        tmpTable.TableName = TABLE_HEADER_NAME
        'Add copy of data to DataSet.
        returnDataSet.Tables.Add(tmpTable.Copy)

        'fetch Invoice Line data.
        tmpTable = FetchInvoiceLinesData(errMsg)
        If tmpTable Is Nothing Then
            Return Nothing
        End If
        tmpTable.TableName = TABLE_LINES_1_NAME
        ' Copies are added because a DataTable can belong to only one DataSet, and tmpTable is
        ' reassigned for the next query.
        returnDataSet.Tables.Add(tmpTable.Copy) 'Add copy to DataSet.

        'fetch Transport value 
        tmpTable = FetchTransportData(errMsg)
        If tmpTable Is Nothing Then
            Return Nothing
        End If
        tmpTable.TableName = TABLE_LINES_2_NAME
        returnDataSet.Tables.Add(tmpTable.Copy) 'Add copy to DataSet.

        'fetch pallet lines data
        tmpTable = FetchPalletLinesData(errMsg)
        If tmpTable Is Nothing Then
            Return Nothing
        End If
        tmpTable.TableName = TABLE_LINES_3_NAME
        returnDataSet.Tables.Add(tmpTable.Copy) 'Add copy to DataSet.

        'fetch handling unit lines data
        tmpTable = FetchHandlingUnitLinesData(errMsg)
        If tmpTable Is Nothing Then
            Return Nothing
        End If
        tmpTable.TableName = TABLE_LINES_4_NAME
        returnDataSet.Tables.Add(tmpTable.Copy) 'Add copy to DataSet.

        Return returnDataSet
    End Function

    ''' <summary>
    ''' Selects header columns from the view for the anchored despatch and the chosen address, then
    ''' lets FetchVendorCodeData override the vendor code.
    ''' </summary>
    Private Function FetchHeaderData(ByRef errMsg As String) As DataTable
        Dim selectText As String = ""
        Dim whereText As String = ""
        Dim groupByText As String = ""

        Dim filterParams As List(Of IFilterParameter)
        Dim invoiceNumberColumnName As String = "[InvoiceNumber]"

        'Get Table Data for Make XML Header Elements
        filterParams = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        filterParams.Add(New FilterParameter(ViewName, "EntityAddressId", DbType.Int32, _firstAddressId))
        ' Per-order invoices are numbered by the order rather than the despatch. The SQL
        ' concatenates EDIName with the chosen column, so "AB" and order "1001" give "AB1001".
        If _generateSingleInvoice Then
            invoiceNumberColumnName = "[OrderNumber]"
        End If

        whereText = CreateWhereFromArrayList(filterParams)
        ' DISTINCT keeps one row per distinct set of header values, since no line columns are
        ' selected. InvoiceDate is the database server's current time.
        selectText = $"SELECT DISTINCT EDIName + {invoiceNumberColumnName} AS [InvoiceNumber]" &
            ", [InvoiceVersion], [PONumber], [POVersion], [OrderDate], [DispatchDate], GETDATE() AS [InvoiceDate]," &
            " [VendorCode], [VendorTaxCode], [VendorAddressCode], [VendorStreetNumber], [VendorStreet], [VendorSuburb], [VendorCity], [VendorState], [VendorPostCode], [VendorCountry], [VendorPhone]," &
            " [CustomerCode], [CustomerAddressCode], [CustomerStreetNumber], [CustomerStreet], [CustomerSuburb], [CustomerCity], [CustomerState], [CustomerPostCode], [CustomerCountry], [CurrencyCode], [FXRate]," &
            " [GSTRate], [Comment]" & $" FROM [dbo].[{ViewName}]"
        Dim dt As DataTable = FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)

        Return FetchVendorCodeData(dt)
    End Function

    ''' <summary>
    ''' Only when the order has a marketer, and a mapping for that marketer and the customer's group
    ''' opens, is every header row's VendorCode replaced by the mapping's vendor number. Otherwise
    ''' the view's value stays. The table is changed in place and returned.
    ''' </summary>
    Private Function FetchVendorCodeData(ByRef orderDt As DataTable) As DataTable

        If _marketerID > 0 Then
            Dim marketerToCustomer As New MarketerToCustomerGroup(_sysArgs)

            With marketerToCustomer
                Dim filterArguments As New MarketerToCustomerGroup.FilterArguments
                With filterArguments
                    .MarketerId = _marketerID
                    .CustomerGroupId = _customerGroupID
                End With

                Dim result = .OpenRecordByFilterArguments(filterArguments)

                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    For Each r As DataRow In orderDt.Rows
                        'set the VendorCode on the array from the order marketer and customer group
                        r("VendorCode") = marketerToCustomer.VendorNumber
                    Next
                End If

            End With
        End If

        Return orderDt
    End Function

    ''' <summary>
    ''' Per-order invoices read every line of the order; otherwise only the anchored despatch's
    ''' lines are read. Rows are grouped on all other selected columns with Quantity summed, so in
    ''' per-order mode an order line shipped as 4 and 6 across two despatches becomes one row of 10.
    ''' </summary>
    Private Function FetchInvoiceLinesData(ByRef errMsg As String) As DataTable
        Dim selectText As String = ""
        Dim whereText As String = ""
        Dim groupByText As String = ""
        Dim filterParams As List(Of IFilterParameter)

        'Get table data for Make XML Invoice Lines Elements
        If _generateSingleInvoice Then
            filterParams = BuildQueryArgs("OrderID", _orderId, ViewName)
        Else
            filterParams = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        End If

        filterParams.Add(New FilterParameter(ViewName, "EntityAddressId", DbType.Int32, _firstAddressId))

        whereText = CreateWhereFromArrayList(filterParams)
        selectText = $"SELECT [ProductCode], [ProductDescription], [InternalProductCode], [GTIN], [ProductCount], [UOM], SUM([Quantity]) AS Quantity, [UnitPrice], [ProductGSTApplicable], [OrderLineId]" &
        $" FROM [dbo].[{ViewName}]"
        groupByText = " GROUP BY [ProductCode], [ProductDescription], [InternalProductCode], [GTIN], [ProductCount], [UOM], [UnitPrice], [ProductGSTApplicable], [OrderLineId]"
        ' UseOrderProducts takes precedence when both options are on. Only the multi-external
        ' branch drops the OrderLineId column, so the other two keep it in the output.
        If Registry.AppReg(_sysArgs).UseOrderProducts Then
            Dim dt As DataTable = FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
            Return FetchOrderProductData(dt)
        ElseIf Registry.AppReg(_sysArgs).EnableOrderMultiExternalCodeMatching Then
            Dim dt As DataTable = FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
            Return FetchOrderMultiExternalProductData(dt)
        Else
            Return FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
        End If

    End Function

    ''' <summary>
    ''' For each line whose order line and product both open, replaces the codes and description
    ''' with the product's external code, label text and internal code. Lines where either open
    ''' fails keep the view's values. One Product instance is reused across rows.
    ''' </summary>
    Private Function FetchOrderMultiExternalProductData(productData As DataTable) As DataTable
        Dim orderProcessor As New Product(_sysArgs)

        For Each row As DataRow In productData.Rows
            Dim orderLine As New OrderLine(_sysArgs)
            If orderLine.OpenRecord(CInt(row("OrderLineId"))).Result = IMethodResult.MethodResultStatus.Successful AndAlso
                    orderProcessor.OpenRecord(orderLine.ProductId).Result = IMethodResult.MethodResultStatus.Successful Then

                row("ProductCode") = orderProcessor.ExternalProductCode
                row("ProductDescription") = orderProcessor.LabelProductText
                row("InternalProductCode") = orderProcessor.ProductCode
            End If
        Next
        ' Removed once the loop no longer needs it, so the column does not reach the XML.
        productData.Columns.Remove("OrderLineId")
        Return productData
    End Function


    ''' <summary>
    ''' Maps each line to the customer's own product number and description. The product is found by
    ''' internal code, then swapped for its linked order product when that link opens (otherwise its
    ''' own id is used), then looked up in the customer group's product definitions. Lines without a
    ''' definition keep the view's code and description.
    ''' </summary>
    Private Function FetchOrderProductData(productData As DataTable) As DataTable

        For Each row As DataRow In productData.Rows

            Dim product As New Product(_sysArgs)

            'lets get the order product id for this product
            product.OpenRecordByProductCode(row("InternalProductCode"))

            'lets get the order product id for this product
            Dim p2op As New ProductToOrderProduct(_sysArgs)

            Dim filterArgs As New ProductToOrderProduct.FilterArguments
            filterArgs.ProductId = product.ID

            Dim props As New List(Of String)
            props.Add(ProductToOrderProduct.FieldNames.OrderProductId)

            Dim orderProductId As Integer
            If p2op.OpenRecordWithProperties(filterArgs, props).Result = IMethodResult.MethodResultStatus.Successful Then
                orderProductId = p2op.OrderProductId
            Else
                orderProductId = product.ID
            End If

            Dim customerProductLink As New CustomerGroupProductDefinition.FilterArguments
            customerProductLink.ProductId = orderProductId
            customerProductLink.CustomerGroupId = _customerGroupID

            'this replaces most of what the customer processor would be doing.
            Dim customerProductLinkProcessor As New CustomerGroupProductDefinition(_sysArgs)

            If customerProductLinkProcessor.OpenRecordByFilterArguments(customerProductLink).Result =
                    IMethodResult.MethodResultStatus.Successful Then

                row("ProductCode") = customerProductLinkProcessor.CustomerProductNumber
                row("ProductDescription") = customerProductLinkProcessor.CustomerProductDescription

            End If

        Next

        Return productData

    End Function

    ''' <summary>
    ''' Builds the single row that becomes the Transport element; the GST flag is written as an
    ''' empty string.
    ''' </summary>
    Private Function FetchTransportData(ByRef errMsg As String) As DataTable
        Dim dt As New DataTable
        With dt.Columns
            .Add("TransportCost")
            .Add("TransportGSTApplicable")
        End With

        'set the bottom line table
        Dim dr As DataRow = dt.NewRow
        dr("TransportCost") = _transportCost
        dr("TransportGSTApplicable") = ""

        dt.Rows.Add(dr)
        Return dt
    End Function

    ''' <summary>
    ''' Per-order mode sums pallet quantities across all of the order's despatches, grouped by
    ''' pallet type, rate and GST flag, so two despatches with 3 pallets each of one type and rate
    ''' give a single row of 6. Per-despatch mode returns the despatch's summary rows with DISTINCT
    ''' only. The external code is an empty string in both modes.
    ''' </summary>
    Private Function FetchPalletLinesData(ByRef errMsg As String) As DataTable
        Dim selectText As String = ""
        Dim whereText As String = ""
        Dim groupByText As String = ""
        Dim filterParams As New List(Of IFilterParameter)

        If _generateSingleInvoice Then
            ' The table name qualifies the OrderID filter column, matching the [Order] join in the
            ' query.
            filterParams = BuildQueryArgs("OrderID", _orderId, "dbo.[Order]")
            selectText = "SELECT PalletType.PalletTypeCode, '' AS ExternalPalletTypeCode, SUM(DespatchPalletSummary.Quantity) AS PalletQuantity, DespatchPalletSummary.ChargeRate AS PalletRate, DespatchPalletSummary.GSTApplicable AS PalletGSTApplicable" &
                " FROM DespatchPalletSummary INNER JOIN PalletType ON DespatchPalletSummary.PalletTypeID = PalletType.PalletTypeID" &
                " INNER JOIN Despatch ON DespatchPalletSummary.DespatchID = Despatch.DespatchID" &
                " INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID"
            groupByText = " GROUP BY PalletType.PalletTypeCode, DespatchPalletSummary.ChargeRate, DespatchPalletSummary.GSTApplicable"
        Else
            filterParams = BuildQueryArgs("DespatchID", _despatchId, "DespatchPalletSummary")

            selectText = "SELECT DISTINCT dbo.PalletType.PalletTypeCode AS [PalletTypeCode], '' AS [ExternalPalletTypeCode]," &
                    " dbo.DespatchPalletSummary.Quantity AS [PalletQuantity], dbo.DespatchPalletSummary.ChargeRate AS [PalletRate]," &
                    " dbo.DespatchPalletSummary.GSTApplicable AS [PalletGSTApplicable]" &
                    " FROM [dbo].[DespatchPalletSummary]" &
                    " INNER JOIN  [dbo].[PalletType] ON dbo.DespatchPalletSummary.PalletTypeID = dbo.PalletType.PalletTypeID"
        End If

        whereText = CreateWhereFromArrayList(filterParams)

        Return FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
    End Function

    ''' <summary>
    ''' Same shape as FetchPalletLinesData, for handling units: summed and grouped per order, or the
    ''' despatch's distinct summary rows, with an empty external code.
    ''' </summary>
    Private Function FetchHandlingUnitLinesData(ByRef errMsg As String) As DataTable
        Dim selectText As String = ""
        Dim whereText As String = ""
        Dim groupByText As String = ""
        Dim filterParams As List(Of IFilterParameter)

        If _generateSingleInvoice Then
            filterParams = BuildQueryArgs("OrderID", _orderId, "dbo.[Order]")

            selectText = "SELECT HandlingUnit.HandlingUnitCode, '' AS ExternalHandlingUnitCode, SUM(DespatchHandlingUnitSummary.Quantity) AS HandlingUnitQuantity," &
                    " DespatchHandlingUnitSummary.ChargeRate AS HandlingUnitRate, DespatchHandlingUnitSummary.GSTApplicable AS HandlingUnitGSTApplicable" &
                    " FROM DespatchHandlingUnitSummary INNER JOIN HandlingUnit ON DespatchHandlingUnitSummary.HandlingUnitID = HandlingUnit.HandlingUnitId" &
                    " INNER JOIN Despatch ON DespatchHandlingUnitSummary.DespatchID = Despatch.DespatchID" &
                    " INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID"
            groupByText = " GROUP BY HandlingUnit.HandlingUnitCode, DespatchHandlingUnitSummary.ChargeRate, DespatchHandlingUnitSummary.GSTApplicable"
        Else
            filterParams = BuildQueryArgs("DespatchID", _despatchId, "DespatchHandlingUnitSummary")

            selectText = "SELECT DISTINCT dbo.HandlingUnit.HandlingUnitCode AS [HandlingUnitCode], '' AS [ExternalHandlingUnitCode]," &
                    " dbo.DespatchHandlingUnitSummary.Quantity AS [HandlingUnitQuantity], dbo.DespatchHandlingUnitSummary.ChargeRate AS [HandlingUnitRate]," &
                    " dbo.DespatchHandlingUnitSummary.GSTApplicable AS [HandlingUnitGSTApplicable]" &
                    " FROM [dbo].[DespatchHandlingUnitSummary]" &
                    " INNER JOIN  [dbo].[HandlingUnit] ON dbo.DespatchHandlingUnitSummary.HandlingUnitID = dbo.HandlingUnit.HandlingUnitId"
        End If
        whereText = CreateWhereFromArrayList(filterParams)

        Return FetchTableFromDatabase(selectText, whereText, groupByText, filterParams, errMsg)
    End Function

    ''' <summary>
    ''' Builds and runs the command from the select, where and group-by parts and their parameters.
    ''' Any exception becomes a Nothing return with its message in errMsg, which callers treat as a
    ''' failed fetch.
    ''' </summary>
    Private Function FetchTableFromDatabase(selectText As String, whereText As String, groupByText As String,
                                            filterParams As List(Of IFilterParameter), ByRef errMsg As String) As DataTable
        Dim dt As New DataTable
        Try
            Using cmd As DbCommand = CreateCommand(_sysArgs, Nothing, filterParams, selectText, whereText, groupByText)
                Return ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' One Int32 equality filter on the given table and field; callers may append more parameters
    ''' before building the where clause.
    ''' </summary>
    Private Function BuildQueryArgs(fieldName As String, fieldId As Integer, tableName As String) As List(Of IFilterParameter)
        Dim params As New List(Of IFilterParameter)
        params.Add(New FilterParameter(tableName, fieldName, DbType.Int32, fieldId))
        Return params
    End Function

    ''' <summary>
    ''' Output shape: Invoice holds the InvoiceHeader row elements, then an InvoiceLines wrapper of
    ''' InvoiceLine elements, then Transport, then PalletLines and HandlingUnitLines wrappers of
    ''' their line elements. The transport table is wrapped in a throwaway root so that only its
    ''' single Transport row element is added, with no wrapper; that table has exactly one row, so
    ''' First finds it.
    ''' </summary>
    Private Function CreateXmlFile(xmlDs As DataSet) As XDocument
        'Convert Header to Xml.
        Dim xmlDoc As XDocument = XDocument.Parse(GetDatatableAsChildNodeXml(xmlDs.Tables(TABLE_HEADER_NAME), XML_HEADER_NAME))

        'Add Invoice Lines Nodes to the first element.
        Dim firstElement As XElement = xmlDoc.Elements().First
        firstElement.Add(XElement.Parse(GetDatatableAsChildNodeXml(xmlDs.Tables(TABLE_LINES_1_NAME), TABLE_LINES_HEADER_1_NAME)))

        'Add Charges Nodes.
        firstElement.Add(XElement.Parse(GetDatatableAsChildNodeXml(xmlDs.Tables(TABLE_LINES_2_NAME), "RemoveMeTag")).Elements().First)

        'Add Pallet Line Nodes.
        firstElement.Add(XElement.Parse(GetDatatableAsChildNodeXml(xmlDs.Tables(TABLE_LINES_3_NAME), TABLE_LINES_HEADER_3_NAME)))

        'Add Handling Unit Line Nodes.
        firstElement.Add(XElement.Parse(GetDatatableAsChildNodeXml(xmlDs.Tables(TABLE_LINES_4_NAME), TABLE_LINES_HEADER_4_NAME)))

        Return xmlDoc
    End Function

    ''' <summary>
    ''' Wraps a copy of the table in a new DataSet named nodeName, so WriteXml gives nodeName as the
    ''' root and one element per row named after the table, with a child element per column; DBNull
    ''' columns are left out. The copy is needed because the table already belongs to the caller's
    ''' DataSet.
    ''' </summary>
    Private Function GetDatatableAsChildNodeXml(dt As DataTable, nodeName As String) As String
        Dim str As New StringWriter
        Dim ds As New DataSet(nodeName)
        ds.Tables.Add(dt.Copy)

        ds.WriteXml(str)
        Return str.ToString
    End Function

    ''' <summary>
    ''' Returns True or throws. With no server set, the file is still saved to the folder but the
    ''' export fails. With a server, the file is saved first, then sent over SFTP when both SFTP
    ''' flags are on, or otherwise posted as bytes to the server url.
    ''' </summary>
    Private Function UploadFile(xmlDoc As XDocument, ByRef errMsg As String) As Boolean
        Dim fullExportPath As String = Path.Combine(_exportPath, Path.GetFileName(_fileName))

        'Check export location is populated if not then save file to disk. No where to upload to.
        If String.IsNullOrEmpty(_server) Then
            If _exportPath.Length > 0 Then
                xmlDoc.Save(fullExportPath)
            End If
            Throw New Exception(String.Format("Unable to upload file to FTP server - please enter the server details in settings"))
        End If

        'Save file to client PC location from registry if destination is populated.
        If _exportPath.Length > 0 Then
            ' Saving first matters for SFTP, which uploads the file from this path; ExportEdiFile
            ' has already required the folder to exist.
            xmlDoc.Save(fullExportPath)
        End If

        'Upload File
        If _useWinscp AndAlso _useSftp Then
            If Not UploadFileUsingWinscp(fullExportPath, errMsg) Then
                Throw New Exception(String.Format("Unable to upload file to server. MESSAGE - {0}", errMsg))
            End If
        Else
            Dim uri As New Uri(_server)
            Dim dataBytes As Byte() = ConvertXDocumentToByteArray(xmlDoc)
            If Not SendRequest(uri, dataBytes, "application/json", "POST", errMsg) Then
                Throw New Exception(String.Format("Unable to POST file to server. MESSAGE - {0}", errMsg))
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False with the message instead of throwing, so UploadFile can add its own wording.
    ''' </summary>
    Private Function UploadFileUsingWinscp(filePath As String, ByRef errMsg As String) As Boolean
        Try
            ' Host and port come from the format's url (port 22 when it names none), and the file goes into the
            ' sign-in's start folder; the host key fingerprint comes from the registry.
            Dim sftpUri = BusinessObjects.Util.ParseSFTPUri(_server)
            FtpFileUploader.UploadFileUsingSFTP(filePath, sftpUri.Host, _username, _password, String.Empty, False, sftpUri.Port, _sftpFingerprint)
            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes as UTF-8 without an XML declaration. Flush is needed before ToArray because the
    ''' writer buffers output until it is flushed or disposed.
    ''' </summary>
    Private Function ConvertXDocumentToByteArray(xmlDoc As XDocument) As Byte()
        Dim dataBytes As Byte() = {}
        Dim xmlWriteOptions As XmlWriterSettings = New XmlWriterSettings With {
            .OmitXmlDeclaration = True,
            .Encoding = System.Text.Encoding.UTF8
        }

        Using mstream As New MemoryStream
            Using xmlWriter As XmlWriter = XmlWriter.Create(mstream, xmlWriteOptions)
                xmlDoc.WriteTo(xmlWriter)
                xmlWriter.Flush()
                dataBytes = mstream.ToArray
            End Using
        End Using
        Return dataBytes
    End Function

    ''' <summary>
    ''' Writes the bytes, reads the response body into responseMessage and returns True only for
    ''' status 200. The ServicePointManager settings are process-wide, so they also apply to later
    ''' requests elsewhere in the process.
    ''' </summary>
    Private Function SendRequest(uri As Uri, dataBytes As Byte(), contentType As String, method As String, ByRef responseMessage As String) As Boolean
        Dim result As Boolean = False

        'Web Request and Response.
        Dim request As WebRequest = WebRequest.Create(uri)

        'Workaround for the Expect 100 Continue Response.
        ServicePointManager.UseNagleAlgorithm = False
        ' With Expect100Continue off, the body is sent without first waiting for a 100 Continue
        ' reply.
        ServicePointManager.Expect100Continue = False

        request.ContentType = contentType
        request.Method = method
        request.ContentLength = dataBytes.Length

        'Write the request.
        Dim newStream As Stream = request.GetRequestStream
        newStream.Write(dataBytes, 0, dataBytes.Length)
        newStream.Close()

        'Get the response.
        Dim Str As Stream = request.GetResponse.GetResponseStream
        ' HttpWebRequest throws a WebException for error statuses, so a 4xx or 5xx reply reaches
        ' ExportEdiFile's Catch as an exception rather than as a False result.
        If CType(request.GetResponse, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
            result = True
        End If

        'Read Response from end point.
        Dim sr As New StreamReader(Str)
        responseMessage = sr.ReadToEnd
        sr.Close()
        Str.Close()

        Return result
    End Function

    ''' <summary>
    ''' Shared, so it needs no instance. Returns None when the customer is not invoiced per order,
    ''' ValidationFailure with a message naming the order when any despatch is not marked exported,
    ''' and Successful otherwise. Any exception, including the one raised here for the message,
    ''' becomes ValidationFailure. InitializeEDI calls it only in per-order mode and treats anything
    ''' but Successful as an error.
    ''' </summary>
    Public Shared Function ValidateDespatchesForOrder(order As Order) As IMethodResult

        Dim returnMsg As String = ""

        Try

            With order
                ' if no need to generate  invoice by order return
                If Not .Customer.GenerateSingleSalesInvoice Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.None)
                End If

                ' if not all despatches have been exported
                If .Despatches.Where(Function(d) Not d.Exported).Count > 0 Then returnMsg += String.Format("Not all despatches for Order {0} have been finalised.{1}", .OrderNumber, vbNewLine)

                If Not String.IsNullOrEmpty(returnMsg) Then
                    Throw New Exception(returnMsg)
                Else
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

            End With

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFailure, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets ConsignmentRequiresUpdate rather than any exported flag. With the primary-despatch
    ''' setting on, it reopens and saves every despatch in _despatches, so InitializeEDI must have
    ''' run first; it stops silently at the first failed open or save, leaving later despatches
    ''' unflagged. Otherwise only the given despatch is flagged.
    ''' </summary>
    Public Sub SetRecordToExported(despatchId As Integer)

        Dim despatch As New Despatch(_sysArgs)

        If _usePrimaryDispatch Then

            For Each d As Despatch In _despatches
                If d.OpenRecord(CInt(d.ID)).Result <> IMethodResult.MethodResultStatus.Successful Then Exit Sub
                d.ConsignmentRequiresUpdate = True
                If d.SaveRecord.Result <> IMethodResult.MethodResultStatus.Successful Then Exit Sub
            Next

        Else
            ' Just set this despatch to exported.
            With despatch
                If .OpenRecord(despatchId).Result <> IMethodResult.MethodResultStatus.Successful Then Exit Sub
                .ConsignmentRequiresUpdate = True
                If .SaveRecord.Result <> IMethodResult.MethodResultStatus.Successful Then Exit Sub
            End With

        End If

    End Sub

End Class
