Imports System.IO
Imports System.Net

Imports System.Data.Common
Imports System.Text
Imports System.Xml

Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.DataImport

Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Handles everything to do with Despatch POA export for B2Be.
''' </summary>
Public Class B2bePOAExport
    Implements IDespatchPOAExport
#Region "Class variables"
    ''' <summary>
    ''' Settings read once from the registry in the constructor; the EDI target fields below are
    ''' overwritten by InitializeEDI on every export call.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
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
    Private _despatchId As Integer
    Private _transportCost As String
    Private _firstAddressId As String
    Private _usePrimaryDispatch As Boolean
    Private _despatches As List(Of Despatch)
    Private _customerGroupID As Integer
    Private _marketerID As Integer
    Private _useWinscp As Boolean
    Private _useSftp As Boolean
    Private _sftpFingerprint As String = String.Empty

    Private Const XML_HEADER_NAME As String = "PurchaseOrderAmendment"
    Private Const TABLE_HEADER_NAME As String = "POAHeader"
    Private Const TABLE_LINES_HEADER_1_NAME As String = "POLine"
    Private Const TABLE_LINES_1_NAME As String = "POLine"
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        ' System Arguments.
        _sysArgs = sysArgs
        ' populating application registry for the file paths
        With Registry.AppReg(_sysArgs)
            _enableFreightEdiExport = .EnableFreightEdiExport
            _defaultAddressTypeId = .DefaultDespatchAddressType
            _usePrimaryDispatch = .UsePrimaryDespatch
            ' FTP Code
            _useWinscp = .UseWinSCP
            _useSftp = .UseWinSCPSftp
            _sftpFingerprint = .PurchaseOrderFTPFingerPrint
        End With
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The view name to use for generating XML file.
    ''' </summary>
    ''' <value>
    ''' The view name to use for generating XML file.
    ''' </value>
    ''' <returns>
    ''' The view name to use for generating XML file.
    ''' </returns>
    Public ReadOnly Property ViewName As String
        Get
            ' Both the header and line queries read this view, and every filter parameter is bound
            ' to it by name.
            Return "vw_B2bePoaExport"
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Builds the file in memory only: no version increment, no upload, no consignment flag.
    ''' Returns (stream, file name, "text/xml"), or Nothing for an id of zero or less and after any
    ''' error, which is shown through ShowErr.
    ''' </summary>
    Public Function CreatePOAFile(ByVal despatchId As Integer) As Tuple(Of Stream, String, String) Implements IDespatchPOAExport.CreatePOAFile
        Try
            Dim exportDs As New DataSet ' select the despatches that need to be exported
            Dim errMsg As String = ""
            Dim xmlDoc As XDocument
            If despatchId <= 0 Then
                Return Nothing
            End If
            ' This can replace _despatchId with the order's first despatch, so the record opened
            ' next may not be despatchId.
            InitializeEDI(despatchId)
            Dim oDespatch As New Despatch(_sysArgs)
            ' this is merely a way of retrieving data from the Despatch object such as the TransportCost so for convenience
            ' the ID is not being checked - look at the method which retrieves and totals the transport cost when there
            ' is more than one despatch for an order
            Dim result As IMethodResult = oDespatch.OpenRecord(_despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If
            Dim ads As List(Of EntityAddress) = oDespatch.SourceFacility.Entity.EntityAddresss
            ' First throws when no address has the default despatch address type, ending in the
            ' catch. With an empty list _firstAddressId keeps whatever value it already had.
            If ads.Count > 0 Then
                _firstAddressId = CStr(ads?.Where(Function(x) x.EntityAddressTypeId = Registry.AppReg(_sysArgs).DefaultDespatchAddressType).First.ID)
            End If
            ' fetch the data from the database
            exportDs = FetchExportData(errMsg)
            If exportDs Is Nothing Then
                Throw New Exception(String.Format("Error fetching data: {0}", errMsg))
            End If
            ' Table 0 is the header table, so at least one header row is required; zero line rows
            ' still pass.
            If exportDs.Tables.Count = 0 OrElse exportDs.Tables(0).Rows.Count = 0 Then
                Throw New Exception("No data returned for export.")
            End If
            ' this needs to return the filename without altering or changing the despatchid as it might change version number
            SetFileNameFromDespatchId(despatchId)
            xmlDoc = CreateXmlFile(exportDs)
            ' write the file to a memorystream
            Dim memstream As New MemoryStream
            xmlDoc.Save(memstream)
            ' Rewound so the caller reads from the start; the caller owns and disposes the stream.
            memstream.Position = 0
            Return New Tuple(Of Stream, String, String)(memstream, _fileName, "text/xml")
        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary> Creating the Purchase Order Amendment file, no XSD or XML comes with the method
    ''' 
    ''' </summary>
    ''' <param name="despatchId">The linked despatch to base the file off of.</param>
    ''' <returns></returns>
    Public Function ExportPOAFile(ByVal despatchId As Integer) As IMethodResult Implements IDespatchPOAExport.ExportPOAFile
        Try
            Dim exportDs As New DataSet ' select the despatches that need to be exported
            Dim errMsg As String = ""
            Dim xmlDoc As XDocument
            ' An id of zero or less counts as success with nothing written.
            If despatchId <= 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            InitializeEDI(despatchId)
            Dim oDespatch As New Despatch(_sysArgs)
            ' this is merely a way of retrieving data from the Despatch object such as the TransportCost so for convenience
            ' the ID is not being checked - look at the method which retrieves and totals the transport cost when there
            ' is more than one despatch for an order
            Dim result As IMethodResult = oDespatch.OpenRecord(_despatchId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If
            Dim ads As List(Of EntityAddress) = oDespatch.SourceFacility.Entity.EntityAddresss
            If ads.Count > 0 Then
                _firstAddressId = CStr(ads?.Where(Function(x) x.EntityAddressTypeId = Registry.AppReg(_sysArgs).DefaultDespatchAddressType).First.ID)
            End If
            If String.IsNullOrEmpty(_exportPath) Then
                Throw New Exception("Please set the B2Be export file path")
            End If
            ' Ensures a trailing backslash before the folder check.
            If Microsoft.VisualBasic.Right(_exportPath, 1) <> "\" Then
                _exportPath &= "\"
            End If
            If Not Directory.Exists(_exportPath) Then
                Throw New Exception(String.Format("Unable to locate file path {0}", _exportPath))
            End If
            ' Incremented before fetching so the file name carries the new version. Only the two
            ' data failures below undo it; errors while building or uploading keep the increment.
            Call IncrementEDIVersionNumber(despatchId)
            ' fetch the data from the database
            exportDs = FetchExportData(errMsg)
            If exportDs Is Nothing Then
                IncrementEDIVersionNumber(despatchId, True)
                Throw New Exception(String.Format("Error fetching data: {0}", errMsg))
            End If
            If exportDs.Tables.Count = 0 OrElse exportDs.Tables(0).Rows.Count = 0 Then
                IncrementEDIVersionNumber(despatchId, True)
                Throw New Exception("No data returned for export.")
            End If
            ' this needs to return the filename without altering or changing the despatchid as it might change version number
            SetFileNameFromDespatchId(despatchId)
            xmlDoc = CreateXmlFile(exportDs)
            ' upload the file to the server
            UploadFile(xmlDoc, errMsg)
            ' With freight EDI export enabled the consignment flag is left for that process.
            If _enableFreightEdiExport = False Then Call SetRecordToExported(despatchId)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.[Error], ex.Message)
        End Try
    End Function
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Loads the B2Be export settings and order-level values into fields; every later step depends
    ''' on this having run first. For a single-invoice customer all despatches on the order must
    ''' already be exported. When there is more than one, _despatchId moves to the first despatch
    ''' and transport costs are summed, e.g. 120 + 80 gives "200".
    ''' </summary>
    Private Sub InitializeEDI(ByVal despatchId As Integer)
        Dim oDespatchRetrieved As New Despatch(_sysArgs)
        _despatchId = despatchId
        Dim eef As New EdiExportFormat(_sysArgs)
        If eef.OpenRecord(EdiExportFormat.EdiExportFormatIndex.B2BeExport).Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Error opening EDI Export Format for B2Be.")

        Dim result As IMethodResult = oDespatchRetrieved.OpenRecord(despatchId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Error opening selected despatch - {0}", result.ErrorMessage))
        End If
        result = Nothing

        _generateSingleInvoice = oDespatchRetrieved.Order.Customer.GenerateSingleSalesInvoice
        _despatches = oDespatchRetrieved.Order.Despatches
        _customerGroupID = oDespatchRetrieved.Order.Customer.CustomerGroupId
        _marketerID = oDespatchRetrieved.Order.MarketerId
        If _generateSingleInvoice Then
            With oDespatchRetrieved
                result = .OpenRecord(despatchId)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Error opening selected despatch - {0}", result.ErrorMessage))
                End If
                result = Nothing
                result = ValidateDespatchesForOrder(.Order)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If
                result = Nothing
                _orderId = .OrderId
                If .Order.Despatches.Count > 1 Then _despatchId = CInt(.Order.Despatches.FirstOrDefault.ID)
                _transportCost = .Order.Despatches.Sum(Function(d) d.TransportCost).ToString
            End With
        Else
            _transportCost = oDespatchRetrieved.TransportCost.ToString
        End If
        With eef
            ' Target details come from the EDI export format record, not the registry.
            _server = .ExportUrl
            _username = .ExportUsername
            _password = .ExportPassword
            _exportPath = .ExportFolder
            _ediTestMode = .EdiTestMode
            _useSsl = .UseSsl
        End With
    End Sub
    ''' <summary>
    ''' With decrease set, this undoes one earlier increment. Only the save result is checked.
    ''' </summary>
    Private Sub IncrementEDIVersionNumber(ByVal despatchId As Integer, Optional decrease As Boolean = False)
        Dim result As IMethodResult = Nothing
        Dim oDespatch As New Despatch(_sysArgs)
        result = oDespatch.OpenRecord(despatchId)
        If decrease Then
            oDespatch.EdiVersionNumber -= 1
        Else
            oDespatch.EdiVersionNumber += 1
        End If
        result = oDespatch.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
        End If
        oDespatch = Nothing
    End Sub
    ''' <summary> This is being called when no need to increment the number
    ''' 
    ''' </summary>
    ''' <param name="despatchId"></param>
    Private Sub SetFileNameFromDespatchId(ByVal despatchId As Integer)
        Dim oDespatch As New Despatch(_sysArgs)
        Dim result = oDespatch.OpenRecord(despatchId) ' just a way of getting the order id
        Dim oOrder As New Order(_sysArgs)
        oOrder.OpenRecord(oDespatch.OrderId)
        SetFileName(oOrder.PoNumber, CStr(oDespatch.EdiVersionNumber))
    End Sub
    Private Sub SetFileName(poNumber As String, versionNumber As String)
        ' Strips separators and dots so the PO number cannot add a folder or an extension.
        ' Example: "AB/12.3" at version 2 gives "POA_AB123_2_yyMMddHHmmss.xml"; the timestamp is
        ' argument 0 but goes last.
        poNumber = poNumber.Replace("\", String.Empty).Replace("/", String.Empty).Replace(".", String.Empty)
        _fileName = String.Format("POA_{1}_{2}_{0:yyMMddHHmmss}.xml", Now, poNumber, versionNumber)
    End Sub
    Private Function FetchExportData(ByRef errMsg As String) As DataSet
        Dim exportDs As New DataSet(XML_HEADER_NAME)
        Dim exportDt As New DataTable
        ' #####################
        ' # retrieving header #
        ' #####################
        exportDt = FetchHeaderData(errMsg)
        ' Nothing propagates up with errMsg set by FetchTableFromDatabase.
        If exportDt Is Nothing Then
            Return Nothing
        Else
            ' set the table name then copy the table and add to the dataset
            ' remember that a copy is being used to ensure the original reference can be re-used
            exportDt.TableName = TABLE_HEADER_NAME
            ' A DataTable can belong to only one DataSet, so the copy is added, not the table
            ' itself.
            exportDs.Tables.Add(exportDt.Copy)
            ' #########################
            ' # retrieving order data #
            ' #########################
            exportDt = FetchPOLinesData(errMsg)
            If exportDt Is Nothing Then
                Return Nothing
            Else
                ' set the table name then copy the table and add to the dataset
                ' remember that a copy is being used to ensure the original reference can be re-used
                exportDt.TableName = TABLE_LINES_1_NAME
                exportDs.Tables.Add(exportDt.Copy)
                Return exportDs
            End If
        End If
    End Function
    Private Function FetchHeaderData(ByRef errMsg As String) As DataTable
        Dim where As String = ""
        Dim groupBy As String = ""
        Dim selectText As String = ""
        ' The header always filters on a single despatch, even in single-invoice mode, plus the
        ' chosen source address.
        Dim filterParams As List(Of IFilterParameter) = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        filterParams.Add(New FilterParameter(ViewName, "EntityAddressId", DbType.Int32, _firstAddressId))
        where = Data.CreateWhereFromArrayList(filterParams)
        selectText = "SELECT DISTINCT [PONumber], [POVersion], FORMAT([OrderDate], 'yyyy-MM-dd') [OrderDate], FORMAT([DispatchDate], 'yyyy-MM-dd') [RequiredByDate], [VendorCode], [CustomerCode], [CustomerAddressCode], [CustomerStreetNumber], [CustomerStreet], [CustomerSuburb], [CustomerCity], [CustomerState], [CustomerPostCode], [CustomerCountry], [CurrencyCode], [FXRate], [GSTRate], [Comment]" &
                    String.Format(" FROM [dbo].[{0}]", ViewName)
        Dim returnTbl = FetchTableFromDatabase(selectText, where, groupBy, filterParams, errMsg)
        ' The view's VendorCode is kept unless a marketer is set and a marketer-to-customer-group
        ' record matches.
        returnTbl = FetchVendorCodeData(returnTbl)
        Return returnTbl
    End Function
    Private Function FetchVendorCodeData(ByRef orderDt As DataTable) As DataTable
        If _marketerID > 0 Then
            Dim oMarketerToCustomerGroup As New MarketerToCustomerGroup(_sysArgs)
            With oMarketerToCustomerGroup
                Dim filterArgs = New MarketerToCustomerGroup.FilterArguments
                filterArgs.MarketerId("=") = _marketerID
                filterArgs.CustomerGroupId("=") = _customerGroupID
                Dim result = .OpenRecordByFilterArguments(filterArgs)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    For Each row In orderDt.Rows
                        row("VendorCode") = oMarketerToCustomerGroup.VendorNumber
                    Next
                End If
            End With
        End If
        Return orderDt
    End Function
    Private Function FetchPOLinesData(ByRef errMsg As String) As DataTable
        Dim where As String = ""
        Dim groupBy As String = ""
        Dim selectText As String = ""
        Dim filterParams As List(Of IFilterParameter)

        ' Only confirms the despatch opens. The exception is not caught in FetchExportData and
        ' reaches the caller's catch.
        Dim result As IMethodResult = New Despatch(_sysArgs).OpenRecord(_despatchId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Error opening selected despatch - {0}", result.ErrorMessage))
        End If
        result = Nothing
        ' Single-invoice customers get lines for the whole order. Quantities are summed per
        ' grouped product and price, e.g. 10 + 10 of one product at the same price gives one line
        ' of 20; a different unit price gives a separate line.
        If _generateSingleInvoice Then
            filterParams = BuildQueryArgs("OrderID", _orderId, ViewName)
        Else
            filterParams = BuildQueryArgs("DespatchID", _despatchId, ViewName)
        End If
        filterParams.Add(New FilterParameter(ViewName, "EntityAddressId", DbType.Int32, _firstAddressId))
        where = Data.CreateWhereFromArrayList(filterParams)
        selectText = "SELECT [ProductCode], [InternalProductCode], [GTIN], [UOM], SUM([Quantity]) AS Quantity, [UnitPrice], [ProductGSTApplicable]" &
                     String.Format(" FROM [dbo].[{0}]", ViewName)
        groupBy = " GROUP BY [ProductCode], [InternalProductCode], [GTIN], [UOM], [UnitPrice], [ProductGSTApplicable]"
        Return FetchTableFromDatabase(selectText, where, groupBy, filterParams, errMsg)
    End Function
    ''' <summary>
    ''' Returns Nothing with errMsg set on any database error. A query with no rows gives an empty
    ''' table instead.
    ''' </summary>
    Private Function FetchTableFromDatabase(selectText As String, whereText As String, groupByText As String, filterParams As List(Of IFilterParameter), ByRef errMsg As String) As DataTable
        Dim returnDt As New DataTable
        Try
            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, Nothing, filterParams, selectText, whereText, groupByText)
                Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function
    Private Function BuildQueryArgs(fieldName As String, fieldId As Integer, tableName As String) As List(Of IFilterParameter)
        Return New List(Of IFilterParameter) From {New FilterParameter(tableName, fieldName, DbType.Int32, fieldId)}
    End Function
    ''' <summary> Returning the complete XDocument to save to the file. Adding extra data to this point. 
    ''' 
    ''' </summary>
    ''' <param name="xmlDs"></param>
    ''' <returns></returns>
    Private Function CreateXmlFile(xmlDs As DataSet) As XDocument
        ' The header is written as a DataSet named PurchaseOrderAmendment, so the root element is
        ' that name with one POAHeader per row. Lines are appended as children of the root after
        ' the header elements.
        Dim xDoc As XDocument = XDocument.Parse(GetDatatableAsChildNodeXml(xmlDs.Tables(TABLE_HEADER_NAME), XML_HEADER_NAME))
        Dim header = xDoc.Elements().First
        ' Determining if adding the records to the XML File.
        Dim oDespatch As New Despatch(_sysArgs)
        oDespatch.OpenRecord(_despatchId)
        Dim oOrder As New Order(_sysArgs)
        If oOrder.OpenRecord(oDespatch.OrderId).Result = IMethodResult.MethodResultStatus.Success Then
            ' With a cancelled order, or when the order cannot be opened, the file carries the
            ' header only.
            If oOrder.OrderStatusId <> OrderStatus.OrderStatusIndex.Cancelled Then
                For Each docLine In GetDatatableXMLElements(xmlDs.Tables("POLine"))
                    header.Add(docLine)
                Next
            End If
        End If
        Return xDoc
    End Function
    Private Function GetDatatableAsChildNodeXml(dt As DataTable, nodeName As String) As String
        Dim writer As New StringWriter
        Dim newDs As New DataSet(nodeName)
        newDs.Tables.Add(dt.Copy)
        newDs.WriteXml(writer)
        Return writer.ToString()
    End Function
    Private Function GetDatatableXMLElements(dt As DataTable) As IEnumerable(Of XElement)
        Dim writer As New StringWriter
        dt.WriteXml(writer)
        ' Only the POLine child elements are returned; the wrapper element written around them is
        ' dropped.
        Dim xDoc As XElement = XElement.Parse(writer.ToString())
        Return xDoc.Elements()
    End Function
    Private Function UploadFile(ByVal xmlDoc As XDocument, ByRef errMsg As String) As Boolean
        ' GetFileName drops any directory part, so the file always lands directly in _exportPath.
        Dim filePath As String = Path.Combine(_exportPath, Path.GetFileName(_fileName))
        ' With no server set, the file is still saved locally before the error. ExportPOAFile then
        ' returns Error, skips the consignment flag and keeps the version increment.
        If String.IsNullOrEmpty(_server) Then
            If _exportPath.Length > 0 Then xmlDoc.Save(filePath)
            Throw New Exception(String.Format("Unable to upload file to FTP server - please enter the server details in settings"))
        End If
        ' save to EDI client folder on server - optional
        If _exportPath.Length > 0 Then xmlDoc.Save(filePath)
        ' FTP Code
        If _useWinscp AndAlso _useSftp Then
            If Not UploadFileUsingWinscp(filePath, errMsg) Then
                Throw New Exception(String.Format("Unable to upload file to server. MESSAGE - {0}", errMsg))
            End If

        Else
            Dim ftpServer As New Uri(_server)
            Dim xmlInBytes = ConvertXDocumentToByteArray(xmlDoc)
            If Not SendRequest(ftpServer, xmlInBytes, "application/json", "POST", errMsg) Then
                Throw New Exception(String.Format("Unable to POST file to server. MESSAGE - {0}", errMsg))
            End If
        End If
        Return True
    End Function
    ' FTP Code
    Private Function UploadFileUsingWinscp(filePath As String, ByRef errMsg As String) As Boolean
        Try
            ' Host and port come from the format's url (port 22 when it names none), and the file goes into the
            ' sign-in's start folder; the fingerprint comes from the PurchaseOrderFTPFingerPrint registry setting.
            Dim sftpUri = BusinessObjects.Util.ParseSFTPUri(_server)
            FtpFileUploader.UploadFileUsingSFTP(filePath, sftpUri.Host, _username, _password, String.Empty, False, sftpUri.Port, _sftpFingerprint)
            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function
    Private Function ConvertXDocumentToByteArray(xmlDoc As XDocument) As Byte()
        Dim POFileInBytes As Byte() = New Byte() {}
        ' The posted body has no XML declaration, unlike the file saved to disk.
        Dim xmlsetting As New XmlWriterSettings() With {
            .OmitXmlDeclaration = True,
            .Encoding = Encoding.UTF8
        }
        Using strm As New MemoryStream()
            Using xtw As XmlWriter = XmlWriter.Create(strm, xmlsetting)
                xmlDoc.WriteTo(xtw)
                ' The writer buffers its output, so without Flush the array would miss the tail of
                ' the document.
                xtw.Flush()
                POFileInBytes = strm.ToArray()
            End Using
        End Using
        Return POFileInBytes
    End Function
    Private Function SendRequest(uri As Uri, dataBytes As Byte(), contentType As String, method As String, ByRef responseMessage As String) As Boolean
        Dim success As Boolean = False
        Dim req As WebRequest = WebRequest.Create(uri)
        ' These ServicePointManager settings are process-wide and apply to every later request.
        ' With Expect100Continue off, the body is sent without waiting for a 100 response.
        ServicePointManager.UseNagleAlgorithm = False
        ServicePointManager.Expect100Continue = False

        ' Set the ContentType property of the WebRequest.
        req.ContentType = contentType
        ' Set the Method property of the request to Post.
        req.Method = method
        ' Get the request stream.
        req.ContentLength = dataBytes.Length
        Dim dataStream As Stream = req.GetRequestStream()
        ' Write the data to the request stream.
        dataStream.Write(dataBytes, 0, dataBytes.Length)
        ' Close the Stream object.
        dataStream.Close()

        ' Get the stream containing content returned by the server.
        Dim dataStreamReturn As Stream = req.GetResponse().GetResponseStream()
        ' Only status 200 counts as success. Error statuses make GetResponse throw a WebException,
        ' which reaches ExportPOAFile's catch.
        If DirectCast(req.GetResponse(), HttpWebResponse).StatusCode = HttpStatusCode.OK Then success = True
        ' Open the stream using a StreamReader for easy access.
        Dim reader As New StreamReader(dataStreamReturn)
        responseMessage = reader.ReadToEnd
        ' Clean up the streams.
        reader.Close()
        dataStreamReturn.Close()

        Return success
    End Function
    ''' <summary>
    ''' Returns None, not Success, when the customer does not use single invoicing. Returns Failure
    ''' when any despatch on the order is not yet exported.
    ''' </summary>
    Public Shared Function ValidateDespatchesForOrder(order As Order) As IMethodResult
        Dim errorMsg = ""
        Try
            With order
                If Not .Customer.GenerateSingleSalesInvoice Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.None)
                End If
                If .Despatches.Where(Function(d) Not d.Exported).Count > 0 Then
                    errorMsg += String.Format("Not all despatches for Order {0} have been finalised.{1}", .OrderNumber, vbNewLine)
                End If
                If Not String.IsNullOrEmpty(errorMsg) Then
                    Throw New Exception(errorMsg)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End With
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function
    ''' <summary> To handle the single invoices.
    ''' 
    ''' </summary>
    ''' <param name="despatchId"></param>
    Public Sub SetRecordToExported(despatchId As Integer)
        Dim opDespatch As New Despatch(_sysArgs)
        If _usePrimaryDispatch Then
            For Each despatchItem In _despatches
                If despatchItem.OpenRecord(CInt(despatchItem.ID)).Result <> IMethodResult.MethodResultStatus.Success Then
                    Exit Sub
                End If
                despatchItem.ConsignmentRequiresUpdate = True
                If despatchItem.SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then
                    Exit Sub
                End If
            Next
        Else
            With opDespatch
                If .OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Success Then
                    .ConsignmentRequiresUpdate = True
                    If .SaveRecord().Result = IMethodResult.MethodResultStatus.Success Then
                    End If
                End If
            End With
        End If
    End Sub
#End Region

End Class
