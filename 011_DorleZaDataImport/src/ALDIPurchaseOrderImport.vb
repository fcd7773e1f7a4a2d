' Turns purchase order XML documents into sales orders with order lines and despatches.
' ImportPurchaseOrders walks the stored, unprocessed import-file rows. For each row it parses the
' XML into Header and POLines through SetupXMLClasses, creates or updates the matching order,
' marks the file processed and archives the successful files on FTP. ImportPurchaseOrderFromFile
' does the same for one file on disk and then records that file. Header, POLines and the customer
' fields filled by GetCustomerId are shared instance state, so SetupXMLClasses must run before any
' method that reads Header, and GetCustomerId must run before anything that reads the customer
' group, payment terms or transport company. Progress and failures are reported through the
' ProcessSuccess and ProcessError events and the LogResults list.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Xml
Imports System.Data.Common
Imports DorleZa.RegistryWrappers

''' <summary>
''' The fields below are overwritten for each document handled, so an instance holds state for the
''' document in progress, apart from LogResults and any POLines left uncleared.
''' </summary>
Public Class ALDIPurchaseOrderImport
    Implements IPurchaseOrderImport

    ''' <summary>
    ''' System arguments passed to every business object, registry lookup and database connection
    ''' this class creates.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Class-level ids. customerId is set only by CheckCustomerExists, and several methods declare
    ''' a local customerId that hides it. transportCompanyId is set by GetCustomerId and is the
    ''' fallback carrier in CreateDespatch when an address has none.
    ''' </summary>
    Dim customerId, transportCompanyId As Integer
    ''' <summary>
    ''' Customer group of the last customer loaded by GetCustomerId; FetchMarketerId and
    ''' GetCustomerGroupProduct filter on it.
    ''' </summary>
    Private _customergroupId As Integer
    ''' <summary>
    ''' Payment terms text of the last customer loaded by GetCustomerId; CreateOrder copies it onto
    ''' a new order.
    ''' </summary>
    Private _paymentTerms As String = String.Empty
    ''' <summary>
    ''' The customer's own order comment, which CreateOrder uses when the purchase order header has
    ''' no comment.
    ''' </summary>
    Private _customerComments As String = String.Empty

    ''' <summary>
    ''' When True, order lines are built through customer group product definitions and each new
    ''' despatch id is stamped onto the order's lines; when False, products are matched by external
    ''' product code.
    ''' </summary>
    Private _useorderProducts As Boolean
    ''' <summary>
    ''' When True, updates to an existing order set the order to Pending and park the incoming lines
    ''' as pending order lines, and new orders also get pending lines. It also makes
    ''' CreateOrUpdateOrderLines leave POLines in place so that CreatePendingOrderLines can read
    ''' them.
    ''' </summary>
    Private _usePendingOrderStatus As Boolean
    ''' <summary>
    ''' Chooses the status of newly created orders: Pending when True, Current otherwise.
    ''' </summary>
    Private _useAldiPendingOrderStatus As Boolean
    ''' <summary>
    ''' When True, the default order facility of each newly added order line is collected, so that
    ''' CreateDespatch creates one despatch per facility.
    ''' </summary>
    Private _facilityOnOrderline As Boolean

    ''' <summary>
    ''' ProcessSuccess carries progress text and ProcessError carries a failed result; errors caught
    ''' inside the import loop are reported here instead of stopping the run.
    ''' </summary>
    Public Event ProcessSuccess As IPurchaseOrderImport.ProcessSuccessEventHandler Implements IPurchaseOrderImport.ProcessSuccess
    Public Event ProcessError As IPurchaseOrderImport.ProcessErrorEventHandler Implements IPurchaseOrderImport.ProcessError

    ''' <summary>
    ''' Header of the document being processed, set by SetupXMLClasses; nearly every method reads
    ''' its PO number, version, customer code, currency or dates.
    ''' </summary>
    Private Property Header As B2bePurchaseOrderXmlHelper.POHeader
    ''' <summary>
    ''' Lines of the document in progress. SetupXMLClasses appends to this list, and it is emptied
    ''' only at the end of CreatePendingOrderLines and, when pending status is off, at the end of
    ''' CreateOrUpdateOrderLines. Lines left in it carry over into the next document parsed.
    ''' </summary>
    Private Property POLines As List(Of B2bePurchaseOrderXmlHelper.POLine) = New List(Of B2bePurchaseOrderXmlHelper.POLine)
    ''' <summary>
    ''' Success messages collected over the life of the instance; ImportPurchaseOrders returns them
    ''' joined by new lines, and nothing in the class clears the list.
    ''' </summary>
    Public Property LogResults As List(Of String) = New List(Of String)


    ''' <summary>
    ''' Reads the four feature flags once, so a registry change made afterwards does not reach an
    ''' existing instance.
    ''' </summary>
    Public Sub New(mSysArgs As ISystemArguments)
        Me.mSysArgs = mSysArgs

        With Registry.AppReg(mSysArgs)
            _useorderProducts = .UseOrderProducts
            _useAldiPendingOrderStatus = .UsePendingStatusForAldiImport
            _usePendingOrderStatus = .UsePendingStatusForPORevisions
            _facilityOnOrderline = .EnableFacilityOnOrderLine
        End With
    End Sub
    ''' <summary>
    ''' Processes every unprocessed stored import file, importing each row on its own so that one
    ''' failing file does not stop the others. Only files that imported successfully are handed to
    ''' the FTP archive step. The returned result is Successful on every path, including a caught
    ''' exception, so callers see failures only through ProcessError, and the result carries only
    ''' the LogResults text.
    ''' </summary>
    Function ImportPurchaseOrders() As IMethodResult Implements IPurchaseOrderImport.ImportPurchaseOrders
        Try
            Dim dt As DataTable
            Dim purchaseOrderImportFiles As New PurchaseOrderImportFile(mSysArgs)
            Dim orderFilter As New PurchaseOrderImportFile.FilterArguments
            ' Restricts the fetch to records whose Processed flag is False; UpdateImportFileRecord
            ' sets that flag once a file has imported, which keeps the file out of later runs.
            orderFilter.Processed("=") = False
            dt = purchaseOrderImportFiles.FetchUnprocessedFiles(orderFilter, String.Empty)

            If dt.AsEnumerable.Count > 0 Then
                Dim filePaths As New List(Of String)
                For Each row As DataRow In dt.Rows
                    ' Failures are caught inside ImportPurchaseOrderFromDataRow, which raises
                    ' ProcessError and returns Failed, so the loop moves on to the next row.
                    Dim result = ImportPurchaseOrderFromDataRow(row)
                    If result.Result = IMethodResult.MethodResultStatus.Successful Then
                        ' Failed files are not listed here, so they are not archived and their
                        ' records stay unprocessed.
                        filePaths.Add(row("File Name"))

                    End If
                Next
                With Registry.AppReg(mSysArgs)
                    ' With WinSCP enabled, this method does no archiving.
                    If Not .UseWinSCP Then
                        ' Archives the successfully imported files into an "Archive" folder under
                        ' the purchase order FTP directory, using the FTP connection settings from
                        ' the registry.
                        If Not FtpFileDownloader.ArchiveFiles(.PurchaseOrderFtpUrl,
                                                              .PurchaseOrderFtpDirectory,
                                                              "Archive",
                                                              .PurchaseOrderFtpUsername,
                                                              .PurchaseOrderFtpPassword,
                                                              filePaths,
                                                              .PurchaseOrderUseSSL, .UseWinSCP, .UseWinSCPSftp, .PurchaseOrderFTPFingerPrint, .UseWINSCPNoFTPSecure) Then
                            ' A failed archive is reported through ProcessError but does not
                            ' change the Successful result returned below.
                            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Failed, "Archiving Failed"))
                        End If
                    End If
                End With
            Else
                ' An empty fetch is not an error; it is reported as progress.
                RaiseEvent ProcessSuccess("No unprocessed purchase order files found")
            End If
        Catch ex As Exception
            ' Any exception raised here, for example by the fetch or the archive call, is reported
            ' as an event and then swallowed.
            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful, String.Join(vbNewLine, LogResults))
    End Function

    ''' <summary>
    ''' Marks one import file record as processed. OpenRecord and SaveRecord failures are turned
    ''' into exceptions by CheckResult and then caught, so the caller always gets a result object.
    ''' This is the last step of ImportPurchaseOrderFromDataRow, and its result decides whether the
    ''' file is archived.
    ''' </summary>
    Private Function UpdateImportFileRecord(fileId As Integer) As IMethodResult Implements IPurchaseOrderImport.UpdateImportFileRecord
        Try
            Dim importFile As New PurchaseOrderImportFile(mSysArgs)
            Dim result As IMethodResult

            result = importFile.OpenRecord(fileId)
            CheckResult(result)
            importFile.Processed = True
            result = importFile.SaveRecord()
            CheckResult(result)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Applies a stored purchase order revision that was held back as pending lines. The file's XML
    ''' is parsed again into Header and POLines. UpdateOrder(True, False) then takes the full-update
    ''' path, so the order returns to Current and its real lines are rebuilt without an email.
    ''' Finally, UpdatePendingOrderLines marks the pending lines up to this version as processed.
    ''' UpdateOrder opens its own connection and commits on its own.
    ''' </summary>
    Public Function ProcessPendingOrderLines(importFileId As Integer) As IMethodResult Implements IPurchaseOrderImport.ProcessPendingOrderLines
        Try
            Dim result As IMethodResult
            Using conn As DbConnection = mSysArgs.Db.CreateConnection
                conn.Open()
                Dim trans As DbTransaction = conn.BeginTransaction
                Dim importFile As New PurchaseOrderImportFile(mSysArgs)

                result = importFile.OpenRecord(importFileId)
                CheckResult(result)

                Dim document As New Xml.XmlDocument
                ' Parses the XML text stored on the import file record, not a file on disk.
                document.LoadXml(importFile.FileXml)

                result = SetupXMLClasses(document)
                CheckResult(result)
                importFile = Nothing
                ' processOrderUpdate True forces the branch that copies the header fields and
                ' writes real order lines even when pending status is enabled; sendMail False
                ' suppresses the notification email.
                result = UpdateOrder(True, False)
                CheckResult(result)
                trans.Commit()

                ' Runs after the order change has been committed, so a failure here leaves the
                ' order updated while its pending lines stay unprocessed.
                result = UpdatePendingOrderLines()
                CheckResult(result)

            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Adds a despatch for each facility in the given order line rows that the order does not
    ''' already ship from. Only the OrderId of the first row is read, so all rows are expected to
    ''' belong to one order; an empty table makes Rows(0) throw, which returns Failed. For example,
    ''' rows with facility ids 3, 3 and 7, on an order that already has a despatch from facility 3,
    ''' create one new despatch, from facility 7.
    ''' </summary>
    Public Function ProcessOrderlineFacilityCreation(orderlineData As DataTable) As IMethodResult Implements IPurchaseOrderImport.ProcessOrderlineFacilityCreation


        Try
            Dim result As IMethodResult
            Using conn As DbConnection = mSysArgs.Db.CreateConnection
                conn.Open()
                Dim trans As DbTransaction = conn.BeginTransaction


                Dim salesOrder As New Order(mSysArgs, trans)
                result = salesOrder.OpenRecord(orderlineData.Rows(0)("OrderId"))
                CheckResult(result)

                ' Grouping by FacilityId means a facility that appears on several lines leads to
                ' at most one CreateDespatch call.
                For Each groupFacilityOrderline In orderlineData.AsEnumerable.GroupBy(Function(fg) CInt(fg("FacilityId")))
                    ' Rebuilt from the order's current despatches for each facility group.
                    Dim facilityDespatches As List(Of Integer) = salesOrder.Despatches.Select(Function(f) f.SourceFacilityId).ToList

                    If Not facilityDespatches.Contains(groupFacilityOrderline.Key) Then
                        ' Passing the facility as orderlineFacilityId with no list makes
                        ' CreateDespatch build a one-item list from it, so each call creates a
                        ' single despatch.
                        result = CreateDespatch(salesOrder.ID, salesOrder.OrderNumber, trans, groupFacilityOrderline.Key)
                        CheckResult(result)
                    End If
                Next


                ' All new despatches for the order are committed together; a failure in any
                ' CreateDespatch call throws through CheckResult before this commit is reached.
                trans.Commit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Finds the order for the current Header and customer. It then flags as processed every
    ''' pending line of that order whose version is at or below the header's version and whose
    ''' deleted date lies after Now. For example, with header version 4, lines saved under versions
    ''' 2 and 4 are flagged, while a line saved under version 5 stays pending. Calling GetCustomerId
    ''' here also refreshes the shared customer fields.
    ''' </summary>
    Private Function UpdatePendingOrderLines() As IMethodResult
        Try
            Dim result As IMethodResult
            Dim customerId As Integer = GetCustomerId(Header.CustomerCode)
            Dim salesOrder As New Order(mSysArgs)
            result = salesOrder.OpenRecordByPurchaseOrderNumber(Header.PONumber, customerId, Now)
            CheckResult(result)

            Dim orderId As Integer = CInt(salesOrder.ID)

            Dim pendingOrdersFilter As New PendingPurchaseOrderLines.FilterArguments
            pendingOrdersFilter.OrderId("=") = orderId
            pendingOrdersFilter.Version("<=") = CInt(Header.POVersion)
            pendingOrdersFilter.DeletedDate(">") = Now
            Dim pendingOrders = (New PendingPurchaseOrderLines(mSysArgs)).ListAsPendingPurchaseOrderLines(pendingOrdersFilter)
            For Each pendingOrder In pendingOrders
                pendingOrder.Processed = True
                result = pendingOrder.SaveRecord()
                CheckResult(result)
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Imports one stored file row. The XML is first validated by B2bePurchaseOrderXmlHelper, then
    ''' parsed. An order is looked up by PO number and customer: any unsuccessful lookup, not only a
    ''' missing record, leads to CreateOrder, while a found order goes to UpdateOrder(False), which
    ''' parks the lines as pending when pending status is on. The file record is marked processed
    ''' only after the order step has succeeded.
    ''' </summary>
    Private Function ImportPurchaseOrderFromDataRow(fileRow As DataRow) As IMethodResult
        Try
            Dim result As IMethodResult
            Dim fileXmlString As String = NzStr(fileRow, "File XML")
            Dim document As New Xml.XmlDocument
            document.LoadXml(fileXmlString)

            Dim xmlHelper As New B2bePurchaseOrderXmlHelper(mSysArgs, document)
            result = xmlHelper.ValidateXml
            CheckResult(result)
            result = SetupXMLClasses(document)
            CheckResult(result)
            Dim checkOrder As New Order(mSysArgs)
            ' Runs before the order lookup because it also loads the customer group, payment terms
            ' and transport company that CreateOrder and CreateDespatch read.
            Dim customerId As Integer = GetCustomerId(Header.CustomerCode)
            result = checkOrder.OpenRecordByPurchaseOrderNumber(Header.PONumber, customerId, Now)
            If Not result.Result = IMethodResult.MethodResultStatus.Successful Then
                result = CreateOrder()
            Else
                result = UpdateOrder(False)
            End If
            CheckResult(result)
            ' Marking the file processed is the last step, and its result becomes this row's
            ' result.
            Return UpdateImportFileRecord(NzInt(fileRow, "ID"))

        Catch ex As Exception
            ' The error is both raised as an event and returned, so the caller leaves this file
            ' out of archiving.
            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try


    End Function


    ''' <summary>
    ''' Returns Nothing when the path does not exist, which ImportPurchaseOrderFromFile reports as
    ''' being unable to open the file. Load errors are re-thrown as a plain Exception that carries
    ''' only the original message.
    ''' </summary>
    Private Function ReadFile(filePath As String) As XmlDocument
        If Not FileIO.FileSystem.FileExists(filePath) Then Return Nothing

        Try
            Dim document As New Xml.XmlDocument

            Dim stream As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
            document.Load(stream)
            Return document

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Sets Header from the first POHeader element and appends every POLine element, in document
    ''' order, to POLines by casting the nodes to the helper's types. Any exception, such as a
    ''' failed cast, becomes a Failed result that callers pass to CheckResult. Because the method
    ''' appends, POLines must be empty before a new document is parsed if the order is to receive
    ''' only that document's lines.
    ''' </summary>
    Private Function SetupXMLClasses(document As XmlDocument) As IMethodResult
        Try


            Header = CType(document.GetElementsByTagName("POHeader").Item(0), B2bePurchaseOrderXmlHelper.POHeader)

            For i As Integer = 0 To document.GetElementsByTagName("POLine").Count - 1
                Dim xmlLine = CType(document.GetElementsByTagName("POLine").Item(i), B2bePurchaseOrderXmlHelper.POLine)
                POLines.Add(xmlLine)
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Turns every status other than Successful, including NoRecords and INVALID, into an exception
    ''' carrying the result's error message; callers rely on their own Try/Catch to turn that
    ''' exception back into a Failed result or an event.
    ''' </summary>
    Private Sub CheckResult(result As IMethodResult) Implements IPurchaseOrderImport.CheckResult
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

    End Sub

    ''' <summary>
    ''' Creates a new sales order from Header and POLines in one transaction. The order record, its
    ''' lines, any pending lines and its despatches are all saved before the commit, and an early
    ''' Failed return leaves the transaction uncommitted when the connection is disposed. Order
    ''' versioning and the notification email run after the commit, so they cannot undo the order; a
    ''' versioning failure still makes the method return Failed, while an email failure is only
    ''' reported through ProcessError.
    ''' </summary>
    Private Function CreateOrder() As IMethodResult

        Try
            Dim result As IMethodResult
            RaiseEvent ProcessSuccess(String.Format("Creating Order"))
            Using conn As DbConnection = mSysArgs.Db.CreateConnection
                conn.Open()
                Dim trans As DbTransaction = conn.BeginTransaction

                Dim currencyId As Integer = GetCurrencyId(Header.CurrencyCode)
                ' Must run here, before FetchMarketerId and the payment terms and comment
                ' assignments below, because it loads the customer group, terms and comment into
                ' the shared fields those lines read.
                Dim customerId As Integer = GetCustomerId(Header.CustomerCode)
                Dim salesOrder As New Order(mSysArgs, trans)

                With salesOrder
                    .AddNew()

                    .CustomerId = customerId
                    .OrderTypeId = OrderType.OrderTypeIndex.Sale
                    .OrderNumber = "***NEW***"
                    .PoNumber = Header.PONumber

                    '' If use pending status set the order status as pending
                    .OrderStatusId = If(_useAldiPendingOrderStatus, OrderStatus.OrderStatusIndex.Pending, OrderStatus.OrderStatusIndex.Current)
                    ''varsion number of the po
                    .VersionNo = CInt(Header.POVersion)
                    .OrderDate = Header.OrderDate
                    ' -1 is stored in each reference that an imported order does not set; the
                    ' market and marketer lookups below fall back to -1 in the same way.
                    .FacilityId = -1
                    .PromotionId = -1
                    ' The registry default market is used only when it is a positive id; zero or
                    ' less stores -1.
                    .MarketId = If(Registry.AppReg(mSysArgs, trans).DefaultOrderMarketId > 0,
                                    Registry.AppReg(mSysArgs, trans).DefaultOrderMarketId, -1)
                    ' The marketer comes from the link between the customer group and
                    ' Header.VendorCode.
                    .MarketerId = FetchMarketerId(Header.CustomerCode)

                    .WebPortalUserId = -1
                    .ShipmentTypeId = -1
                    .PortId = -1
                    .LoadPortId = -1
                    .ShippingCompanyId = -1
                    .VesselId = -1
                    .ContainerTypeId = -1

                    .CurrencyId = currencyId
                    ' A zero FX rate in the header is stored as 1, so 0 becomes 1 while 1.25 stays
                    ' 1.25.
                    .ExchangeRate = CDec(If(Header.FXRate = 0, 1, Header.FXRate))
                    .Priced = Registry.AppReg(mSysArgs).PricedByDefault
                    ' Read through the customer assigned above, so CustomerId must be set first.
                    .PaymentMethodId = .Customer.CustomerPaymentMethodId
                    .RequiredDate = Header.RequiredByDate
                    ' The header comment takes priority; an empty one falls back to the customer's
                    ' order comment loaded by GetCustomerId.
                    .Comment = If(String.IsNullOrEmpty(Header.Comment), _customerComments, Header.Comment)

                    .PaymentTerms = _paymentTerms

                    result = .SaveRecord(False)

                    ' Returning here, inside the Using block, disposes the connection with the
                    ' transaction uncommitted, so nothing of this order is kept.
                    If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Order: {0}", result.ErrorMessage))
                    RaiseEvent ProcessSuccess(String.Format("Creating Order Lines..."))
                    'get the count of the unique order lines
                    Dim productQuantities = New Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities)(New ProductComparer)

                    ''get the list of orderlinFacilityIds
                    Dim orderlineFacilityIds As New List(Of Integer)

                    ' orderlineFacilityIds comes back filled with the product default facilities
                    ' when facility-on-orderline is enabled, and it is then handed to
                    ' CreateDespatch.
                    result = CreateOrUpdateOrderLines(.ID, customerId, currencyId, trans, productQuantities, orderlineFacilityIds)
                    CheckResult(result)

                    ' With pending status on, CreateOrUpdateOrderLines has left POLines intact, so
                    ' the same lines are saved again here as pending lines. A separate dictionary
                    ' is passed, so these quantities do not reach the email.
                    If _usePendingOrderStatus Then
                        RaiseEvent ProcessSuccess(String.Format("Creating Pending Orderlines..."))
                        'create pending orderlines
                        result = CreatePendingOrderLines(.ID, customerId, currencyId, trans, New Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities))
                        CheckResult(result)
                    End If
                    RaiseEvent ProcessSuccess(String.Format("Creating Despatch..."))
                    ' An empty facility list makes CreateDespatch use the customer's or a default
                    ' facility; a filled list gives one despatch per listed facility.
                    result = CreateDespatch(.ID, .OrderNumber, trans, orderlineFacilityIds:=orderlineFacilityIds)
                    CheckResult(result)

                    RaiseEvent ProcessSuccess(String.Format("Successfully created Order {0} {1}", .OrderNumber, vbNewLine))
                    LogResults.Add(String.Format("Successfully created Order {0}", .OrderNumber))

                    ' The order, its lines, any pending lines and its despatches are committed
                    ' together.
                    trans.Commit()
                    If Registry.AppReg(mSysArgs).EnableOrderVersioning Then
                        RaiseEvent ProcessSuccess(String.Format("Creating Version..."))
                        ' Runs after the commit, so a failure here returns Failed even though the
                        ' order is already saved.
                        result = CreateOrderVersion(salesOrder)
                        CheckResult(result)
                    End If

                    If Registry.AppReg(mSysArgs).SendPurchaseOrderNotification Then
                        Try
                            ' The transaction has been committed, so it is detached from the order
                            ' before the mailer reads from it.
                            salesOrder.SetDbTransaction(Nothing)
                            Dim mailer As New PurchaseOrderImportEmailManager(mSysArgs, Header.POVersion)
                            ' True marks the email as describing a new order; UpdateOrder passes
                            ' False.
                            mailer.CreateMailMessage(salesOrder, productQuantities, True)
                            mailer.SendMailMessage()
                            LogResults.Add(String.Format("Successfully sent PO email: {0}", Date.Now))
                        Catch ex As Exception
                            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
                        End Try

                    End If

                End With
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Picks the address a despatch would use: the customer's delivery address when its id is
    ''' positive, otherwise the entity's default despatch address. Any failure, including no address
    ''' being found, yields -1.
    ''' </summary>
    Private Function FetchEntityAddressId(salesOrder As Order, tran As DbTransaction) As Integer
        Try
            Dim addressRecord As New EntityAddress(mSysArgs, tran)


            Dim addressForDespatch As EntityAddress = If(salesOrder.Customer.DeliveryAddressId > 0,
                                                        salesOrder.Customer.DeliveryAddress,
                                                        salesOrder.Customer.Entity.GetDefaultDespatchAddress)

            If addressForDespatch Is Nothing Then Throw New ApplicationException("Unable to create despatch, no entity address found for customer " & salesOrder.Customer.CustomerDescription)

            Return addressForDespatch.ID
        Catch ex As Exception
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Returns the marketer linked to the current customer group and the header's vendor code, or
    ''' -1 when no link exists. _customergroupId must already have been set by GetCustomerId.
    ''' </summary>
    Private Function FetchMarketerId(customerCode As String) As Integer

        Dim filter As New MarketerToCustomerGroup.FilterArguments
        filter.CustomerGroupId("=") = _customergroupId
        filter.VendorNumber("=") = Header.VendorCode

        Dim marketerLink As New MarketerToCustomerGroup(mSysArgs)
        Dim result As IMethodResult = marketerLink.OpenRecordByFilterArguments(filter)

        If result.Result = IMethodResult.MethodResultStatus.Successful Then
            Return marketerLink.MarketerId
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Updates the existing order for the header's PO number and customer. With pending status on
    ''' and processOrderUpdate False, only the status changes, to Pending, and the incoming lines go
    ''' to pending order lines. In every other case the header fields are overwritten, the status
    ''' becomes Current and CreateOrUpdateOrderLines rebuilds the real order lines. All of this is
    ''' saved in one transaction, and the email is sent after the commit only when both the registry
    ''' setting and sendMail allow it.
    ''' </summary>
    Private Function UpdateOrder(processOrderUpdate As Boolean, Optional sendMail As Boolean = True) As IMethodResult

        Try
            Dim result As IMethodResult
            RaiseEvent ProcessSuccess(String.Format("Updating Order with Purchase Order Number {0}...", Header.PONumber))
            Using conn As DbConnection = mSysArgs.Db.CreateConnection
                conn.Open()
                Dim trans As DbTransaction = conn.BeginTransaction

                Dim currencyId As Integer = GetCurrencyId(Header.CurrencyCode)
                Dim customerId As Integer = GetCustomerId(Header.CustomerCode)

                Dim salesOrder As New Order(mSysArgs, trans)

                With salesOrder
                    result = .OpenRecordByPurchaseOrderNumber(Header.PONumber, customerId, Now)

                    ' No matching order ends the update with a Failed result before anything is
                    ' written.
                    If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order: {0}", result.ErrorMessage))

                    If _usePendingOrderStatus AndAlso Not processOrderUpdate Then
                        .OrderStatusId = OrderStatus.OrderStatusIndex.Pending
                    Else
                        .CustomerId = customerId
                        .VersionNo = CInt(Header.POVersion)
                        .OrderDate = Header.OrderDate
                        .CurrencyId = currencyId
                        .ExchangeRate = CDec(If(Header.FXRate = 0, 1, Header.FXRate))
                        .RequiredDate = Header.RequiredByDate
                        ' Unlike CreateOrder, the header comment is copied even when it is empty.
                        .Comment = Header.Comment
                        .OrderStatusId = OrderStatus.OrderStatusIndex.Current
                    End If

                    result = .SaveRecord(False)

                    ' Each despatch's ETA follows the new required-by date when the registry
                    ' setting asks for it.
                    If Registry.AppReg(mSysArgs).SetETAFromRequiredBy Then
                        For Each d In .Despatches
                            d.EstimatedArrivalDate = Header.RequiredByDate
                            d.SaveRecord()
                        Next
                    End If

                    ' The order's save result is checked only after the despatch ETA loop has run.
                    If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order: {0}", result.ErrorMessage))
                    ' Filled by whichever line method runs below and then handed to the email.
                    Dim productQuantities = New Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities)(New ProductComparer)

                    If _usePendingOrderStatus AndAlso Not processOrderUpdate Then
                        ' Pending lines receive the same dictionary, but every entry they add has
                        ' an original quantity of 0.
                        result = CreatePendingOrderLines(salesOrder.ID, customerId, currencyId, trans, productQuantities)
                    Else
                        result = CreateOrUpdateOrderLines(salesOrder.ID, customerId, currencyId, trans, productQuantities)

                    End If
                    CheckResult(result)

                    RaiseEvent ProcessSuccess(String.Format("Successfully updated Order {0} {1}", salesOrder.OrderNumber, vbNewLine))
                    ' The order fields, its lines and the despatch ETAs are committed together.
                    trans.Commit()

                    If Registry.AppReg(mSysArgs).SendPurchaseOrderNotification Then

                        If sendMail Then
                            Try
                                salesOrder.SetDbTransaction(Nothing)
                                Dim mailer As New PurchaseOrderImportEmailManager(mSysArgs, Header.POVersion)
                                mailer.CreateMailMessage(salesOrder, productQuantities, False)
                                mailer.SendMailMessage()
                            Catch ex As Exception
                                RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
                            End Try
                        End If
                    End If

                End With
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Saves each line of POLines as a pending order line for the order, matched by order and by a
    ''' "code - description" text built from the product found by external code. An existing pending
    ''' line with that text has its quantity replaced, its price refreshed, its version set and
    ''' Processed reset; otherwise a new one is added. Each line is also counted into
    ''' productQuantities with an original quantity of 0. POLines is emptied at the end, so this
    ''' method must be the last step that reads the parsed lines.
    ''' </summary>
    Private Function CreatePendingOrderLines(orderId As Integer, customerId As Integer, currencyId As Integer, tran As DbTransaction, ByRef productQuantities As Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities)) As IMethodResult
        Try
            Dim lineNumber As Int32 = 1
            Dim priceDate As DateTime = EmptyDateValue
            For Each line In POLines
                Dim lineProduct As New Product(mSysArgs, tran)
                Dim productCode As String = String.Empty

                Dim result As IMethodResult = lineProduct.OpenRecordByExternalProductCode(line.ProductCode)
                ' An unknown external product code aborts with Failed and leaves POLines
                ' uncleared.
                If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order Lines: {0}", result.ErrorMessage))

                'this code will look up the current product code from the product details
                productCode = String.Format("{0} - {1}", lineProduct.ProductCode, lineProduct.ProductDescription)

                Dim pendingOrderLine As New PendingPurchaseOrderLines(mSysArgs, tran)
                ' The OrderDate setting prices by the order date; any other setting prices by the
                ' required-by date.
                If Registry.AppReg(mSysArgs).ProductPricingDateFormat = ProductPricingDate.ProductPricingDateIndex.OrderDate Then
                    priceDate = Header.OrderDate
                Else
                    priceDate = Header.RequiredByDate
                End If
                With pendingOrderLine
                    Dim filters As New PendingPurchaseOrderLines.FilterArguments
                    filters.OrderId("=") = orderId
                    filters.ProductCode("=") = productCode
                    ' A match means an earlier revision of the same order already parked this
                    ' product.
                    If (.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Successful) Then
                        .ProductCode = productCode
                        ' The quantity is replaced, not added to, so the latest revision's
                        ' quantity stands.
                        .Quantity = line.Quantity
                        ' A unit price of zero in the file makes GetPricePerUnit look the price up
                        ' for the chosen price date.
                        .Price = If(line.UnitPrice = 0, GetPricePerUnit(customerId, lineProduct.Id, currencyId, priceDate), line.UnitPrice)
                        .Processed = False
                        .Version = Header.POVersion
                        result = .SaveRecord()
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order Lines: {0}", result.ErrorMessage))
                    Else
                        .AddNew()
                        .OrderId = orderId
                        .ProductCode = productCode
                        .Quantity = line.Quantity
                        .Price = If(line.UnitPrice = 0, GetPricePerUnit(customerId, lineProduct.Id, currencyId, priceDate), line.UnitPrice)
                        .Processed = False

                        ' lineNumber advances for every file line, matched or not, so new pending
                        ' lines keep their position in the file; for example, if the second of
                        ' three lines matches an existing row, the new rows get numbers 1 and 3.
                        .LineNumber = lineNumber
                        .Version = Header.POVersion
                        result = .SaveRecord()
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Order Lines: {0}", result.ErrorMessage))
                    End If

                End With

                ' Keyed by the file's unit price, so the same product at two prices makes two
                ' entries when the comparer tells them apart.
                Dim linekvp As New KeyValuePair(Of Product, Double)(lineProduct, line.UnitPrice)
                If productQuantities.ContainsKey(linekvp) Then
                    Dim pq As PurchaseOrderProductQuantities = productQuantities(linekvp)
                    pq.NewQuantity += line.Quantity
                Else
                    ' The original quantity is 0 because pending lines do not touch the order's
                    ' existing lines.
                    productQuantities.Add(linekvp, New PurchaseOrderProductQuantities(0, line.Quantity))
                End If
                lineNumber += 1
            Next
            ' Emptied here so that the next document parsed starts from an empty list.
            POLines.Clear()
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Creates despatches for an order, one per facility. A positive orderlineFacilityId overrides
    ''' the customer's default source facility. If the result is still -1, the default comes from
    ''' the registry for the "multiservices" user and from the user's own settings for anyone else.
    ''' A non-empty orderLineFacilityIds list takes precedence, and the single facility is then not
    ''' added to it. For each facility, an address and carrier are chosen, the despatch date is
    ''' derived and the despatch is saved. The result of the last save or line update is returned.
    ''' </summary>
    Private Function CreateDespatch(Id As Object, orderNumber As String, tran As DbTransaction, Optional orderlineFacilityId As Integer = -1, Optional orderLineFacilityIds As List(Of Integer) = Nothing) As IMethodResult
        Dim newDespatch As New Despatch(mSysArgs, tran)
        Dim result As IMethodResult

        Dim facilityId As Integer
        Dim salesOrder As New Order(mSysArgs, tran)
        salesOrder.OpenRecord(Id)
        'Fetch the customer and the facilityid
        facilityId = If(orderlineFacilityId > 0, orderlineFacilityId, salesOrder.Customer.DefaultSourceFacilityId)
        If facilityId = -1 Then facilityId = If(mSysArgs.AppUserName = "multiservices",
                                                    Registry.AppReg(mSysArgs).AutoPODefaultFacilityId,
                                                    Registry.UserReg(mSysArgs).UserDefaultFacilityId)

        If orderLineFacilityIds Is Nothing Then
            orderLineFacilityIds = New List(Of Integer)
        End If

        ' Only an empty list gets the single facility, so collected order line facilities replace
        ' the default. For example, an empty list with customer default 12 gives one despatch from
        ' 12, while a list of 4 and 9 gives despatches from 4 and 9 only.
        If orderLineFacilityIds.Count = 0 AndAlso Not orderLineFacilityIds.Contains(facilityId) Then
            orderLineFacilityIds.Add(facilityId)
        End If


        For Each facilityItem In orderLineFacilityIds
            Dim entityAddressIds As DataTable
            Dim entityAddressId As Integer
            Dim entityAddressTransportCompanyId As Integer = -1
            Dim addressRow As DataRow
            ' Addresses valid now for this customer at this facility, each row carrying an ID and
            ' a TransportCompanyId.
            entityAddressIds = salesOrder.Customer.Entity.FetchListofAddressIdsWithTransportCompany(Date.Now, salesOrder.CustomerId, facilityItem)

            If entityAddressIds.Rows.Count = 0 Then
                ' A facility with no valid address stops the whole call; the despatches already
                ' saved for earlier facilities are not committed, because every caller checks the
                ' result before its commit.
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Despatch: No Valid Addresses"))
            Else
                Dim deliveryAddressId As Integer = salesOrder.Customer.DeliveryAddressId
                ' The customer's delivery address is preferred when it is among the valid rows;
                ' otherwise the first row is used.
                If entityAddressIds.AsEnumerable.Select(Function(x) NzInt(x, "ID")).Contains(deliveryAddressId) Then
                    addressRow = entityAddressIds.AsEnumerable.Where(Function(x) NzInt(x, "ID") = deliveryAddressId).First
                Else
                    addressRow = entityAddressIds.AsEnumerable.First
                End If

            End If
            entityAddressId = NzInt(addressRow, "ID")
            entityAddressTransportCompanyId = NzInt(addressRow, "TransportCompanyId")
            ' A negative carrier on the address falls back to transportCompanyId, which holds the
            ' value from the most recent GetCustomerId call.
            If entityAddressTransportCompanyId < 0 Then entityAddressTransportCompanyId = transportCompanyId

            Dim dispatchDate As Date
            'Fetch Dispatch date
            If salesOrder.OrderTypeId = OrderType.OrderTypeIndex.Sale Then
                ' Sales orders use the customer's region and return orders use the order
                ' facility's region; any other order type keeps the Date default as its despatch
                ' date.
                dispatchDate = CalculateDispatchDate(facilityItem, entityAddressId, salesOrder.Customer.RegionId, salesOrder.RequiredDate, entityAddressTransportCompanyId, tran)
            ElseIf salesOrder.OrderTypeId = OrderType.OrderTypeIndex.ReturnOrder Then
                dispatchDate = CalculateDispatchDate(facilityItem, entityAddressId, salesOrder.Facility.RegionId, salesOrder.RequiredDate, entityAddressTransportCompanyId, tran)
            End If

            With newDespatch
                ' The same Despatch object is reset by AddNew for each facility.
                .AddNew()
                ' A fresh despatch reference is taken from the order for each despatch.
                .DespatchRef = salesOrder.GetNextDespatchRef(-1)
                .DespatchDate = dispatchDate
                .OrderId = Id
                .SourceFacilityId = facilityItem
                .EntityAddressId = entityAddressId
                .FreightForwarderId = -1
                .Exported = False
                .LocalTransportCompanyId = entityAddressTransportCompanyId
                ' The ETA is set from the header's required-by date when the registry asks for it,
                ' matching what UpdateOrder does for existing despatches.
                If Registry.AppReg(mSysArgs).SetETAFromRequiredBy Then
                    .EstimatedArrivalDate = Header.RequiredByDate
                End If

                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Despatch: {0}", result.ErrorMessage))

                'Once the Despatch is saved we can use the Id to update the product records
                If _useorderProducts Then
                    ' Stamps the new despatch id on the order's lines. With several facilities,
                    ' each pass sets every listed line, so the lines end up pointing at the last
                    ' despatch created.
                    result = UpdateOrderLinesWithDispatch(CInt(newDespatch.ID), salesOrder, tran)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updated orderlines for Despatch: {0}", result.ErrorMessage))

                End If


            End With

        Next

        Return result


    End Function

    ''' <summary>
    ''' Records a version of the saved order through OrderVersion; success is decided only by
    ''' whether errorMessage is still empty after the call.
    ''' </summary>
    Private Function CreateOrderVersion(salesOrder As Order) As IMethodResult
        Dim errorMessage As String = String.Empty

        Dim createdVersion = (New OrderVersion(mSysArgs)).CreateOrderVersion(salesOrder.ID, errorMessage, True)

        If String.IsNullOrEmpty(errorMessage) Then
            RaiseEvent ProcessSuccess(String.Format("Successfully created Order Number {0} - Order Version {1} {2}", createdVersion.OrderNumber, createdVersion.VersionNo, vbNewLine))
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error in creation of Order Version: {0}", errorMessage))
        End If

    End Function

    ''' <summary>
    ''' Works back from the required date. With freight times enabled, it subtracts the freight days
    ''' stored for the address's destination region, the facility and the carrier. Otherwise, with
    ''' delivery days to region enabled, it subtracts the delivery days for the source facility and
    ''' region. A missing record or a disabled setting yields Now. For example, a required date of
    ''' day 20 with 3 freight days gives day 17, keeping the required date's time of day.
    ''' </summary>
    Private Function CalculateDispatchDate(facilityId As Integer, entityAddressId As Integer, regionId As Integer, requiredDate As Date, addressTransportCompanyId As Integer, trans As DbTransaction) As DateTime
        Dim dt As DateTime = Now
        Dim r = Registry.AppReg(mSysArgs)
        'If FreightTimes are used we need to go calculate it these
        If r.DispatchDateFromFreightTimes Then
            Dim addressRecord As New EntityAddress(mSysArgs, trans)
            Dim freightTimeRecord As New FreightTimes(mSysArgs, trans)
            Dim tempFilterArgs As New FreightTimes.FilterArguments

            If (addressRecord.OpenRecord(entityAddressId).Result = IMethodResult.MethodResultStatus.Successful) Then
                tempFilterArgs.DeliveryRegionId("=") = addressRecord.DestinationRegionId
                tempFilterArgs.FacilityId("=") = facilityId
                tempFilterArgs.TransportCompanyId("=") = addressTransportCompanyId
                If (freightTimeRecord.OpenRecordByFilterArguments(tempFilterArgs).Result = IMethodResult.MethodResultStatus.Successful) Then
                    dt = requiredDate.AddDays(freightTimeRecord.Days * -1)
                Else
                    dt = Now
                End If

            Else
                dt = Now
            End If

            'Otherwise we use the delivery time to region
        ElseIf r.DispatchDateFromDeliveryDaysToRegion Then
            Dim deliveryDaysRecord As New DeliveryDaysToRegion(mSysArgs, trans)

            Dim tempFilterArgs As New DeliveryDaysToRegion.FilterArguments
            tempFilterArgs.SourceFacilityId("=") = facilityId
            tempFilterArgs.RegionId("=") = regionId

            If (deliveryDaysRecord.OpenRecordByFilterArguments(tempFilterArgs).Result = IMethodResult.MethodResultStatus.Successful) Then
                ' For example, a required date of day 20 with 2 delivery days gives day 18.
                dt = requiredDate.AddDays(deliveryDaysRecord.DeliveryDays * -1)
            Else
                dt = Now
            End If
        Else
            dt = Now
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Sets DespatchId on every line returned by OrderLinesWithOrderedLines and saves each one,
    ''' stopping at the first failed save; lines saved before that failure keep the new id.
    ''' </summary>
    Private Function UpdateOrderLinesWithDispatch(dispatchId As Integer, salesOrder As Order, tran As DbTransaction) As IMethodResult

        With salesOrder
            For Each lineItem In .OrderLinesWithOrderedLines
                lineItem.DespatchId = dispatchId
                Dim saveResult = lineItem.SaveRecord
                If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, saveResult.ErrorMessage)
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Looks up the currency by its code and returns the record's Id.
    ''' </summary>
    Private Function GetCurrencyId(currencyCode As String) As Integer
        Dim currencyRecord As New Currency(mSysArgs)
        currencyRecord.OpenRecordByCurrencyCode(currencyCode)
        Return currencyRecord.Id
    End Function

    ''' <summary>
    ''' Loads the customer by external code and returns its Id. As side effects, it refreshes
    ''' transportCompanyId, _customergroupId, _paymentTerms and _customerComments, so every caller
    ''' resets the shared customer state that later steps read. The carrier falls back to the
    ''' registry default only when the customer's value is negative and the default is positive: a
    ''' customer value of -1 with a default of 5 gives 5, while -1 with -1 leaves -1.
    ''' </summary>
    Private Function GetCustomerId(customerCode As String) As Integer
        Dim customerRecord As New Customer(mSysArgs)
        customerRecord.OpenRecordByExternalCustomerCode(customerCode)
        transportCompanyId = customerRecord.DefaultTransportCompanyId

        If transportCompanyId < 0 AndAlso Registry.AppReg(mSysArgs).DefaultTransportCompany > 0 Then
            transportCompanyId = Registry.AppReg(mSysArgs).DefaultTransportCompany
        End If

        _customergroupId = customerRecord.CustomerGroupId
        _paymentTerms = customerRecord.PaymentTerms.PaymentTermsText
        _customerComments = customerRecord.OrderComment
        Return customerRecord.Id
    End Function

    ''' <summary>
    ''' Resolves a unit price when the file gives none. It first tries the customer's price for the
    ''' product and currency in the pricing period that covers the date, then the product's default
    ''' sales price, and otherwise returns Nothing, which as a Decimal is 0. The date is whichever
    ''' price date the caller chose, the order date or the required-by date.
    ''' </summary>
    Private Function GetPricePerUnit(customerId As Integer, productId As Integer, currencyId As Integer, requiredByDate As DateTime) As Decimal
        Dim pricingPeriod As New CustomerPricingPeriod(mSysArgs)
        If (pricingPeriod.OpenRecordByRequiredByDate(requiredByDate).Result = IMethodResult.MethodResultStatus.Successful) Then
            Dim customerProductPrice As New CustomerProductPricing(mSysArgs)
            With customerProductPrice
                Dim filters As New CustomerProductPricing.FilterArguments
                filters.CustomerId("=") = customerId
                filters.ProductId("=") = productId
                filters.CurrencyId("=") = currencyId
                filters.CustomerPricingPeriodId("=") = CInt(pricingPeriod.Id)
                If (.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Successful) Then
                    Return customerProductPrice.Price
                Else
                    customerProductPrice = Nothing
                End If
            End With
        End If

        Dim lineProduct As New Product(mSysArgs)
        ' This product lookup runs when no pricing period covers the date or when the period has
        ' no price for this customer, product and currency.
        If lineProduct.OpenRecord(productId).Result = IMethodResult.MethodResultStatus.Successful Then
            Return lineProduct.DefaultSalesPrice
        Else
            lineProduct = Nothing
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rebuilds an order's lines from POLines. First, every existing line is zeroed in quantity, PO
    ''' quantity and price and saved, with its old quantity summed into orderlinePrice by product
    ''' and price. Each file line then either adds its quantity to the matching line for order,
    ''' product and unit type, or adds a new line. productQuantities collects the original and new
    ''' quantities for the email, and existing products missing from the file are added with a new
    ''' quantity of 0.
    ''' </summary>
    Private Function CreateOrUpdateOrderLines(ByRef orderId As Integer, customerId As Integer, currencyId As Integer, tran As Object, Optional ByRef productQuantities As Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities) = Nothing, Optional ByRef orderlineFacilityIds As List(Of Integer) = Nothing) As IMethodResult
        Dim result As IMethodResult

        ' Maps product and price to the summed quantity of the existing lines; that sum later
        ' becomes each product's original quantity.
        Dim orderlinePrice = New Dictionary(Of KeyValuePair(Of Product, Double), Decimal)(New ProductComparer)
        If productQuantities Is Nothing Then productQuantities = New Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities)(New ProductComparer)
        If orderlineFacilityIds Is Nothing Then orderlineFacilityIds = New List(Of Integer)


        Dim salesOrder As New Order(mSysArgs, CType(tran, DbTransaction))

        ' A negative orderId means the caller has no id yet, so the order is found by PO number
        ' and, because orderId is ByRef, the found id is written back.
        If orderId < 0 Then
            result = salesOrder.OpenRecordByPurchaseOrderNumber(Header.PONumber, customerId, Now())
            ' orderId was passed by reference so that a calling procedure
            ' can store the value for subsequent calls
            orderId = CInt(salesOrder.ID)
        Else
            result = salesOrder.OpenRecord(CObj(orderId))
        End If

        If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order Line: {0}", result.ErrorMessage))

        ' The next line number is a String; the lineNumber += 1 below converts it to a number and
        ' back, so "5" becomes "6".
        Dim lineNumber As String = salesOrder.GetNextLineNumber
        With salesOrder
            ' Without ordered products, all OrderLines are reset; with them, only
            ' OrderedProductLines are.
            If Not _useorderProducts Then
                For Each existingLine In .OrderLines
                    Dim kvp As New KeyValuePair(Of Product, Double)(existingLine.Product, existingLine.PricePerUnit)
                    If orderlinePrice.ContainsKey(kvp) Then
                        orderlinePrice(kvp) += existingLine.Quantity
                    Else
                        orderlinePrice.Add(kvp, existingLine.Quantity)

                    End If
                    ' Zeroing instead of deleting keeps the line, so a later file line for the
                    ' same product and unit type reopens it through the filter below and adds its
                    ' quantity starting from zero.
                    existingLine.Quantity = 0
                    existingLine.PoLineQuantity = 0
                    existingLine.PricePerUnit = 0
                    existingLine.SaveRecord()
                Next
            Else
                For Each existingLine In .OrderedProductLines
                    Dim kvp As New KeyValuePair(Of Product, Double)(existingLine.Product, existingLine.PricePerUnit)
                    If orderlinePrice.ContainsKey(kvp) Then
                        orderlinePrice(kvp) += existingLine.Quantity
                    Else
                        orderlinePrice.Add(kvp, existingLine.Quantity)

                    End If

                    existingLine.Quantity = 0
                    existingLine.PoLineQuantity = 0
                    existingLine.PricePerUnit = 0
                    existingLine.SaveRecord()


                Next
            End If

        End With
        Dim priceDate As DateTime
        Dim lineCount As Integer = 1

        For Each line In POLines
            If _useorderProducts Then
                Dim productLine As New OrderLine(mSysArgs, tran)
                Dim lineProduct As New Product(mSysArgs, tran)
                ' Products are resolved through the customer group's product definitions; when
                ' none matches, First throws, and the caller's Try returns Failed.
                lineProduct.OpenRecord(GetCustomerGroupProduct(_customergroupId, line.ProductCode))

                Dim orderedOrderline As New OrderLine(mSysArgs, tran)
                With orderedOrderline
                    Dim filters As New OrderLine.FilterArguments
                    filters.OrderId("=") = orderId
                    filters.ProductId("=") = CInt(lineProduct.Id)
                    filters.OrderUnitTypeId("=") = lineProduct.OrderUnitTypeId
                    ' A match is an existing line, zeroed above, which is reopened and topped up.
                    If (.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Successful) Then
                        .ProductId = lineProduct.Id
                        ' Adding rather than replacing sums several file lines for the same
                        ' product into one order line; for example, file lines of 4 and 6 give 10.
                        .Quantity += CDec(line.Quantity)
                        .PoLineQuantity += CDec(line.Quantity)
                        .OrderUnitTypeId = lineProduct.OrderUnitTypeId
                        .PricePerUnit = If(line.UnitPrice = 0, GetPricePerUnit(customerId, lineProduct.Id, currencyId, priceDate), line.UnitPrice)
                    Else
                        .AddNew()

                        .OrderId = orderId
                        .ProductId = lineProduct.Id
                        .Quantity = CDec(line.Quantity)
                        .PoLineQuantity = CDec(line.Quantity)
                        .OrderUnitTypeId = lineProduct.OrderUnitTypeId
                        .PricePerUnit = If(line.UnitPrice = 0, GetPricePerUnit(customerId, lineProduct.Id, currencyId, priceDate), line.UnitPrice)
                        ' In this branch, new lines are numbered by their position in the file,
                        ' starting at 1.
                        .LineNumber = CStr(lineCount)

                        ' A product not flagged OrderProduct also gets a companion line and a
                        ' product-to-order-product link from the product to itself, and the new
                        ' line points to the companion through OrderedProductOrderLineId.
                        If lineProduct.OrderProduct Then
                            .IsOrderedProduct = False
                        Else
                            Dim productToOrderProducts As New ProductToOrderProduct(mSysArgs, tran)
                            Dim productToOrderProductsFilters As New ProductToOrderProduct.FilterArguments

                            With productLine
                                .AddNew()

                                .OrderId = orderId
                                .ProductId = lineProduct.Id
                                .Quantity = CDec(line.Quantity)
                                .OrderUnitTypeId = lineProduct.OrderUnitTypeId
                                .PricePerUnit = CDec(line.UnitPrice)
                                .IsOrderedProduct = False
                                .LineNumber = CStr(lineCount)
                                result = .SaveRecord()
                                If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Ordered Order Lines: {0}", result.ErrorMessage))

                                productToOrderProductsFilters.OrderProductId("=") = CInt(lineProduct.Id)
                                productToOrderProductsFilters.ProductId("=") = CInt(lineProduct.Id)

                                With productToOrderProducts
                                    ' The link is created only when it is absent, so repeated
                                    ' imports do not duplicate it.
                                    If .RecordExists(productToOrderProductsFilters) = False Then
                                        .AddNew()
                                        .ProductId = lineProduct.Id
                                        .OrderProductId = lineProduct.Id
                                        result = .SaveRecord()
                                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Ordered Order Lines: {0}", result.ErrorMessage))
                                    End If
                                End With
                            End With
                        End If
                        ' Stores the companion line's id when it is positive; otherwise -1 is
                        ' stored.
                        .OrderedProductOrderLineId = If(CInt(productLine.ID) > 0, CInt(productLine.ID), -1)
                    End If

                    result = .SaveRecord()

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Order Lines: {0}", result.ErrorMessage))

                    Dim kvp As New KeyValuePair(Of Product, Double)(lineProduct, line.UnitPrice)

                    Dim origQty As Decimal = 0
                    ' The original quantity is the earlier quantity found for the same key, or 0
                    ' for a new product or price; for example, an old line of 10 at 2.50 and a
                    ' file line of 12 at 2.50 give original 10 and new 12.
                    If orderlinePrice.ContainsKey(kvp) Then
                        origQty = orderlinePrice(kvp)
                    End If


                    If productQuantities.ContainsKey(kvp) Then
                        Dim pq As PurchaseOrderProductQuantities = productQuantities(kvp)
                        pq.NewQuantity += line.Quantity
                        productQuantities(kvp).OriginalQuantity = CInt(origQty)
                    Else
                        productQuantities.Add(kvp, New PurchaseOrderProductQuantities(CInt(origQty), line.Quantity))

                    End If


                End With
                lineCount += 1
            Else
                Dim lineProduct As New Product(mSysArgs, tran)
                ' In this branch, products are matched by external product code; an unknown code
                ' aborts with Failed before later file lines are read.
                result = lineProduct.OpenRecordByExternalProductCode(line.ProductCode)
                If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order Lines: {0}", result.ErrorMessage))

                Dim productLine As New OrderLine(mSysArgs, tran)
                ' The price date is chosen per line from the registry's pricing-date setting: the
                ' order date for OrderDate, and the required-by date otherwise.
                If Registry.AppReg(mSysArgs).ProductPricingDateFormat = ProductPricingDate.ProductPricingDateIndex.OrderDate Then
                    priceDate = Header.OrderDate
                Else
                    priceDate = Header.RequiredByDate
                End If

                With productLine
                    Dim filters As New OrderLine.FilterArguments
                    filters.OrderId("=") = orderId
                    filters.ProductId("=") = CInt(lineProduct.Id)
                    filters.OrderUnitTypeId("=") = lineProduct.OrderUnitTypeId
                    If (.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Successful) Then
                        .ProductId = lineProduct.Id
                        .Quantity += CDec(line.Quantity)
                        .PoLineQuantity += CDec(line.Quantity)
                        .OrderUnitTypeId = lineProduct.OrderUnitTypeId
                        .PricePerUnit = If(line.UnitPrice = 0, GetPricePerUnit(customerId, lineProduct.Id, currencyId, priceDate), line.UnitPrice)
                        result = .SaveRecord()
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error updating Order Lines: {0}", result.ErrorMessage))
                    Else
                        .AddNew()
                        .OrderId = orderId
                        .ProductId = lineProduct.Id
                        .Quantity = CDec(line.Quantity)
                        .PoLineQuantity = CDec(line.Quantity)
                        .OrderUnitTypeId = lineProduct.OrderUnitTypeId
                        .PricePerUnit = If(line.UnitPrice = 0, GetPricePerUnit(customerId, lineProduct.Id, currencyId, priceDate), line.UnitPrice)
                        ' New lines take the product's default order facility.
                        .FacilityId = lineProduct.DefaultOrderFacilityId
                        ' Facilities are collected only for new lines whose default facility is
                        ' positive, and each only once, so CreateDespatch creates one despatch per
                        ' distinct facility.
                        If _facilityOnOrderline And lineProduct.DefaultOrderFacilityId > 0 AndAlso Not orderlineFacilityIds.Contains(lineProduct.DefaultOrderFacilityId) Then
                            orderlineFacilityIds.Add(lineProduct.DefaultOrderFacilityId)

                        End If
                        ' New lines in this branch continue from the order's next line number
                        ' rather than restarting at 1; only new lines advance it.
                        .LineNumber = lineNumber

                        result = .SaveRecord()
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error saving Order Lines: {0}", result.ErrorMessage))
                        lineNumber += 1
                    End If

                End With
                Dim kvp As New KeyValuePair(Of Product, Double)(lineProduct, line.UnitPrice)
                Dim origQty As Decimal = 0
                If orderlinePrice.ContainsKey(kvp) Then
                    origQty = orderlinePrice(kvp)
                End If
                If productQuantities.ContainsKey(kvp) Then
                    Dim pq As PurchaseOrderProductQuantities = productQuantities(kvp)
                    pq.NewQuantity += line.Quantity
                    productQuantities(kvp).OriginalQuantity = CInt(origQty)
                Else
                    productQuantities.Add(kvp, New PurchaseOrderProductQuantities(CInt(origQty), line.Quantity))
                End If

            End If

        Next
        ' With pending status on, POLines is kept so that CreatePendingOrderLines can reuse the
        ' same lines.
        If Not _usePendingOrderStatus Then
            POLines.Clear()
        End If


        'Add the remaining orderlines that have not been processed so far
        Dim processedProductIds As List(Of Integer) = productQuantities.Select(Function(y) CInt(y.Key.Key.ID)).ToList
        ' Existing products that no file line mentioned are added with a new quantity of 0, so the
        ' email data lists them as well; this check matches by product ID only, regardless of
        ' price. For example, an old line of 5 for a product missing from the file adds an entry
        ' with original 5 and new 0.
        For Each remainingOrderline As KeyValuePair(Of KeyValuePair(Of Product, Double), Decimal) In orderlinePrice.Where(Function(x) Not processedProductIds.Contains(CInt(x.Key.Key.ID)))
            productQuantities.Add(remainingOrderline.Key, New PurchaseOrderProductQuantities(CInt(remainingOrderline.Value), 0))
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Returns the product id defined for a customer product number in the current customer group;
    ''' First throws InvalidOperationException when no definition matches.
    ''' </summary>
    Private Function GetCustomerGroupProduct(customergroupId As Integer, productCode As String) As Integer
        Dim filters As New CustomerGroupProductDefinition.FilterArguments
        filters.CustomerGroupId("=") = _customergroupId
        filters.CustomerProductNumber("=") = productCode

        Dim customerProductDefinitions As New CustomerGroupProductDefinition(mSysArgs)
        Dim customerGroupProductDetails = customerProductDefinitions.ListAsDataTableWithProducts(filters)
        Return customerGroupProductDetails.AsEnumerable.Select(Function(s) CInt(s("ProductId"))).First
    End Function

    ''' <summary>
    ''' Records a file imported from disk as an import file record. When a record with the same PO
    ''' number, version and customer exists, it must not already be processed and no order may exist
    ''' for that PO number, or an exception is thrown; that record is then updated only if the
    ''' file's version is higher. When no such record exists, a new one is added. Records are saved
    ''' as Processed with the file's XML and name, so the unprocessed filter in ImportPurchaseOrders
    ''' does not pick them up.
    ''' </summary>
    Private Function CreatePurchaseOrderFileRecord(fileName As String) As IMethodResult
        Dim document = ReadFile(fileName)
        Dim file As New PurchaseOrderImportFile(mSysArgs)
        Dim customerId = GetCustomerId(Header.CustomerCode)

        Dim fileFilter As New PurchaseOrderImportFile.FilterArguments
        fileFilter.PurchaseOrderNumber("=") = Header.PONumber
        fileFilter.PurchaseOrderVersion("=") = CInt(Header.POVersion)
        fileFilter.CustomerId("=") = customerId
        Dim result As IMethodResult = file.OpenRecordByFilterArguments(fileFilter)

        ' Any lookup result other than NoRecords is treated as a found record.
        If Not result.Result = IMethodResult.MethodResultStatus.NoRecords Then
            If file.Processed Then Throw New Exception(String.Format("File has already been processed: {0}", fileName))
            Dim checkOrder As New Order(mSysArgs)
            result = checkOrder.OpenRecordByPurchaseOrderNumber(Header.PONumber, customerId, Now)
            If result.Result = IMethodResult.MethodResultStatus.Successful Then Throw New Exception(String.Format("There is already an Order from this Customer Group using this Purchase Order Number: {0}", fileName))
            ' Header is read again from the file just loaded before it is compared with the stored
            ' record.
            Header = CType(document.GetElementsByTagName("POHeader").Item(0), B2bePurchaseOrderXmlHelper.POHeader)

            ' Only a higher version from the file replaces the stored record's fields; an equal or
            ' lower version leaves the record unchanged.
            If Header.PONumber = file.PurchaseOrderNumber AndAlso Header.POVersion > file.PurchaseOrderVersion Then
                file.PurchaseOrderVersion = CInt(Header.POVersion)
                ' Keeps the part after the last backslash, so "in\po1.xml" gives "po1.xml".
                file.FileName = fileName.Split("\"c).Last
                file.FileXml = document.OuterXml
                file.Processed = True
                file.CustomerId = customerId
                file.PurchaseOrderRequiredDate = Header.RequiredByDate
                file.PurchaseOrderDate = Header.OrderDate
                result = file.SaveRecord()
                CheckResult(result)
            End If
        Else
            file.AddNew()
            file.PurchaseOrderNumber = Header.PONumber
            file.PurchaseOrderVersion = CInt(Header.POVersion)
            file.FileName = fileName.Split("\"c).Last
            file.FileXml = document.OuterXml
            file.Processed = True
            file.CustomerId = customerId
            file.PurchaseOrderRequiredDate = Header.RequiredByDate
            file.PurchaseOrderDate = Header.OrderDate
            result = file.SaveRecord()
            CheckResult(result)
        End If

        Return result
    End Function


    ''' <summary>
    ''' Checks that the header's customer exists and that its customer group's EDI number equals the
    ''' header's vendor code. It returns NoRecords or INVALID otherwise, which CheckResult in the
    ''' caller turns into an exception. On success, the customer's id is stored in the class-level
    ''' customerId.
    ''' </summary>
    Private Function CheckCustomerExists() As IMethodResult
        Try
            RaiseEvent ProcessSuccess(String.Format("Validating that Customer {0} exists", Header.CustomerCode))
            Dim customerRecord As New Customer(mSysArgs)
            If customerRecord.OpenRecordByExternalCustomerCode(Header.CustomerCode).Result <> IMethodResult.MethodResultStatus.Successful Then
                Return New MethodResult(IMethodResult.MethodResultStatus.NoRecords, String.Format("Customer with code {0} does not exist", Header.CustomerCode))
            ElseIf (customerRecord.CustomerGroup.EdiNumber <> Header.VendorCode) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.INVALID, String.Format("Vendor code {0} does not match the EDI Number of the Customer Group", Header.VendorCode))
            Else
                customerId = CInt(customerRecord.ID)
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Imports one XML file from disk by parsing it, checking the customer, creating a new order
    ''' and then recording the file. A missing file returns Failed without an event, and any other
    ''' failure raises ProcessError and returns Failed. On success, the result of
    ''' CreatePurchaseOrderFileRecord is returned.
    ''' </summary>
    Function ImportPurchaseOrderFromFile(fileName As String) As IMethodResult Implements IPurchaseOrderImport.ImportPurchaseOrderFromFile
        Dim result As String = String.Empty
        Dim importResult As IMethodResult
        Try
            RaiseEvent ProcessSuccess(String.Format("{0}Importing {1}", vbNewLine, fileName))
            Dim document As Xml.XmlDocument = ReadFile(fileName)
            ' ReadFile returns Nothing only when the path does not exist.
            If document Is Nothing Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Unable to open file at {0}", fileName))
            End If

            importResult = SetupXMLClasses(document)
            CheckResult(importResult)

            importResult = CheckCustomerExists()
            CheckResult(importResult)

            ' Unlike the stored-file path, no existing order is looked up first, so this path
            ' always creates a new order.
            importResult = CreateOrder()
            CheckResult(importResult)

            importResult = CreatePurchaseOrderFileRecord(fileName)
            CheckResult(importResult)
        Catch ex As Exception
            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

        Return importResult

    End Function

End Class
