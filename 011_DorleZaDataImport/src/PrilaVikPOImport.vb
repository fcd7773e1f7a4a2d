' Imports customer purchase orders from stored text files. Each unprocessed import-file row is
' parsed into a header and line models. The models then either create a new sales order or update
' the order already matched by PO number and customer, after which the file is marked processed
' and moved to the archive folder. ImportPurchaseOrderFromDataRow fills the shared _header and
' _POLines fields through CreateModelsFromCSVData, and CreateOrder or UpdateOrder reads them
' inside a transaction of its own. Both call CreateOrUpdateOrderLines, which reconciles order
' lines by external line ID and then calls CreateDespatches to group lines into despatches and
' clear _POLines for the next file. _purchaseOrderVersion carries the version chosen during create
' or update into UpdateImportFileRecord, while progress goes out through ProcessSuccess and
' ProcessError.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport.PrilaVikPOImportHelper
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PrilaVikPOImport
  Implements IPurchaseOrderImport

#Region "Fields"

  Private _sysArgs As ISystemArguments
  ''' <summary>
  ''' Accumulates one message per created order across every file this instance processes;
  ''' ImportPurchaseOrders returns it joined by newlines.
  ''' </summary>
  Public Property LogResults As List(Of String)
  ''' <summary>
  ''' Header of the file currently being imported, replaced by CreateModelsFromCSVData for each file
  ''' and read by the create, update, line and despatch steps.
  ''' </summary>
  Private Property _header As POHeader
  ''' <summary>
  ''' Lines of the current file. CreateModelsFromCSVData appends to this list and CreateDespatches
  ''' clears it when it completes, so each file's lines are not mixed with the previous file's.
  ''' </summary>
  Private Property _POLines As List(Of POLine)
  ''' <summary>
  ''' Customer group whose customer product numbers GetCustomerGroupProduct maps to product IDs.
  ''' </summary>
  Private _customerGroupId As Integer
  Private _paymentTerms As String
  ''' <summary>
  ''' Version number set by CreateOrder (1) or UpdateOrder (previous version plus one), later
  ''' written to the import file record by UpdateImportFileRecord.
  ''' </summary>
  Private _purchaseOrderVersion As Integer

#End Region

#Region "Constructor"

  Public Sub New(sysArgs As ISystemArguments)
    MyBase.New
    LogResults = New List(Of String)
    _POLines = New List(Of POLine)
    ' Copied unchanged into PaymentTerms of both created and updated orders.
    _paymentTerms = String.Empty
    _sysArgs = sysArgs
  End Sub

#End Region

#Region "IPurchaseOrderImport Implemented Members"

  ''' <summary>
  ''' ProcessSuccess carries progress text and ProcessError carries a failed MethodResult;
  ''' RaiseEvent runs the handlers before the import continues.
  ''' </summary>
  Public Event ProcessSuccess As IPurchaseOrderImport.ProcessSuccessEventHandler Implements IPurchaseOrderImport.ProcessSuccess
  Public Event ProcessError As IPurchaseOrderImport.ProcessErrorEventHandler Implements IPurchaseOrderImport.ProcessError

  ''' <summary>
  ''' Only batch import from stored file rows is offered here; direct file import, pending-line
  ''' processing and facility creation throw NotSupportedException.
  ''' </summary>
  Public Function ImportPurchaseOrderFromFile(fileName As String) As IMethodResult Implements IPurchaseOrderImport.ImportPurchaseOrderFromFile
    Throw New NotSupportedException()
  End Function

  ''' <summary>
  ''' Processes every import file row whose Processed flag is False. Failures are reported only
  ''' through ProcessError; the returned result is Successful in every case and carries the
  ''' LogResults messages.
  ''' </summary>
  Public Function ImportPurchaseOrders() As IMethodResult Implements IPurchaseOrderImport.ImportPurchaseOrders
    Try
      Dim bo = New PurchaseOrderImportFile(_sysArgs)
      Dim filter = New PurchaseOrderImportFile.FilterArguments()
      filter.Processed("=") = False
      Dim rows = bo.FetchUnprocessedFiles(filter, String.Empty)

      If rows.AsEnumerable().Count > 0 Then
        ' Ascending Version Date puts earlier files for a purchase order before later ones, so a
        ' later file updates the order that an earlier file created or updated.
        For Each file In rows.AsEnumerable().OrderBy(Function(x) x("Version Date"))
          Me.ImportPurchaseOrderFromDataRow(file)
          ' A move that throws, for example when the archive folder already holds a file of that
          ' name, ends the loop in the outer Catch and leaves the remaining rows unprocessed for a
          ' later run.
          ArchiveFile(_sysArgs, CStr(file("File Name")))
          RaiseEvent ProcessSuccess(String.Format("{0} has been archived.",
          file("File Name")))
        Next
      Else
        RaiseEvent ProcessSuccess("No unprocessed purchase order files found")
      End If
    Catch ex As Exception
      RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message))
    End Try

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful,
                            String.Join(vbNewLine, LogResults))
  End Function

  ''' <summary>
  ''' Moves the file by name from the registry's PO EDI import folder to its archive folder, joining
  ''' folder and name with a backslash.
  ''' </summary>
  Private Shared Sub ArchiveFile(mSysArgs As ISystemArguments, fileName As String)
    Dim mImportFolder As String = Registry.AppReg(mSysArgs).DefaultPOEDIImportFolder
    Dim mArchiveFolder As String = Registry.AppReg(mSysArgs).DefaultPOEDIArchiveFolder
    IO.File.Move(String.Format("{0}\{1}", mImportFolder, fileName),
                 String.Format("{0}\{1}", mArchiveFolder, fileName))
  End Sub

  Public Function ProcessPendingOrderLines(importfleId As Integer) As IMethodResult Implements IPurchaseOrderImport.ProcessPendingOrderLines
    Throw New NotSupportedException()
  End Function

  Public Function ProcessOrderlineFacilityCreation(orderlineData As DataTable) As IMethodResult Implements IPurchaseOrderImport.ProcessOrderlineFacilityCreation
    Throw New NotSupportedException()
  End Function

  ''' <summary>
  ''' Turns a non-successful result into an exception so that callers inside a Try abort the current
  ''' step with the result's error message.
  ''' </summary>
  Private Sub CheckResult(result As IMethodResult) Implements IPurchaseOrderImport.CheckResult
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception(result.ErrorMessage)
    End If
  End Sub

  ''' <summary>
  ''' Marks the import file processed and stamps it with _purchaseOrderVersion, so it must run after
  ''' CreateOrder or UpdateOrder has set that field; errors come back as an Errors result rather
  ''' than as an exception.
  ''' </summary>
  Private Function UpdateImportFileRecord(fileId As Integer) As IMethodResult Implements IPurchaseOrderImport.UpdateImportFileRecord
    Try
      Dim importfile As New PurchaseOrderImportFile(_sysArgs)
      importfile.OpenRecord(fileId)
      importfile.PurchaseOrderVersion = _purchaseOrderVersion
      importfile.Processed = True
      importfile.SaveRecord()
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message)
    End Try

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

#End Region

#Region "PrilaVik Import Helpers"

  ''' <summary>
  ''' Imports one file row: parse it, create or update the order, then mark the file processed. Any
  ''' failure raises ProcessError and returns Errors, and the file record then stays unprocessed.
  ''' </summary>
  Private Function ImportPurchaseOrderFromDataRow(fileRow As DataRow) As IMethodResult
    Dim result As IMethodResult
    Try
      ' Get the file information and populate models
      Dim data = fileRow.NzStr("File XML").Split({Environment.NewLine}, StringSplitOptions.None)
      ' The helper receives the stored File XML text split on Environment.NewLine, one array
      ' element per text line.
      result = CreateModelsFromCSVData(data)
      Dim order = New DorleZa.BusinessObjects.Order(_sysArgs)

      ' Get the current order
      Dim orderOpen = order.OpenRecordByPurchaseOrderNumber(_header.PONumber, _header.CustomerId, Now)

      ' If the file is not found then create a new purchase order
      ' else update it
      If orderOpen.Result <> IMethodResult.MethodResultStatus.Successful Then
        ' No order matched the PO number and customer at the current time, so a new one is
        ' created; a matched order is updated instead.
        result = CreateOrder(fileRow)
      Else
        result = UpdateOrder(False, fileRow)
      End If

      ' Throws on a failed create or update so that UpdateImportFileRecord is skipped and the file
      ' is not marked processed.
      CheckResult(result)
      result = UpdateImportFileRecord(fileRow.NzInt("ID"))
    Catch ex As Exception
      RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message))
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message)
    End Try

    Return result
  End Function

  ''' <summary>
  ''' Creates the order, its lines and its despatches inside one transaction on a new connection,
  ''' commits, and only then optionally creates an order version outside that transaction.
  ''' </summary>
  Private Function CreateOrder(fileRow As DataRow) As IMethodResult
    Try
      RaiseEvent ProcessSuccess(String.Format("Creating Order"))

      Using cn = _sysArgs.Db.CreateConnection()
        cn.Open()
        Dim tn = cn.BeginTransaction()

        Dim defaultCurrencyId = Registry.AppReg(_sysArgs, tn).DefaultCurrencyId
        ' A DefaultCurrencyId of 0 becomes -1, the value used throughout for an unset reference,
        ' as with FacilityId and PromotionId below.
        If defaultCurrencyId = 0 Then defaultCurrencyId = -1

        ' Fetch the Customer record and the data from the file
        Dim order = New Order(_sysArgs, tn)
        With order
          .AddNew()
          ' New orders always start at version 1; UpdateImportFileRecord later stores this number
          ' on the file record.
          _purchaseOrderVersion = 1
          .CustomerId = _header.CustomerId
          .OrderTypeId = OrderType.OrderTypeIndex.Sale 'Retail
          .OrderNumber = "***NEW***"
          .PoNumber = _header.PONumber
          .OrderStatusId = OrderStatus.OrderStatusIndex.Current
          .VersionNo = _purchaseOrderVersion
          .OrderDate = fileRow.NzDate("Created Date")
          .FacilityId = -1
          .PromotionId = -1
          .MarketId = _header.MarketId
          .MarketerId = -1
          .WebPortalUserId = -1
          .ShipmentTypeId = Registry.AppReg(_sysArgs, tn).DefaultShipmentTypeId
          .PortId = -1
          .LoadPortId = _header.PortId
          .ShippingCompanyId = _header.ShippingCompanyId
          .VesselId = _header.VesselId
          .Voyage = _header.Voyage
          .ContainerReleaseNo = _header.ContainerReleaseNo
          .ContainerTypeId = -1
          .CurrencyId = defaultCurrencyId
          .ExchangeRate = 1
          .Priced = Registry.AppReg(_sysArgs).PricedByDefault
          ' The payment method is taken from the Customer of the CustomerId assigned above.
          .PaymentMethodId = .Customer.CustomerPaymentMethodId
          .RequiredDate = _header.DateOfShipment
          .Comment = _header.Comment
          .PaymentTerms = _paymentTerms
          .ExportPermitNumber = _header.ExportPermitNumber
          Dim orderResult = .SaveRecord()

          ' An early Return leaves the Using block without Commit, so the uncommitted
          ' transaction's work is discarded when the connection is disposed.
          If orderResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error saving Order: {0}", orderResult.ErrorMessage))
          End If

          RaiseEvent ProcessSuccess(String.Format("Creating Order Lines..."))
          ' Sorting by LineNumber makes newly added order lines receive increasing line numbers in
          ' PO line order.
          _POLines = _POLines.OrderBy(Function(x) x.LineNumber).ToList()
          ' ProductComparer decides which Product keys count as the same when
          ' CreateOrUpdateOrderLines sums quantities into this dictionary.
          Dim productQuantities As New Dictionary(Of KeyValuePair(Of Product, Double), Integer)(New ProductComparer())
          CheckResult(CreateOrUpdateOrderLines(order.ID, _header.CustomerId, defaultCurrencyId, tn, productQuantities))

          RaiseEvent ProcessSuccess(String.Format("Creating Despatch..."))
          Dim deliveryAddress As EntityAddress = New EntityAddress(_sysArgs, tn)
          ' Uses the customer's own delivery address when DeliveryAddressId is positive, otherwise
          ' the entity's default despatch address; Nothing from either stops the import with an
          ' exception.
          deliveryAddress = If(order.Customer.DeliveryAddressId > 0,
                               order.Customer.DeliveryAddress,
                               order.Customer.Entity.GetDefaultDespatchAddress)
          If deliveryAddress Is Nothing Then
            Throw New ApplicationException("Unable to create despatches, no entity address found for customer " & order.Customer.CustomerDescription)
          End If
          CheckResult(CreateDespatches(order.ID, order.OrderNumber, deliveryAddress.ID, tn))
          RaiseEvent ProcessSuccess(String.Format("Successfully created Order {0} {1}", order.OrderNumber, vbNewLine))
          LogResults.Add(String.Format("Successfully created Order {0}", order.OrderNumber))
          ' Commit happens before versioning, so a failed version returns Errors while the order,
          ' lines and despatches stay saved.
          tn.Commit()

          If Registry.AppReg(_sysArgs).EnableOrderVersioning Then
            RaiseEvent ProcessSuccess(String.Format("Creating Version..."))
            CheckResult(CreateOrderVersion(order))
          End If
        End With
      End Using

    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message)
    End Try

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  ''' <summary>
  ''' Reconciles the order's lines with _POLines. Every existing line is first zeroed, then each PO
  ''' line updates the line with the same ExternalLineId or adds a new one, and despatches are
  ''' refreshed at the end. A negative orderId is resolved by PO number and written back to the
  ''' caller through ByRef.
  ''' </summary>
  Private Function CreateOrUpdateOrderLines(ByRef orderId As Integer,
                                            customerId As Integer,
                                            currencyId As Integer,
                                            tran As Object,
                                            Optional ByRef productQuantities As Dictionary(Of KeyValuePair(Of Product, Double), Integer) = Nothing,
                                            Optional ByRef orderlineFacilityIds As List(Of Integer) = Nothing) As IMethodResult
    If productQuantities Is Nothing Then productQuantities = New Dictionary(Of KeyValuePair(Of Product, Double), Integer)()
    Dim itemIndex As Integer = 0 'used to determine main item after sort
    Dim order As New Order(_sysArgs, tran)

    Dim orderResult As IMethodResult
    Dim orderOpen = order
    If orderId < 0 Then
      orderResult = orderOpen.OpenRecordByPurchaseOrderNumber(_header.PONumber, customerId, Now)
      orderId = orderOpen.ID
    Else
      orderResult = orderOpen.OpenRecord(orderId)
    End If

    If orderResult.Result <> IMethodResult.MethodResultStatus.Successful Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error updating Order Line: {0}", orderResult.ErrorMessage))
    End If

    ' New lines are numbered upward from the order's next free line number, independent of the PO
    ' line numbers.
    itemIndex = orderOpen.GetNextLineNumber()

    'reset all orderlines 
    For Each orderline As OrderLine In orderOpen.OrderLines
      ' Zeroing first means an existing line whose ExternalLineId no longer appears in the file
      ' keeps quantity 0 rather than being removed.
      orderline.Quantity = 0
      orderline.SaveRecord()
    Next

    For Each poline As POLine In _POLines
      ' open existing/new order line
      Dim orderLine = New OrderLine(_sysArgs, tran)
      Dim product As New Product(_sysArgs, tran)
      ' The product is resolved through the customer group mapping or the external product code.
      ' GetCustomerGroupProduct gives -1 when neither matches, and any failed open ends the whole
      ' reconciliation with Errors.
      Dim prodResult As IMethodResult = product.OpenRecord(GetCustomerGroupProduct(_customerGroupId, poline.ProductCode))

      If prodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error saving Order Lines: {0}", prodResult.ErrorMessage))
      Else

        Dim doNew As Boolean = True
        Dim olLine As New OrderLine(_sysArgs, tran)
        Dim olFilter As New OrderLine.FilterArguments
        olFilter.OrderId("=") = orderId
        olFilter.ExternalLineId("=") = poline.ExternalLineId
        ' An existing line is matched on order plus ExternalLineId, not on line number.
        Dim olLoadResult = olLine.OpenRecordByFilterArguments(olFilter)
        If olLoadResult.Result = IMethodResult.MethodResultStatus.Successful Then
          doNew = False

          ' When the product changed, AddNew below starts a fresh line, and the old line keeps the
          ' quantity 0 set by the reset loop.
          If olLine.ProductId <> product.ID Then
            ' if the product has changed then create a new line - cross reference product code changed
            doNew = True
          Else
            ' different quantity then update the existing
            olLine.Quantity = poline.OrderLineQuantity
            olLine.OrderUnitTypeId = product.OrderUnitTypeId
            olLine.Comments = poline.LineComment
          End If
        End If

        ' is new line
        If doNew Then
          olLine.AddNew()
          olLine.OrderId = orderId
          olLine.ProductId = product.ID
          olLine.Quantity = poline.OrderLineQuantity
          olLine.OrderUnitTypeId = product.OrderUnitTypeId
          olLine.PricePerUnit = 0
          olLine.LineNumber = itemIndex
          olLine.ExternalLineId = poline.ExternalLineId
          olLine.Comments = poline.LineComment

          ' With UseOrderProductsV2 on, a product that is not itself an order product gets a
          ' second, flagged order line carrying the PO's own LineNumber. The product is also
          ' recorded as its own order product in ProductToOrderProduct if that mapping is absent.
          If Registry.AppReg(_sysArgs, tran).UseOrderProductsV2 = True Then
            If product.OrderProduct = True Then
              olLine.IsOrderedProduct = True
            Else
              'If member then add Member order line: v2
              Dim orderedProduct As New ProductToOrderProduct(_sysArgs, tran)
              Dim orderFilters As New ProductToOrderProduct.FilterArguments

              With orderLine
                .AddNew()
                .OrderId = orderId
                .ProductId = product.ID
                .Quantity = poline.OrderLineQuantity
                .OrderUnitTypeId = product.OrderUnitTypeId
                .PricePerUnit = 0
                .IsOrderedProduct = True
                .LineNumber = poline.LineNumber
                .ExternalLineId = poline.ExternalLineId
                .Comments = poline.LineComment
                Dim orderedProductResult As IMethodResult = .SaveRecord()

                If orderedProductResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                  Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error saving Ordered Order Lines: {0}", orderedProductResult.ErrorMessage))
                End If

                ' Both filter fields use the same product ID, so the existence check looks for
                ' exactly the self-mapping that AddNew below would create.
                orderFilters.OrderProductId("=") = product.ID : orderFilters.ProductId("=") = product.ID
                With orderedProduct
                  Dim opExists As Boolean = .RecordExists(orderFilters)
                  If opExists = False Then
                    .AddNew()
                    .ProductId = product.ID
                    .OrderProductId = product.ID
                    orderedProductResult = .SaveRecord()
                    If orderedProductResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error saving Ordered Order Lines: {0}", orderedProductResult.ErrorMessage))
                    End If
                  End If
                End With
              End With
            End If
          End If

          ' Links the main line to the companion line saved above when that line has a positive
          ' ID, and to -1 otherwise.
          olLine.OrderedProductOrderLineId = If(CInt(orderLine.ID) > 0, CInt(orderLine.ID), -1)
          itemIndex += 1
        End If

        ' Both updated and new lines are saved here; a failure returns Errors, and the caller's
        ' CheckResult then throws before its Commit.
        Dim saveResult As IMethodResult = olLine.SaveRecord()
        If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error saving Order Lines: {0}", saveResult.ErrorMessage))

        End If
        ' Quantities add up per key; for example, two PO lines of 10 and 5 whose keys the comparer
        ' treats as equal give 15. The Double half of every key is 0.
        Dim key = New KeyValuePair(Of Product, Double)(product, 0)
        If productQuantities.ContainsKey(key) Then
          productQuantities(key) += poline.OrderLineQuantity
        Else
          productQuantities.Add(key, poline.OrderLineQuantity)
        End If

      End If

    Next

    'must add a despatch record here
    Dim deliveryAddress As EntityAddress = New EntityAddress(_sysArgs, tran)
    ' Uses the order opened at the start of this method, whose customer supplies the despatch
    ' address by the same rule as in CreateOrder.
    deliveryAddress = If(order.Customer.DeliveryAddressId > 0,
                         order.Customer.DeliveryAddress,
                         order.Customer.Entity.GetDefaultDespatchAddress)
    If deliveryAddress Is Nothing Then
      Throw New ApplicationException("Unable to create despatch, no entity address found for customer " & order.Customer.CustomerDescription)
    End If
    ' CreateDespatches also empties _POLines when it succeeds.
    CheckResult(CreateDespatches(order.ID, order.OrderNumber, deliveryAddress.ID, tran))

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  ''' <summary>
  ''' Creates or updates one despatch per distinct PO LineNumber, points the matching order lines at
  ''' it, then empties _POLines.
  ''' </summary>
  Private Function CreateDespatches(orderId As Object,
                                    orderNumber As String,
                                    entityAddressId As Integer,
                                    tran As DbTransaction) As IMethodResult

    Dim despatch As Despatch = New Despatch(_sysArgs, tran)
    Dim order As Order = New Order(_sysArgs, tran)
    order.OpenRecord(orderId)

    ' Fetch default source facility
    Dim defaultSourceFacilityId As Integer = order.Customer.DefaultSourceFacilityId
    ' With no customer default (-1), the source facility is the registry's AutoPO facility for the
    ' multiservices user and the current user's default facility for anyone else.
    If defaultSourceFacilityId = -1 Then
      defaultSourceFacilityId = If(_sysArgs.AppUserName = "multiservices",
                                   Registry.AppReg(_sysArgs).AutoPODefaultFacilityId,
                                   Registry.UserReg(_sysArgs).UserDefaultFacilityId)
    End If

    'DefaultTransportCompanyId
    Dim defaultTransportCompanyId = order.Customer.DefaultTransportCompanyId
    ' A negative customer transport company falls back to the registry default only when that
    ' default is positive; otherwise the negative value is kept.
    If defaultTransportCompanyId < 0 Then
      If Registry.AppReg(_sysArgs).DefaultTransportCompany > 0 Then defaultTransportCompanyId = Registry.AppReg(_sysArgs).DefaultTransportCompany
    End If

    Dim despatchDate As Date = _header.DateOfShipment
    Dim despatchResults As IMethodResult

    ' PO lines sharing a LineNumber share one despatch, whose container, port, booking and climate
    ' settings come from the group's first line.
    For Each d As IGrouping(Of Integer, POLine) In _POLines.GroupBy(Function(x) x.LineNumber)

      ' Only one Despatch is needed for each order
      Dim firstObj As POLine = d(0)
      ' The same Despatch object serves every group; each pass either reopens it by reference or
      ' calls AddNew on it.
      Dim thisDespatch As Despatch = despatch

      ' only one despatch required per customer

      ' Create a despatch record for each unique LineNumber
      Dim despatchRef = String.Format("{0}/{1}{2}", orderNumber, If(firstObj.LineNumber < 10, "0", String.Empty), firstObj.LineNumber)
      ' The reference is the order number, a slash and the line number padded to at least two
      ' digits: order SO100 with LineNumber 3 gives SO100/03, and LineNumber 12 gives SO100/12. An
      ' existing despatch with that reference is reused, so a re-import updates it.
      despatchResults = thisDespatch.OpenRecordByDespatchRef(despatchRef)

      If despatchResults.Result <> IMethodResult.MethodResultStatus.Successful Then
        thisDespatch.AddNew()
        thisDespatch.DespatchRef = despatchRef
        thisDespatch.OrderId = orderId
        thisDespatch.SourceFacilityId = defaultSourceFacilityId
        thisDespatch.EntityAddressId = entityAddressId
        thisDespatch.FreightForwarderId = -1
        thisDespatch.Exported = False
      End If

      'This ensures despatch dates, etc can be updated
      thisDespatch.DespatchDate = despatchDate
      thisDespatch.LocalTransportCompanyId = defaultTransportCompanyId
      thisDespatch.ContainerTypeId = firstObj.ContainerType
      thisDespatch.DestinationPortId = firstObj.PortOfDischarge
      thisDespatch.BookingRefNo = firstObj.BookingReference
      thisDespatch.TemperatureSetting = firstObj.TemperatureSetting
      thisDespatch.VentSetting = firstObj.VentSetting
      thisDespatch.HumiditySetting = firstObj.HumiditySetting

      despatchResults = thisDespatch.SaveRecord()
      If despatchResults.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error saving Despatch: {0}", despatchResults.ErrorMessage))
      End If

      ' loop over and fetch orderlines with this lineNumber
      For Each pol As POLine In d
        Dim orderline = New OrderLine(_sysArgs, tran)
        Dim olFilter As New OrderLine.FilterArguments
        olFilter.OrderId("=") = CInt(orderId)
        olFilter.ExternalLineId("=") = pol.ExternalLineId
        Dim olLoadResult = orderline.OpenRecordByFilterArguments(olFilter)
        If olLoadResult.Result = IMethodResult.MethodResultStatus.Successful Then
          ' despatch and thisDespatch are the same object, so this is the ID of the despatch saved
          ' just above.
          orderline.DespatchId = despatch.ID
          despatchResults = orderline.SaveRecord()
          If despatchResults.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error updating Order line: {0}", despatchResults.ErrorMessage))
          End If
          'Else isn't needed here, if the orderline no line isn't returned then the despatch didn't exist.
        End If
      Next
    Next
    ' Emptying the shared list here keeps these lines out of the next file's import.
    _POLines.Clear()
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  ''' <summary>
  ''' Creates a version of the saved order without the import transaction. The callee reports
  ''' failure by filling errMsg, and an empty errMsg counts as success.
  ''' </summary>
  Private Function CreateOrderVersion(order As Order) As IMethodResult
    Dim errMsg As String = String.Empty
    Dim orderVersion = New OrderVersion(_sysArgs).CreateOrderVersion(CInt(order.ID), errMsg, True)

    If String.IsNullOrEmpty(errMsg) Then
      RaiseEvent ProcessSuccess(String.Format("Successfully created Order Number {0} - Order Version {1} {2}",
                                              orderVersion.OrderNumber,
                                              orderVersion.VersionNo,
                                              vbNewLine))
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Else
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error in creation of Order Version: {0}", errMsg))
    End If

  End Function

  ''' <summary>
  ''' A customer group mapping on CustomerProductNumber takes precedence, using the first matching
  ''' row's ProductId. Otherwise the code is tried as an external product code, and -1 is returned
  ''' when that also fails.
  ''' </summary>
  Private Function GetCustomerGroupProduct(customergroupId As Integer, productCode As String) As Integer
    Dim cgp = New CustomerGroupProductDefinition.FilterArguments()
    cgp.CustomerGroupId("=") = _customerGroupId
    cgp.CustomerProductNumber("=") = productCode
    Dim dt As DataTable = New CustomerGroupProductDefinition(_sysArgs).ListAsDataTableWithProducts(cgp)
    If dt.Rows.Count > 0 Then
      Return dt.AsEnumerable().Select(Function(cgpProduct) CInt(cgpProduct("ProductId"))).First()
    Else

      Dim prod = New Product(_sysArgs)
      If prod.OpenRecordByExternalProductCode(productCode).Result = IMethodResult.MethodResultStatus.Successful Then
        Return prod.ID
      Else
        prod = Nothing
        Return -1
      End If
    End If

  End Function

  ''' <summary>
  ''' update the order based on the updated order lines on the csv file
  ''' </summary>
  ''' <param name="processOrderUpdate"></param>
  ''' <param name="fileRow"></param>
  ''' <returns></returns>
  Private Function UpdateOrder(processOrderUpdate As Boolean, fileRow As DataRow) As IMethodResult

    ' Runs the header update and line reconciliation in one transaction. Unlike CreateOrder, this
    ' path adds nothing to LogResults, creates no order version, and leaves fields such as
    ' OrderNumber and FacilityId as stored.
    Try
      RaiseEvent ProcessSuccess(String.Format("Updating Order with Purchase Order Number {0}...", _header.PONumber))

      Using cn = _sysArgs.Db.CreateConnection()
        cn.Open()
        Dim tn = cn.BeginTransaction()

        Dim defaultCurrencyId = Registry.AppReg(_sysArgs, tn).DefaultCurrencyId
        If defaultCurrencyId = 0 Then defaultCurrencyId = -1
        Dim order As New Order(_sysArgs, tn)
        Dim orderResult As IMethodResult
        Dim orderOpen = order
        ' The order is looked up again inside the transaction; if it is not found, Errors is
        ' returned and nothing is committed.
        orderResult = orderOpen.OpenRecordByPurchaseOrderNumber(_header.PONumber, _header.CustomerId, Now)
        If orderResult.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error updating Order: {0}", orderResult.ErrorMessage))
        End If
        ' For example, a stored VersionNo of 2 makes this import version 3, which is saved on the
        ' order and later on the import file record.
        _purchaseOrderVersion = order.VersionNo + 1
        With orderOpen
          .CustomerId = _header.CustomerId
          .OrderTypeId = OrderType.OrderTypeIndex.Sale 'Retail
          .PoNumber = _header.PONumber
          .OrderStatusId = OrderStatus.OrderStatusIndex.Current
          .VersionNo = _purchaseOrderVersion
          .OrderDate = fileRow.NzDate("Created Date")
          .ShipmentTypeId = Registry.AppReg(_sysArgs, tn).DefaultShipmentTypeId
          .LoadPortId = _header.PortId
          .ShippingCompanyId = _header.ShippingCompanyId
          .VesselId = _header.VesselId
          .Voyage = _header.Voyage
          .MarketId = _header.MarketId
          .ContainerReleaseNo = _header.ContainerReleaseNo
          .CurrencyId = defaultCurrencyId
          .Priced = Registry.AppReg(_sysArgs).PricedByDefault
          .PaymentMethodId = .Customer.CustomerPaymentMethodId
          .RequiredDate = _header.DateOfShipment
          .Comment = _header.Comment
          .PaymentTerms = _paymentTerms
          .ExportPermitNumber = _header.ExportPermitNumber
          orderResult = .SaveRecord(False)
        End With
        If orderResult.Result <> IMethodResult.MethodResultStatus.Successful Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Errors, String.Format("Error updating Order: {0}", orderResult.ErrorMessage))
        End If

        Dim productQuantities As New Dictionary(Of KeyValuePair(Of Product, Double), Integer)(New ProductComparer())
        ' The order's positive ID is passed, so CreateOrUpdateOrderLines opens the order directly
        ' instead of searching by PO number.
        CheckResult(CreateOrUpdateOrderLines(order.ID, _header.CustomerId, defaultCurrencyId, tn, productQuantities))

        RaiseEvent ProcessSuccess(String.Format("Successfully updated Order {0} {1}", order.OrderNumber, vbNewLine))
        tn.Commit()
      End Using

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' The helper splits the text lines into header parts and order line entries, and POHeader and
  ''' POLine build the models from them. Lines are appended to _POLines, which depends on the
  ''' previous file's despatch step having cleared the list; parse errors come back as Errors.
  ''' </summary>
  Private Function CreateModelsFromCSVData(csvData As String()) As IMethodResult
    Try
      Dim fileFormatHelper As New PrilaVikPOImportHelper(_sysArgs, csvData)
      Me._header = New POHeader(fileFormatHelper.HeaderParts, _sysArgs)
      For Each olLine In fileFormatHelper.OrderLineList
        Dim poline As New POLine(olLine, _sysArgs)
        _POLines.Add(poline)
      Next
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Errors, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

#End Region
End Class
