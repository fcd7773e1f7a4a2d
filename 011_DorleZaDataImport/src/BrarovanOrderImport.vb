' Imports purchase-order files of one text format into the order system for one customer, inside a
' single database transaction. ImportOrderFile reads the file, uses the text before the first
' order marker to pick the customer's delivery address, then treats each later section as one
' order. It parses each order's header block into cleaned "Header:value" strings and reads the
' order status from them. New orders get an order row, one despatch and their order lines.
' Cancelled orders update an existing order. Any failure throws to the outer catch, so the commit
' is never reached, and the object-event cache started before the loop is dropped instead of
' committed.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Each ImportOrderFile call overwrites the customer, file name, status and address fields, and the
''' helper methods read them, so an instance should run one import at a time.
''' </summary>
Public Class BrarovanOrderImport
    Implements IOrderImport

#Region "Intializers"

    Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Parsed from the file's order-status field by GetOrderStatus; only NewOrder and
    ''' CancelledOrder lead to database changes.
    ''' </summary>
    Private Enum FileOrderStatus
        NewOrder = 0
        UpdatedOrder = 1
        CancelledOrder = 2
    End Enum

#End Region

#Region "Declarations"

    Private _sysArgs As ISystemArguments
    Private _customerId As Integer
    ''' <summary>
    ''' Set for each order in the loop before its lines are created; CreateOrderLines reads it to
    ''' decide whether untyped lines are added.
    ''' </summary>
    Private _orderStatus As FileOrderStatus
    Private _fileName As String
    ''' <summary>
    ''' Chosen once per file from the delivery section and used for every despatch created in that
    ''' file.
    ''' </summary>
    Private _entityAddressId As Integer

    Private Const _deliverToTag As String = "Deliver To"
    ''' <summary>
    ''' Used as the split pattern in Regex.Split; it has no regex special characters, so it matches
    ''' literally.
    ''' </summary>
    Private Const _orderTag As String = "START OF PURCHASE ORDER"
    Private Const _orderLinesTag As String = "Order Details"
    ''' <summary>
    ''' Marks where the line-item section ends inside each order's text; it survives the split
    ''' because only the start tag is consumed.
    ''' </summary>
    Private Const _endTag As String = "*** END OF PURCHASE ORDER"

#End Region


    ''' <summary>
    ''' orderIds receives the id of every order created or cancelled; the caller must pass an
    ''' existing list.
    ''' </summary>
    Public Function ImportOrderFile(ByVal filePath As String, ByVal customerId As Integer, ByRef orderIds As List(Of Integer)) As IMethodResult Implements IOrderImport.ImportOrderFile

        Dim errorMessage As String = String.Empty

        Try
            If Not File.Exists(filePath) Then
                Throw New Exception("Unable to locate selected file.")
            End If

            _customerId = customerId

            Dim fileText As String
            fileText = File.ReadAllText(filePath)

            If String.IsNullOrEmpty(fileText) Then Throw New Exception("No data could be read from the selected file.")

            ' The text after the last backslash is kept, e.g. "C:\in\po.csv": LastIndexOf gives 5,
            ' length 12, so Substring(6, 6) yields "po.csv"; with no backslash, LastIndexOf is -1
            ' and the whole path is kept.
            _fileName = filePath.Substring(filePath.LastIndexOf("\") + 1, (filePath.Length - filePath.LastIndexOf("\")) - 1)

            ' Element 0 is the text before the first order marker, which holds the delivery
            ' details; each later element is one order. If the marker never occurs, only element 0
            ' exists and no orders are processed.
            Dim orderInstanceStrings As List(Of String) = Regex.Split(fileText, _orderTag).ToList
            Dim deliveryInstance As String = orderInstanceStrings(0)

            ' Any failure inside GetEntityAddressId, including no "Deliver To" text or no
            ' addresses for the customer, comes back as 0, which the next check turns into the
            ' error.
            _entityAddressId = GetEntityAddressId(deliveryInstance)

            If _entityAddressId <= 0 Then Throw New Exception("Could not locate entity address for the selected file. Please check the file and try again.")

            '  get rid of first string - the delivery instance
            orderInstanceStrings.RemoveAt(0)

            ' The same transaction is handed to every business object below, so all orders,
            ' despatches and lines of the file are committed together or not at all.
            Using cn As DbConnection = _sysArgs.Db.CreateConnection

                Dim tran As DbTransaction = Nothing

                cn.Open()
                tran = cn.BeginTransaction

                ' Object events raised while saving are held in the cache until the commit; the
                ' catch drops them, so no events go out for an import whose changes are not
                ' committed.
                _sysArgs.ObjectEvents.CacheStart()

                For Each orderInstance As String In orderInstanceStrings
                    ' A file ending with the marker, or two markers in a row, yields an empty
                    ' section that is skipped.
                    If String.IsNullOrEmpty(orderInstance) Then Continue For

                    Dim orderDetailLines As List(Of String) = GetOrderDetailLines(orderInstance)

                    ' A missing or unknown status throws here and aborts the whole file, not just
                    ' this order.
                    _orderStatus = GetOrderStatus(orderDetailLines)

                    Select Case _orderStatus
                        Case FileOrderStatus.NewOrder
                            Dim createOrderResult As IMethodResult = CreateNewOrder(orderIds, orderInstance, orderDetailLines, tran)

                            If createOrderResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(createOrderResult.ErrorMessage)
                            End If

                        Case FileOrderStatus.CancelledOrder
                            Dim cancelOrderResult As IMethodResult = CancelOrder(orderIds, orderDetailLines, tran)

                            If cancelOrderResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(cancelOrderResult.ErrorMessage)
                            End If
                        Case FileOrderStatus.UpdatedOrder
                            ' One updated order in the file makes the whole import fail, including
                            ' orders processed before it.
                            Throw New Exception("This import file is for an updated order - order updating is not currently supported.")
                    End Select

                Next

                ' Reached only if every order succeeded; any exception above skips both the commit
                ' and the cache commit.
                tran.Commit()

                _sysArgs.ObjectEvents.CacheObjectTypeCommit()

            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            _sysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the id of the first customer address whose suburb appears in the delivery text, or 0
    ''' if none matches or anything throws.
    ''' </summary>
    Private Function GetEntityAddressId(ByVal deliveryText As String) As Integer
        Dim entityAddress As New BusinessObjects.EntityAddress(_sysArgs)
        Dim filters As New List(Of IFilterParameter)

        Dim entityAddressParams As New DataTable
        Dim entityAddressId As Integer = 0

        Try
            ' Only addresses whose deleted date is still in the future count, i.e. those not yet
            ' deleted.
            filters.Add(New FilterParameter("EntityAddress", "DeletedDate", DbType.DateTime, Now, ">"))
            filters.Add(New FilterParameter("EntityAddress", "EntityAddressId", DbType.Int32, -1, ">"))
            filters.Add(New FilterParameter("Customer", "CustomerId", DbType.Int32, _customerId, "="))

            ' get entity addresses from DB
            entityAddressParams = entityAddress.FetchCustomerEntityAddressData(filters)

            If entityAddressParams Is Nothing OrElse entityAddressParams.Rows.Count = 0 Then
                Throw New Exception("No entity address' found for the selected customer.")
            End If

            ' get actual delivery text instance, from <Deliver To> up to the end of the delivery string
            Dim deliveryTextInstanceStartingIndex As Integer = deliveryText.IndexOf(_deliverToTag)
            ' Text before "Deliver To" is ignored; the delivery text is uppercased so the suburb
            ' match below is case-insensitive. If the tag is missing, IndexOf gives -1, Substring
            ' throws and the catch returns 0.
            Dim deliveryTextInstanceEndingIndex As Integer = deliveryText.Length - 1
            Dim deliveryTextInstance As String
            deliveryTextInstance = deliveryText.Substring(deliveryTextInstanceStartingIndex, (deliveryTextInstanceEndingIndex - deliveryTextInstanceStartingIndex)).ToUpper

            ' get row with matching suburb
            Dim suburbs = From row In entityAddressParams
                          Select row.NzStr("Suburb")

            ' The first suburb in row order that occurs anywhere in the text wins, and Contains
            ' also matches inside longer words: suburb "Ash" matches text containing "ASHGROVE".
            For Each suburb In suburbs

                ' check if delivery text instance contains the suburb name after <Deliver To> string - get that suburb's entity address id
                If deliveryTextInstance.Contains(suburb.ToUpper) Then
                    ' The second query finds the row by the exact suburb string just matched;
                    ' FirstOrDefault returns 0 if nothing is found.
                    entityAddressId = (From row In entityAddressParams
                                       Where row.NzStr("Suburb") = suburb
                                       Select row.NzInt("EntityAddressId")).FirstOrDefault
                    Exit For
                End If
            Next

            Return entityAddressId

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The order is saved first because its new ID is needed by the despatch and the order lines;
    ''' each step's failure is rethrown with the PO number and returned as a Fail result.
    ''' </summary>
    Private Function CreateNewOrder(ByRef orderIds As List(Of Integer), ByVal orderDetailString As String, ByVal orderDetailLines As List(Of String), ByVal tran As DbTransaction) As IMethodResult

        Dim errorMessage As String = String.Empty

        Try
            Dim importOrder As New BusinessObjects.Order(_sysArgs, tran)
            Dim poNumberString As String = GetPoNumber(orderDetailLines)
            Dim versionNumberString As String = GetOrderVersion(orderDetailLines)
            Dim orderDate As Date = GetOrderDate(orderDetailLines)
            Dim requiredDate As Date = GetRequiredDate(orderDetailLines)
            Dim recordResult As IMethodResult
            Dim newOrderId As Integer

            ' check order doesn't already exist
            Dim orderFilterArgs As New BusinessObjects.Order.FilterArguments
            orderFilterArgs.PoNumber("=") = poNumberString
            orderFilterArgs.CustomerId("=") = _customerId
            ' A successful open means an order with this PO number already exists for the
            ' customer, so the same PO cannot be imported twice as a new order.
            recordResult = importOrder.OpenRecordByFilterArguments(orderFilterArgs)

            If recordResult.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"An order for this customer with PO Number {poNumberString} has already been imported. Cannot import a new order twice.")
            End If

            With importOrder
                .AddNew()
                .CustomerId = _customerId
                .OrderTypeId = BusinessObjects.OrderType.OrderTypeIndex.Sale
                ' Fields not carried by the file are given fixed values here; only customer, PO,
                ' version, dates and import file name come from the file.
                .OrderNumber = "***NEW***"
                .PoNumber = poNumberString
                ' CInt throws on a non-numeric version, which the catch returns as a failure.
                .VersionNo = CInt(versionNumberString)
                .OrderStatusId = OrderStatus.OrderStatusIndex.Current
                .OrderDate = orderDate
                .RequiredDate = requiredDate
                .Comment = ""
                .Amount = 0
                .Priced = False
                .DespatchDocComment = ""
                .FacilityId = -1
                .PromotionId = -1
                .GardeLinRequestId = -1
                .MarketId = -1
                .MarketerId = -1
                .PaymentTerms = ""
                .DeliveryDocketNumber = ""
                .Trade = False
                .AutoTransfer = False
                .ExportPermitNumber = ""
                .CustomOrderNumber = ""
                .CurrencyId = -1
                .ExchangeRate = 1
                .WebPortalUserId = -1
                .PortId = -1
                .ShipmentTypeId = -1
                .ImportedFromFile = True
                .ImportFileName = _fileName

                recordResult = .SaveRecord
            End With

            If recordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Error creating new order with PO Number {poNumberString} - {recordResult.ErrorMessage}")
            End If

            newOrderId = CInt(importOrder.ID)
            ' The id is added as soon as the order row is saved, before its despatch and lines are
            ' created.
            orderIds.Add(newOrderId)

            ' create  new despatch for order
            recordResult = CreateDespatch(importOrder, tran)

            If recordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Error creating new despatch for order with PO Number {poNumberString} - {recordResult.ErrorMessage}")
            End If

            ' create new orderlines for order
            recordResult = CreateOrderLines(tran, orderDetailString, newOrderId)

            If recordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Error creating new order lines for order with PO Number {poNumberString} - {recordResult.ErrorMessage}")
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Cancels by PO number and customer; a missing order, a completed order or one with despatched
    ''' pallets is refused. orderIds is passed by value, but List is a reference type, so the Add
    ''' below still reaches the caller's list.
    ''' </summary>
    Private Function CancelOrder(ByVal orderIds As List(Of Integer), ByVal orderDetailLines As List(Of String), ByVal tran As DbTransaction) As IMethodResult
        Dim errorMessage As String = String.Empty

        Try
            Dim importOrder As New BusinessObjects.Order(_sysArgs, tran)
            Dim poNumberString As String = GetPoNumber(orderDetailLines)
            Dim versionNumberString As String = GetOrderVersion(orderDetailLines)
            Dim recordResult As IMethodResult

            Dim orderFilterArgs As New BusinessObjects.Order.FilterArguments
            orderFilterArgs.PoNumber("=") = poNumberString
            orderFilterArgs.CustomerId("=") = _customerId
            recordResult = importOrder.OpenRecordByFilterArguments(orderFilterArgs)

            If recordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Could not cancel order with PO Number {poNumberString} - {recordResult.ErrorMessage}")
            End If

            If importOrder.OrderStatusId = BusinessObjects.OrderStatus.OrderStatusIndex.Completed Then
                Throw New Exception($"Order with PO Number {poNumberString} is complete and cannot be cancelled.")
            End If

            If importOrder.OrderHasDespatchedPallets(importOrder) Then
                Throw New Exception($"Order with PO Number {poNumberString} has despatched pallets and cannot be cancelled")
            End If

            With importOrder
                .OrderStatusId = BusinessObjects.OrderStatus.OrderStatusIndex.Cancelled
                ' The version from the cancellation file replaces the stored version, and the file
                ' name records which import cancelled the order.
                .VersionNo = CInt(versionNumberString)
                .ImportedFromFile = True
                .ImportFileName = _fileName

                recordResult = .SaveRecord()
            End With

            If recordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Could not cancel order with PO Number {poNumberString} - {recordResult.ErrorMessage}")
            End If

            orderIds.Add(CInt(importOrder.ID))

            Return recordResult

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the header block of one order as strings like "OrderNumber:4500123". The block runs
    ''' from "Order Number:" to "*,Order Details", or to "For:" when that text is present. A missing
    ''' start text gives -1 and Substring throws; nothing here catches it, so the import fails.
    ''' </summary>
    Private Function GetOrderDetailLines(ByVal orderDetailString As String) As List(Of String)
        Dim errorMessage As String = String.Empty

        Dim orderDetailLines As New List(Of String)
        Dim orderDetailString2ndPass As New List(Of String)

        ' get index of starting and ending index
        Dim orderDetailStringStartingIndex As Integer = orderDetailString.IndexOf("Order Number:")
        Dim orderDetailStringEndingIndex As Integer = orderDetailString.IndexOf("*,Order Details")

        If orderDetailString.Contains("For:") Then
            orderDetailStringEndingIndex = orderDetailString.IndexOf("For:")
        End If

        ' get the instance of the string containing details of the order
        orderDetailLines = orderDetailString.Substring(orderDetailStringStartingIndex, (orderDetailStringEndingIndex - orderDetailStringStartingIndex)).Split(vbCr).ToList

        ' Splitting on CR leaves the LF at the start of later lines; the character filters below
        ' remove it.
        For Each orderDetailLine In orderDetailLines

            ' before stripping out invalid characters check to see if the line is blank 
            Dim lineFields As String() = Regex.Replace(orderDetailLine, "[^A-Za-z0-9-:,]", "").Split({","c}, StringSplitOptions.RemoveEmptyEntries)

            ' if the array is empty then there is no information in the line so skip it and move onto the next line
            If lineFields.Count = 0 Then Continue For

            ' ensure array will contain only 2 items
            If lineFields.Count <> 2 Then

                Throw New Exception("Unexpected value found in order detail section.")

            Else

                ' if the array contains 2 items then remove invalid characters 
                orderDetailString2ndPass.Add(Regex.Replace(orderDetailLine, "[^A-Za-z0-9-:]", ""))

            End If
        Next

        Return orderDetailString2ndPass

    End Function

    ''' <summary>
    ''' Remove drops the first header-length characters whatever they are, so the header must start
    ''' the line: "OrderNumber:4500123" gives "4500123". With no matching line, FirstOrDefault is
    ''' Nothing and Remove throws, which the calling method catches as a failure.
    ''' </summary>
    Private Function GetPoNumber(ByVal orderDetailList As List(Of String)) As String
        ' information in the file is seperated into header value and item value e.g
        ' PurchaseOrderNumber,1234567aa
        Dim header = "OrderNumber:"

        Return (From x As String In orderDetailList
                Where x.Contains(header)).FirstOrDefault.Remove(0, header.Length)
    End Function

    Private Function GetOrderVersion(ByVal orderDetailList As List(Of String)) As String
        Dim header = "OrderVersion:"

        Return (From x As String In orderDetailList
                Where x.Contains(header)).FirstOrDefault.Remove(0, header.Length)
    End Function

    ''' <summary>
    ''' The returned string is converted to Date implicitly using the current culture's rules; text
    ''' that doesn't parse throws.
    ''' </summary>
    Private Function GetOrderDate(ByVal orderDetailList As List(Of String)) As Date
        Dim header = "OrderDate:"

        Return (From x As String In orderDetailList
                Where x.Contains(header)).FirstOrDefault.Remove(0, header.Length)
    End Function

    Private Function GetRequiredDate(ByVal orderDetailList As List(Of String)) As Date
        Dim header = "DeliveryDate:"

        Return (From x As String In orderDetailList
                Where x.Contains(header)).FirstOrDefault.Remove(0, header.Length)
    End Function

    Private Function GetOrderStatus(ByVal orderDetailList As List(Of String)) As FileOrderStatus
        Dim header = "OrderStatus:"

        ' All non-letters are removed and the rest uppercased: "OrderStatus:New Order" becomes
        ' "NEWORDER".
        Dim orderStatus As String = Regex.Replace((From x As String In orderDetailList
                Where x.Contains(header)).FirstOrDefault.Remove(0, header.Length), "[^A-Za-z]", "").ToUpper

        Select Case orderStatus
            Case "NEWORDER"
                Return FileOrderStatus.NewOrder
            Case "UPDATEDORDER"
                Return FileOrderStatus.UpdatedOrder
            Case "CANCELLEDORDER"
                Return FileOrderStatus.CancelledOrder
            Case Else
                Throw New Exception("Order status could not be found in the import file.")
        End Select
    End Function

    ''' <summary>
    ''' Reads the line-item section between "Order Details" and the end tag. Each comma-separated
    ''' row whose second field starts with "&gt;" is an item row and must have exactly seven fields:
    ''' 0 line type, 1 customer product number, 4 quantity, 5 price per unit, 6 amount.
    ''' </summary>
    Private Function CreateOrderLines(ByVal tran As DbTransaction, ByVal orderDetailString As String, ByVal orderId As Integer) As IMethodResult
        Dim quantity As Integer
        Dim pricePerUnit As Decimal
        Dim amount As Decimal

        ' get index of starting and ending index
        Dim orderDetailStringStartingIndex As Integer = orderDetailString.IndexOf(_orderLinesTag)
        Dim orderDetailStringEndingIndex As Integer = orderDetailString.IndexOf(_endTag)

        ' get full list of order lines
        Dim orderDetailLines As String() = orderDetailString.Substring(orderDetailStringStartingIndex, (orderDetailStringEndingIndex - orderDetailStringStartingIndex)).Split(vbCr)

        For Each line In orderDetailLines
            Dim lineNumber As String = ""

            ' break up the line at the commas
            Dim lineContents As String() = line.Split(","c)

            Try
                ' we must have line number to create a new line
                If lineContents.Length < 2 Then Continue For

                lineNumber = lineContents(1)

                ' if the 2nd item in the line is not an item number then continue to the next line (i.e. it's a heading)
                If Not lineNumber.StartsWith(">") Then Continue For

                lineNumber = lineNumber.Replace(">", "")

                ' The Catch below also catches this, so a row with the wrong field count fails
                ' the order's lines and so the import.
                If lineContents.Count <> 7 Then Throw New Exception("Order lines are not in the required format.")

                ' Numeric product numbers are normalised, so ">007" becomes "007", then 7, then
                ' "7", and "7" is what is looked up; non-numeric values are kept unchanged.
                If IsNumeric(lineNumber) Then
                    Dim intLineNumber As Integer
                    intLineNumber = CInt(lineNumber)
                    lineNumber = intLineNumber.ToString()
                End If

                ' convert the quantity, price per unit and amount before they are used to create the new line
                quantity = CInt(lineContents(4))
                pricePerUnit = CDec(lineContents(5))
                amount = CDec(lineContents(6))

            Catch ex As Exception
                Return New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
            End Try

            ' deal with the item based on the type ( leave the empty string for now until it is decided how to deal with new lines in existing orders)
            Dim orderLineType As String = Regex.Replace(lineContents(0), "[^A-Za-z0-9]", "").ToUpper

            Select Case orderLineType
                Case String.Empty
                    ' Here the status is always NewOrder, because this method is only called from
                    ' CreateNewOrder, so untyped rows are added as new lines.
                    If _orderStatus <> FileOrderStatus.NewOrder Then Continue For

                    ' CreateNewLine runs outside the Try above, so a product that isn't found
                    ' throws to CreateNewOrder's catch rather than returning a result here.
                    Dim newLineResult As IMethodResult = CreateNewLine(lineNumber, quantity, pricePerUnit, amount, tran, orderId)

                    If newLineResult.Result <> IMethodResult.MethodResultStatus.Success Then Return newLineResult

                Case "N"
                    Dim newLineResult As IMethodResult = CreateNewLine(lineNumber, quantity, pricePerUnit, amount, tran, orderId)

                    If newLineResult.Result <> IMethodResult.MethodResultStatus.Success Then Return newLineResult

                Case "U"

                Case "D"

            End Select

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Creates the one despatch for a newly imported order, dated on the order date with the
    ''' required date as estimated arrival, addressed to the address chosen from the file's delivery
    ''' text.
    ''' </summary>
    Private Function CreateDespatch(ByVal order As BusinessObjects.Order, ByVal tran As DbTransaction) As IMethodResult
        Try
            Dim orderDespatch As New BusinessObjects.Despatch(_sysArgs, tran)

            With orderDespatch
                .DespatchRef = order.GetNextDespatchRef(-1)
                .DespatchDate = order.OrderDate
                .OrderId = CInt(order.ID)
                .DespatchStatusId = BusinessObjects.Despatch.DespatchStatusList.Collected
                .ConsignmentNo = String.Empty
                .ConsignmentRequiresUpdate = False
                .Truck = String.Empty
                .Driver = String.Empty
                .EntityAddressId = _entityAddressId
                .DeliveryNote = String.Empty
                .SupplierId = -1
                .Exported = False
                ' A despatch must name an existing transport company, so the local one is the default
                ' transport company of the settings, as a new despatch takes it.
                .LocalTransportCompanyId = BusinessObjects.Registry.AppReg(_sysArgs).DefaultTransportCompany
                .OutofTownTransportCompanyId = -1
                .ChargeableFreight = False
                .InvoiceEmailed = False
                .PalletSpaces = 0
                .EstimatedArrivalDate = order.RequiredDate
                .ChepDocketNumber = String.Empty
                .TransportCost = 0
                ' The user's default facility is used only when it is a positive id; otherwise -1
                ' is stored.
                .SourceFacilityId = If(BusinessObjects.Registry.UserReg(_sysArgs).UserDefaultFacilityId > 0, BusinessObjects.Registry.UserReg(_sysArgs).UserDefaultFacilityId, -1)
                .SentToAccounts = False
                .LoadingComplete = False
                .AccountPaid = False
                .GstApplicable = False
                .CustomerPackingNumber = String.Empty
                .InProgress = False
                .PrimaryDespatch = False

                Return .SaveRecord
            End With

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' itemNumber is the customer's product number from the file; the stored line number comes from
    ''' GetNextOrderLineNumber, not from the file.
    ''' </summary>
    Private Function CreateNewLine(ByVal itemNumber As String, ByVal quantity As Decimal, ByVal pricePerUnit As Decimal, ByVal amount As Decimal, ByVal tran As DbTransaction, ByVal orderId As Integer) As IMethodResult
        ' get product id associated with the itemnumber
        Dim productId As Integer = GetProductId(itemNumber, tran)

        ' This throws instead of returning a Fail result, so the caller's exception handling
        ' decides how the import ends.
        If productId = 0 Then Throw New Exception($"Unable to find product for customer product number {itemNumber}")

        ' add order count for newly added order
        Dim orderLine As New BusinessObjects.OrderLine(_sysArgs, tran)
        ' Set before AddNew and SaveRecord so saving this line doesn't reopen the order.
        orderLine.ReopenOrderOnSave = False
        orderLine.AddNew()

        With orderLine

            .OrderId = orderId
            .ProductId = productId
            .Quantity = quantity
            .OrderUnitTypeId = BusinessObjects.OrderUnitType.OrderUnitTypeIndex.TrayOrUnit
            .PricePerUnit = pricePerUnit
            .Amount = amount
            .DespatchId = -1
            .GstApplicable = False
            .IndicativePricePerUnit = 0
            .LineNumber = orderLine.GetNextOrderLineNumber

            Return .SaveRecord()

        End With
    End Function

    ''' <summary>
    ''' Looks up the customer's product by product number among definitions not yet deleted; if
    ''' several match, the first id returned is used, and 0 means none was found.
    ''' </summary>
    Private Function GetProductId(ByVal itemNumber As String, ByVal tran As DbTransaction) As Integer
        Dim productId As Integer = 0
        Dim filters As New List(Of IFilterParameter)

        Dim customerProductParams As New List(Of Integer)

        filters.Add(New FilterParameter("Customer", "CustomerID", DbType.Int32, _customerId, "="))
        filters.Add(New FilterParameter("CustomerGroupProductDefinition", "CustomerProductNumber", DbType.String, itemNumber, "="))
        filters.Add(New FilterParameter("CustomerGroupProductDefinition", "DeletedDate", DbType.Date, Now, ">"))

        customerProductParams = New BusinessObjects.Customer(_sysArgs, tran).GetCustomerProductIds(filters)

        If customerProductParams.Count > 0 Then productId = customerProductParams(0)

        Return productId

    End Function

End Class
