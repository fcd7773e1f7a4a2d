' Imports purchase orders from XML text stored on import-file records. ImportPurchaseOrders
' fetches the unprocessed records and passes each one to ImportPurchaseOrderFromDataRow. That
' method validates the XML, parses it into Header and POLines, and creates an order unless one
' already exists for the same PO number and customer. CreateOrder writes the order, its lines and
' a despatch inside one database transaction, and runs versioning and email notification only
' after the commit. GetCustomerId caches customer settings in fields that later steps read.
' Records are marked processed only after the order is created, and only then are their files
' moved to the archive folder.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports System.Xml
Imports System.IO
Imports System.Data.Common
Imports DorleZa.Interfaces

Public Class TrueCommercePOImport
    Implements IPurchaseOrderImport
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Collects success messages for the whole run; ImportPurchaseOrders joins them with new lines
    ''' to form the message of its result.
    ''' </summary>
    Public Property LogResults As New List(Of String)
    ''' <summary>
    ''' Set by SetupXMLClasses from the first HeaderRow element and holds the header of the file
    ''' currently being imported.
    ''' </summary>
    Private Property Header As TrueComPurchaseOrderXmlHelper.POHeader
    ''' <summary>
    ''' Holds the item rows of the current file; it is cleared before each parse and again after
    ''' CreateOrderLines has written the rows.
    ''' </summary>
    Private Property POLines As New List(Of TrueComPurchaseOrderXmlHelper.POLine)

    ''' <summary>
    ''' Set by GetCustomerId from the customer's default, falling back to the application default
    ''' when that is negative; CreateDespatch copies it onto the despatch.
    ''' </summary>
    Private transportcompanyId As Integer
    ''' <summary>
    ''' Holds the customer's OrderProductsByDefault flag; when true, CreateOrder saves the order a
    ''' second time with OnlyShowOrderProducts set.
    ''' </summary>
    Private showOrderedProductLines As Boolean = False
    ''' <summary>
    ''' Holds the customer group that GetCustomerGroupProduct uses to map the customer's product
    ''' codes to products.
    ''' </summary>
    Private _customerGroupId As Integer

    ''' <summary>
    ''' Holds the customer's payment terms text, which CreateOrder copies onto the new order.
    ''' </summary>
    Private _paymentTerms As String = String.Empty
    ''' <summary>
    ''' Holds the customer's order comment, which is used only when the PO header has no comment of
    ''' its own.
    ''' </summary>
    Private _customerComments As String = String.Empty

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Event ProcessSuccess(message As String) Implements IPurchaseOrderImport.ProcessSuccess
    Public Event ProcessError(result As IMethodResult) Implements IPurchaseOrderImport.ProcessError
    Public Function ImportPurchaseOrderFromFile(fileName As String) As IMethodResult Implements IPurchaseOrderImport.ImportPurchaseOrderFromFile
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' Errors are caught and raised through ProcessError rather than thrown, so the returned result
    ''' is Successful even when the run failed part-way.
    ''' </summary>
    Public Function ImportPurchaseOrders() As IMethodResult Implements IPurchaseOrderImport.ImportPurchaseOrders
        Try
            Dim defaultImportPO As String = Registry.AppReg(_sysArgs).DefaultPOEDIImportFolder
            Dim defaultArchivePO As String = Registry.AppReg(_sysArgs).DefaultPOEDIArchiveFolder
            Dim ediImport As New PurchaseOrderImportFile(_sysArgs)
            Dim filters As New PurchaseOrderImportFile.FilterArguments
            ' Limits the fetch to import-file rows whose Processed flag is False.
            filters.Processed("=") = False
            Dim dt As DataTable = ediImport.FetchUnprocessedFiles(filters, String.Empty)
            If dt.AsEnumerable.Count > 0 Then
                Dim filesToMove As New List(Of String)
                For Each fileRow As DataRow In dt.Rows
                    Dim filename As String = fileRow.Item("File Name")
                    ' Each row is imported independently. A failing row is reported by
                    ' ImportPurchaseOrderFromDataRow and left out of filesToMove, and the loop
                    ' carries on with the next row.
                    Dim result = ImportPurchaseOrderFromDataRow(fileRow)
                    If result.Result = IMethodResult.MethodResultStatus.Successful Then filesToMove.Add(filename)
                Next

                'If files were imported successfully then move them to archive
                If String.IsNullOrEmpty(defaultArchivePO) = False Then
                    ' Files are moved only when an archive folder is set. With no folder set,
                    ' successfully imported files stay in the import folder, although their
                    ' records are already marked processed.
                    For Each filename As String In filesToMove
                        File.Move($"{defaultImportPO}\{filename}", $"{defaultArchivePO}\{filename}")
                    Next
                    RaiseEvent ProcessSuccess($"{filesToMove.Count} file(s) have been archived.")
                Else
                    RaiseEvent ProcessSuccess("No Archive folder path has been set in App Settings.")
                End If
            Else
                RaiseEvent ProcessSuccess("No unprocessed purchase order files found")
            End If
        Catch ex As Exception
            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message))
        End Try
        ' This line is reached both after normal completion and after an exception was caught
        ' above.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful, String.Join(vbNewLine, Me.LogResults))
    End Function
    Public Function ProcessPendingOrderLines(importfleId As Integer) As IMethodResult Implements IPurchaseOrderImport.ProcessPendingOrderLines
        Throw New NotImplementedException
    End Function
    Public Function ProcessOrderlineFacilityCreation(orderlineData As DataTable) As IMethodResult Implements IPurchaseOrderImport.ProcessOrderlineFacilityCreation
        Throw New NotImplementedException
    End Function
    ''' <summary>
    ''' Turns any non-successful result into an exception, so that the caller's Try block skips all
    ''' remaining steps and reports the error message.
    ''' </summary>
    Private Sub CheckResult(result As IMethodResult) Implements IPurchaseOrderImport.CheckResult
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(result.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Opens the import-file record by ID and sets Processed to True. A processed record is no
    ''' longer returned by the unprocessed fetch in ImportPurchaseOrders.
    ''' </summary>
    Private Function UpdateImportFileRecord(fileId As Integer) As IMethodResult Implements IPurchaseOrderImport.UpdateImportFileRecord
        Try
            Dim purchaseOrderImportFile As New PurchaseOrderImportFile(_sysArgs)
            purchaseOrderImportFile.OpenRecord(fileId)
            purchaseOrderImportFile.Processed = True
            purchaseOrderImportFile.SaveRecord()
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Private Function ImportPurchaseOrderFromDataRow(ByVal fileRow As DataRow) As IMethodResult
        Try
            Dim result As IMethodResult
            ' Reads the raw XML text of the file from the row's "File XML" column.
            Dim xml = RadExtensions.NzStr(fileRow, "File XML")

            Dim document As New XmlDocument
            document.LoadXml(xml)
            Dim xmlHelper = New TrueComPurchaseOrderXmlHelper(_sysArgs, document)
            ' Validation must succeed before parsing; otherwise CheckResult throws and no order is
            ' attempted.
            result = xmlHelper.ValidateXml

            CheckResult(result)

            'Setup classes the old school way as we can add this to POXMLHelper if/when
            'we add more E Commerce classes
            result = SetupXMLClasses(document)
            CheckResult(result)

            'First we need to determine if we are creating a new order re-versioning an existing order.
            Dim order As New Order(_sysArgs)
            ' Looks up an existing order by PO number, customer and the current time. Any
            ' non-successful lookup, including not found, leads to a new order. The GetCustomerId
            ' call also fills the cached customer fields.
            If order.OpenRecordByPurchaseOrderNumber(Header.PONumber, GetCustomerId(Header.CustomerCode), Now).Result <> IMethodResult.MethodResultStatus.Successful Then
                result = CreateOrder()
            Else
                ' A PO that was already imported yields an error. The record is then not marked
                ' processed and the file is not archived, so it is fetched again on the next run.
                result = New MethodResult(IMethodResult.MethodResultStatus.Error, String.Format("Order has already been imported for {0}.", Header.PONumber))
            End If

            CheckResult(result)
            ' Reached only after the order was created. The result of marking the record processed
            ' becomes the result for this row.
            result = UpdateImportFileRecord(RadExtensions.NzInt(fileRow, "ID"))

            Return result
        Catch ex As Exception
            ' The error is both raised as an event and returned, so the caller can leave the file
            ' unarchived.
            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message))
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Opens the customer by its external code and caches the transport company, group, payment
    ''' terms, comment and ordered-product flag as side effects before returning the customer's ID.
    ''' </summary>
    Private Function GetCustomerId(customerCode As String) As Integer
        Dim customer As New Customer(_sysArgs)
        customer.OpenRecordByExternalCustomerCode(customerCode)
        transportcompanyId = customer.DefaultTransportCompanyId
        showOrderedProductLines = customer.OrderProductsByDefault

        ' If the customer default is -1 and the application default is 5, the despatch gets 5; if
        ' the application default is 0, the despatch keeps -1.
        If transportcompanyId < 0 AndAlso Registry.AppReg(_sysArgs).DefaultTransportCompany > 0 Then transportcompanyId = Registry.AppReg(_sysArgs).DefaultTransportCompany
        _customerGroupId = customer.CustomerGroupId
        _paymentTerms = customer.PaymentTerms.PaymentTermsText
        _customerComments = customer.OrderComment

        Return customer.ID
    End Function
    ''' <summary>
    ''' Every record is written through tran. An early Return or an exception before tran.Commit
    ''' leaves the transaction uncommitted when the Using block disposes the connection, so no
    ''' partial order is kept. Errors come back as an Error result rather than being thrown.
    ''' </summary>
    Private Function CreateOrder() As IMethodResult
        Try
            RaiseEvent ProcessSuccess($"Creating Order")

            Using Conn As DbConnection = _sysArgs.Db.CreateConnection

                Conn.Open()
                Dim tran = Conn.BeginTransaction

                Dim defaultCurrencyId As Integer = Registry.AppReg(_sysArgs, tran).DefaultCurrencyId
                ' A zero currency setting becomes -1, the same value used below for the order's
                ' other unset ids.
                If defaultCurrencyId = 0 Then defaultCurrencyId = -1

                ' Called again here, which refreshes the cached customer fields before they are
                ' read for the order and despatch.
                Dim customerId = GetCustomerId(Header.CustomerCode)

                Dim result As IMethodResult
                Dim newOrder As New Order(_sysArgs, tran)
                With newOrder
                    .AddNew()
                    .CustomerId = customerId
                    .OrderTypeId = OrderType.OrderTypeIndex.Sale
                    ' .OrderNumber is read again after SaveRecord to build the despatch reference
                    ' and the log messages.
                    .OrderNumber = "***NEW***"
                    .PoNumber = Header.PONumber
                    .OrderStatusId = OrderStatus.OrderStatusIndex.Current
                    .VersionNo = Header.POVersion
                    .OrderDate = Header.OrderDate
                    .FacilityId = -1
                    .PromotionId = -1
                    .MarketId = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs, tran).DefaultOrderMarketId
                    .MarketerId = -1
                    .WebPortalUserId = -1
                    .ShipmentTypeId = -1
                    .PortId = -1
                    .LoadPortId = -1
                    .ShippingCompanyId = -1
                    .VesselId = -1
                    .ContainerTypeId = -1
                    .CurrencyId = defaultCurrencyId
                    .ExchangeRate = 1
                    .Priced = Registry.AppReg(_sysArgs).PricedByDefault
                    ' Reads the payment method through .Customer, which depends on CustomerId
                    ' having been set above.
                    .PaymentMethodId = .Customer.CustomerPaymentMethodId
                    ' The required date equals the order date; CalculateDispatchDate counts back
                    ' from this value.
                    .RequiredDate = Header.OrderDate

                    ' A comment in the PO header wins; otherwise the customer's default order
                    ' comment is used.
                    .Comment = If(String.IsNullOrEmpty(Header.Comment), _customerComments, Header.Comment)
                    .PaymentTerms = _paymentTerms

                    result = .SaveRecord
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error saving Order: {result.ErrorMessage}")
                    End If

                    RaiseEvent ProcessSuccess($"Creating Order Lines...")
                    ' CreateOrderLines fills this dictionary with product quantities, and the
                    ' notification email reads it after the commit.
                    Dim productQuantities As New Dictionary(Of Product, Integer)
                    result = CreateOrderLines(.ID, customerId, defaultCurrencyId, tran, showOrderedProductLines, productQuantities)
                    CheckResult(result)

                    ' The flag is saved only after the lines exist, which needs a second save of
                    ' the same order.
                    If showOrderedProductLines Then
                        'note: OrderProducts will be showing. Lets update here as almost everything is setup.
                        .OnlyShowOrderProducts = showOrderedProductLines
                        result = .SaveRecord
                        CheckResult(result)
                    End If

                    RaiseEvent ProcessSuccess($"Creating Despatch...")
                    Dim despatchAddress As New EntityAddress(_sysArgs, tran)

                    ' Uses the customer's delivery address when its id is positive, otherwise the
                    ' entity's default despatch address. If neither is found, the exception thrown
                    ' below rolls back the whole order.
                    despatchAddress = If(.Customer.DeliveryAddressId > 0, .Customer.DeliveryAddress, .Customer.Entity.GetDefaultDespatchAddress)

                    If despatchAddress Is Nothing Then
                        Throw New ApplicationException("Unable to create despatch, no entity address found for customer " & .Customer.CustomerDescription)
                    End If
                    result = CreateDespatch(.ID, .OrderNumber, despatchAddress.ID, tran)
                    CheckResult(result)

                    RaiseEvent ProcessSuccess($"Successfully created Order {.OrderNumber} {vbNewLine}")
                    LogResults.Add($"Successfully created Order {.OrderNumber}")

                    'Commit before we try and send purchase order notifications
                    tran.Commit()

                    ' Versioning runs after the commit and outside the transaction. A failure is
                    ' reported through ProcessError but does not change the returned result.
                    If Registry.AppReg(_sysArgs).EnableOrderVersioning Then
                        RaiseEvent ProcessSuccess($"Creating Version...")
                        result = CreateOrderVersion(newOrder)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then RaiseEvent ProcessError(result)
                    End If
                    If Registry.AppReg(_sysArgs).SendPurchaseOrderNotification Then
                        Try
                            ' Detaches the committed transaction from the order before the email
                            ' manager reads it.
                            newOrder.SetDbTransaction(Nothing)
                            Dim purchaseOrderImportEmailManager As New PurchaseOrderImportEmailManager(_sysArgs, Header.POVersion)
                            purchaseOrderImportEmailManager.CreateMailMessage(newOrder, productQuantities, True)
                            purchaseOrderImportEmailManager.SendMailMessage()
                            ' Email failures are caught here, so the order still counts as
                            ' successfully created.
                            LogResults.Add($"Successfully sent PO email: {Now}")
                        Catch ex As Exception
                            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message))
                        End Try
                    End If

                End With
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reopens the order inside the same transaction, so it sees the order just saved. It then
    ''' picks the source facility and dispatch date and saves one despatch that is linked to the
    ''' order and address.
    ''' </summary>
    Private Function CreateDespatch(orderId As Object,
                                    orderNumber As String,
                                    entityAddressId As Integer,
                                    tran As DbTransaction) As IMethodResult

        Dim newDespatch As New Despatch(_sysArgs, tran)
        Dim result As IMethodResult

        Dim order As New Order(_sysArgs, tran)
        order.OpenRecord(orderId)

        Dim sourceFacilityId As Integer = order.Customer.DefaultSourceFacilityId

        ' When the customer has no default facility (-1), the app user "multiservices" takes the
        ' application's AutoPO default facility; any other user takes their own default facility.
        If sourceFacilityId = -1 Then sourceFacilityId = If(_sysArgs.AppUserName = "multiservices", Registry.AppReg(_sysArgs).AutoPODefaultFacilityId, Registry.UserReg(_sysArgs).UserDefaultFacilityId)

        Dim dispatchDate As Date
        ' For order types other than Sale or Transfer, dispatchDate keeps the default Date value.
        ' CreateOrder always sets Sale.
        If order.OrderTypeId = OrderType.OrderTypeIndex.Sale Then
            dispatchDate = CalculateDispatchDate(sourceFacilityId, entityAddressId, order.Customer.RegionId, order.RequiredDate, tran)
        ElseIf order.OrderTypeId = OrderType.OrderTypeIndex.Transfer Then
            dispatchDate = CalculateDispatchDate(sourceFacilityId, entityAddressId, order.Facility.RegionId, order.RequiredDate, tran)
        End If

        With newDespatch
            .AddNew()
            ' For an order number SO100 the despatch reference becomes "SO100/01".
            .DespatchRef = $"{orderNumber}/01"
            .DespatchDate = dispatchDate
            .OrderId = orderId
            .SourceFacilityId = sourceFacilityId
            .EntityAddressId = entityAddressId
            .FreightForwarderId = -1
            .Exported = False
            .LocalTransportCompanyId = transportcompanyId

            result = .SaveRecord
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error saving Despatch: {result.ErrorMessage}")
            End If
            Return result
        End With
    End Function

    Private Function CreateOrderVersion(order As Order) As IMethodResult
        Dim errorMessage As String = String.Empty
        Dim orderVersion = New OrderVersion(_sysArgs).CreateOrderVersion(order.ID, errorMessage, True)
        If String.IsNullOrEmpty(errorMessage) Then
            RaiseEvent ProcessSuccess($"Successfully created Order Number {orderVersion.OrderNumber} - Order Version {orderVersion.VersionNo} {vbNewLine}")
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error in creation of Order Version: {errorMessage}")
        End If
    End Function
    ''' <summary>
    ''' Derives the dispatch date by subtracting a lead time from requiredDate. For example, a
    ''' required date of the 10th with 3 freight days gives the 7th. The result is the current time
    ''' when no mode is enabled or when the lookup fails.
    ''' </summary>
    Private Function CalculateDispatchDate(facilityId As Integer,
                                          entityAddressId As Integer,
                                          regionId As Integer,
                                          requiredDate As Date,
                                          trans As DbTransaction) As DateTime
        Dim result As IMethodResult
        Dim dispatchDate As Date = Now
        Dim appreg = Registry.AppReg(_sysArgs)

        ' Freight times take precedence when both settings are enabled.
        If appreg.DispatchDateFromFreightTimes Then

            Dim entityAddress As New EntityAddress(_sysArgs, trans)
            Dim freightTime As New FreightTimes(_sysArgs, trans)
            Dim args As New FreightTimes.FilterArguments
            result = entityAddress.OpenRecord(entityAddressId)
            If result.Result = IMethodResult.MethodResultStatus.Successful Then
                ' The freight time is matched on the address's destination region and transport
                ' company together with the source facility.
                args.DeliveryRegionId("=") = entityAddress.DestinationRegionId
                args.FacilityId("=") = facilityId
                args.TransportCompanyId("=") = entityAddress.TransportCompanyId
                result = freightTime.OpenRecordByFilterArguments(args)
                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    dispatchDate = requiredDate.AddDays(freightTime.Days * -1)
                Else
                    Return Now
                End If
            Else
                Return Now
            End If
        ElseIf appreg.DispatchDateFromDeliveryDaysToRegion Then
            Dim deliveryDaysToRegion As New DeliveryDaysToRegion(_sysArgs, trans)
            Dim args As New DeliveryDaysToRegion.FilterArguments
            args.SourceFacilityId("=") = facilityId
            args.RegionId("=") = regionId
            result = deliveryDaysToRegion.OpenRecordByFilterArguments(args)
            If result.Result = IMethodResult.MethodResultStatus.Successful Then
                dispatchDate = requiredDate.AddDays(deliveryDaysToRegion.DeliveryDays * -1)
            Else
                Return Now
            End If
        Else
            Return dispatchDate
        End If

        Return dispatchDate
    End Function

    ''' <summary>
    ''' Writes one order line per POLines entry through the caller's transaction. The first failure
    ''' returns an Error without writing further lines, and CreateOrder then throws, so the earlier
    ''' lines are never committed.
    ''' </summary>
    Private Function CreateOrderLines(orderId As Integer,
                                      customerId As Integer,
                                      currencyId As Integer,
                                      tran As Object,
                                      ByRef hasOrderedProducts As Boolean,
                                      Optional ByRef productQuantities As Dictionary(Of Product, Integer) = Nothing) As IMethodResult
        ' Because the parameter is ByRef, the caller's dictionary receives the quantities; a new
        ' one is created only if none was passed.
        If productQuantities Is Nothing Then productQuantities = New Dictionary(Of Product, Integer)
        Try

            For Each orderline In POLines
                Dim result As IMethodResult
                Dim newOrderProductLine As New OrderLine(_sysArgs, tran)
                Dim product As New Product(_sysArgs, tran)
                ' The customer's product code is mapped through the customer group first, then
                ' through the product's external code; GetCustomerGroupProduct returns -1 when
                ' neither matches.
                result = product.OpenRecord(GetCustomerGroupProduct(_customerGroupId, orderline.ProductCode))
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error saving Order Lines: {result.ErrorMessage}")
                End If

                Dim newOrderLine As New OrderLine(_sysArgs, tran)

                With newOrderLine
                    .AddNew()
                    .OrderId = orderId
                    .ProductId = product.ID
                    .Quantity = orderline.Quantity
                    .OrderUnitTypeId = product.OrderUnitTypeId
                    .PricePerUnit = orderline.UnitPrice
                    .LineNumber = orderline.LineNumber

                    ' With UseOrderProductsV2, a product that is itself an order product just
                    ' flags its line. Any other product first gets a separate ordered-product line
                    ' for the same product and quantity, and that line is linked below.
                    If Registry.AppReg(_sysArgs, tran).UseOrderProductsV2 Then
                        If product.OrderProduct Then
                            .IsOrderedProduct = True
                        Else

                            Dim productToOrderProduct As New ProductToOrderProduct(_sysArgs, tran)
                            Dim args As New ProductToOrderProduct.FilterArguments

                            'Add an ordered product by default too
                            With newOrderProductLine
                                .AddNew()
                                .OrderId = orderId
                                .ProductId = product.ID
                                .Quantity = orderline.Quantity
                                .OrderUnitTypeId = product.OrderUnitTypeId
                                .PricePerUnit = orderline.UnitPrice
                                .IsOrderedProduct = True
                                .LineNumber = orderline.LineNumber

                                result = .SaveRecord
                                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                    Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error saving Ordered Order Lines: {result.ErrorMessage}")
                                End If

                                ' The product is mapped to itself as its own order product.
                                args.OrderProductId("=") = product.ID
                                args.ProductId("=") = product.ID

                            End With

                            With productToOrderProduct
                                ' The mapping is added only if it does not exist yet, so repeated
                                ' imports of the same product do not duplicate it.
                                If .RecordExists(args) = False Then
                                    .AddNew()
                                    .ProductId = product.ID
                                    .OrderProductId = product.ID

                                    result = .SaveRecord
                                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                        Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error saving Ordered Order Lines: {result.ErrorMessage}")
                                    End If
                                End If
                            End With

                        End If
                    End If

                    ' Links the line to the ordered-product line saved in this iteration; -1 is
                    ' stored when newOrderProductLine has no positive ID.
                    .OrderedProductOrderLineId = If(newOrderProductLine.ID > 0, newOrderProductLine.ID, -1)

                    result = .SaveRecord
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error saving Order Lines: {result.ErrorMessage}")
                    End If

                    ' Records the quantity of each line against its product for the notification
                    ' email.
                    productQuantities.Add(product, orderline.Quantity)

                End With
            Next

            ' Clearing after the write leaves no lines behind for the next file.
            POLines.Clear()

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the ProductId of the first customer-group definition that matches the code.
    ''' Otherwise it returns the product opened by external product code, or -1 when neither lookup
    ''' finds one. The filter reads the _customerGroupId field that GetCustomerId set.
    ''' </summary>
    Private Function GetCustomerGroupProduct(customergroupId As Integer, productCode As String) As Integer
        Dim args As New CustomerGroupProductDefinition.FilterArguments
        args.CustomerGroupId("=") = _customerGroupId
        args.CustomerProductNumber("=") = productCode

        Dim dt = New CustomerGroupProductDefinition(_sysArgs).ListAsDataTableWithProducts(args)

        If dt.Rows.Count > 0 Then
            Return (From s In dt.AsEnumerable Select CInt(s.Item("ProductId"))).First()
        Else
            'Try for main Product
            Dim product As New Product(_sysArgs)
            If product.OpenRecordByExternalProductCode(productCode).Result = IMethodResult.MethodResultStatus.Successful Then Return product.ID
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Converts the first HeaderRow node into Header and every ItemRow node into a POLine. Any
    ''' conversion error is returned as an Error result instead of being thrown.
    ''' </summary>
    Private Function SetupXMLClasses(document As XmlDocument) As IMethodResult
        Try
            Header = document.GetElementsByTagName("HeaderRow").Item(0)

            POLines.Clear()
            ' Rebuilds POLines in document order, so each line keeps the position it had in the
            ' file.
            For idx = 0 To (document.GetElementsByTagName("ItemRow").Count - 1)
                Dim x As TrueComPurchaseOrderXmlHelper.POLine = document.GetElementsByTagName("ItemRow").Item(idx)
                POLines.Add(x)
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try
    End Function

End Class
