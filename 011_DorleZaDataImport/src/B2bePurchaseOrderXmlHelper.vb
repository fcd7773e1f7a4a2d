' Reads a purchase order XML document into typed header and line objects, then checks it against
' stored customers, currencies, orders and products before import. The constructor turns the first
' POHeader and every POLine into one PurchaseOrder held in _purchaseOrder, and every later method
' reads from it. ValidateXml runs the checks in a fixed order and stops at the first failure. The
' customer check stores the customer and group ids that the product check then filters on. The id
' properties run the same checks on demand and cache their results through the _fetch flags.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Xml
Imports System.Globalization

Public Class B2bePurchaseOrderXmlHelper


  Private _purchaseOrder As PurchaseOrder     ' The prime XML form to enable querying of the XML to shape the actual import.
  Private _sysArgs As ISystemArguments
  ''' <summary>
  ''' Set only by a successful ValidateCustomerExists. It stays 0 until then, and GetPOCustomerId
  ''' treats 0 as no customer.
  ''' </summary>
  Private _customerId As Integer
  ''' <summary>
  ''' Also set by ValidateCustomerExists. The product check uses it as its filter when order
  ''' products are on, so that check sees group 0 if the customer was never validated.
  ''' </summary>
  Private _customerGroupId As Integer
  Private _fetchCustData As Boolean           ' To track if the Customer Id has been searched for.  Only want to find it once.
  ''' <summary>
  ''' Works like _fetchCustData but for the product check, and is set only after that check
  ''' succeeds.
  ''' </summary>
  Private _fetchCustProdData As Boolean
  ''' <summary>
  ''' ProductId of the last PO line that matched exactly one customer group product row. Each
  ''' matching line overwrites it, and it stays 0 when order products are off.
  ''' </summary>
  Private _custgroupProdId As Integer

#Region "POSort XML Classes"

  Public Class PurchaseOrder
    Public Property Header() As POHeader
    Public Property POLines() As List(Of POLine)

    Sub New(header As POHeader, poLines As List(Of POLine))
      Me.Header = header
      Me.POLines = poLines
    End Sub

    ''' <summary>
    ''' Parses the same way as the outer constructor: the first POHeader element, then every POLine
    ''' in document order. With no POHeader element the node passed on is Nothing, and the POHeader
    ''' constructor throws on its first child lookup.
    ''' </summary>
    Sub New(document As XmlDocument)

      Header = CType(document.GetElementsByTagName("POHeader")(0), POHeader)

      Dim linesTmp As New List(Of POLine)
      ' GetElementsByTagName matches elements at any depth. For example, two POLine elements give
      ' indexes 0 and 1, added in that order.
      For index As Integer = 0 To document.GetElementsByTagName("POLine").Count - 1
        Dim poLine As POLine = CType(document.GetElementsByTagName("POLine").Item(index), POLine)
        linesTmp.Add(poLine)
      Next
      POLines = linesTmp

    End Sub

  End Class

  Public Class POHeader
    Public Property PONumber As String
    Public Property POVersion As String
    Public Property OrderDate As DateTime
    Public Property RequiredByDate As DateTime
    Public Property VendorCode As String
    Public Property CustomerCode As String
    Public Property CustomerAddressCode As String
    Public Property CustomerStreetNumber As String
    Public Property CustomerStreet As String
    Public Property CustomerSuburb As String
    Public Property CustomerCity As String
    Public Property CustomerState As String
    Public Property CustomerPostCode As String
    Public Property CustomerCountry As String
    Public Property CurrencyCode As String
    Public Property FXRate As Double
    Public Property GSTRate As Double
    Public Property Comment As String

    ''' <summary>
    ''' A missing element gives "", 0, False or Constants.EmptyDateValue. A date element that is
    ''' present but empty throws in CDate, because only the numeric fields treat empty text as 0.
    ''' CDate parses with the current culture; numeric fields parse with the invariant culture.
    ''' </summary>
    Public Sub New(node As XmlNode)
      ' node("PONumber") returns the first direct child element with that name, so deeper elements
      ' of the same name are ignored.
      PONumber = If(IsNothing(node("PONumber")), "", node("PONumber").InnerText)
      POVersion = If(IsNothing(node("POVersion")), "", node("POVersion").InnerText)
      OrderDate = If(IsNothing(node("OrderDate")), Constants.EmptyDateValue, CDate(node("OrderDate").InnerText))
      RequiredByDate = If(IsNothing(node("RequiredByDate")), Constants.EmptyDateValue, CDate(node("RequiredByDate").InnerText))

      VendorCode = If(IsNothing(node("VendorCode")), "", node("VendorCode").InnerText)
      CustomerCode = If(IsNothing(node("CustomerCode")), "", node("CustomerCode").InnerText)
      CustomerAddressCode = If(IsNothing(node("CustomerAddressCode")), "", node("CustomerAddressCode").InnerText)
      CustomerStreetNumber = If(IsNothing(node("CustomerStreetNumber")), "", node("CustomerStreetNumber").InnerText)
      CustomerStreet = If(IsNothing(node("CustomerStreet")), "", node("CustomerStreet").InnerText)
      CustomerSuburb = If(IsNothing(node("CustomerSuburb")), "", node("CustomerSuburb").InnerText)
      CustomerCity = If(IsNothing(node("CustomerCity")), "", node("CustomerCity").InnerText)
      CustomerState = If(IsNothing(node("CustomerState")), "", node("CustomerState").InnerText)
      CustomerPostCode = If(IsNothing(node("CustomerPostCode")), "", node("CustomerPostCode").InnerText)
      CustomerCountry = If(IsNothing(node("CustomerCountry")), "", node("CustomerCountry").InnerText)

      CurrencyCode = If(IsNothing(node("CurrencyCode")), "", node("CurrencyCode").InnerText)
      ' Empty text gives 0 rather than an exception. With the invariant culture, "0.15" parses to
      ' 0.15 even on a server whose culture uses a comma decimal.
      If IsNothing(node("FXRate")) Then
        FXRate = 0
      Else
        FXRate = If(String.IsNullOrEmpty(node("FXRate").InnerText), 0, Double.Parse(node("FXRate").InnerText, CultureInfo.InvariantCulture))
      End If
      If IsNothing(node("GSTRate")) Then
        GSTRate = 0
      Else
        GSTRate = If(String.IsNullOrEmpty(node("GSTRate").InnerText), 0, Double.Parse(node("GSTRate").InnerText, CultureInfo.InvariantCulture))
      End If

      Comment = If(IsNothing(node("Comment")), "", node("Comment").InnerText)

    End Sub


    ''' <summary>
    ''' Lets CType build a POHeader from an XmlNode returned by GetElementsByTagName. Each cast
    ''' parses the node afresh into a new object.
    ''' </summary>
    Public Shared Narrowing Operator CType(node As XmlNode) As POHeader
      Return New POHeader(node)
    End Operator

  End Class

  Public Class POLine
    Public Property ProductCode As String
    Public Property InternalProductCode As String
    Public Property GTIN As String
    Public Property UOM As String
    Public Property Quantity As Integer
    Public Property UnitPrice As Double
    Public Property GSTApplicable As Boolean

    Public Sub New(node As XmlNode)
      ProductCode = If(IsNothing(node("ProductCode")), "", node("ProductCode").InnerText)
      InternalProductCode = If(IsNothing(node("InternalProductCode")), "", node("InternalProductCode").InnerText)
      GTIN = If(IsNothing(node("GTIN")), "", node("GTIN").InnerText)
      UOM = If(IsNothing(node("UOM")), "", node("UOM").InnerText)
      ' Unlike UnitPrice, a missing or empty Quantity reaches CInt as "" and throws, so every line
      ' needs numeric quantity text. CInt uses the current culture and rounds, so "2.5" becomes 2.
      Quantity = CInt(If(IsNothing(node("Quantity")), "", node("Quantity").InnerText))
      If IsNothing(node("UnitPrice")) Then
        UnitPrice = 0
      Else
        UnitPrice = If(String.IsNullOrEmpty(node("UnitPrice").InnerText), 0, Double.Parse(node("UnitPrice").InnerText, CultureInfo.InvariantCulture))
      End If
      If IsNothing(node("GSTApplicable")) Then
        GSTApplicable = False
      Else
        ' CBool accepts "True" or "False" in any case, and numeric text, so "1" gives True and "0"
        ' gives False. Any other text throws.
        GSTApplicable = If(String.IsNullOrEmpty(node("GSTApplicable").InnerText), False, CBool(node("GSTApplicable").InnerText))
      End If

    End Sub

    Public Shared Narrowing Operator CType(node As XmlNode) As POLine
      Return New POLine(node)
    End Operator

  End Class

#End Region

  ''' <summary>
  ''' Parsing happens here, so bad date or number text throws before any validation runs. No
  ''' database lookup happens until a validation method or id property is used.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments, document As XmlDocument)

    _sysArgs = sysArgs

    ' Only the first POHeader element is used; any later ones are ignored.
    Dim hdr As POHeader = CType(document.GetElementsByTagName("POHeader")(0), POHeader)
    Dim lns As New List(Of POLine)
    For index As Integer = 0 To document.GetElementsByTagName("POLine").Count - 1
      Dim poLine As POLine = CType(document.GetElementsByTagName("POLine").Item(index), POLine)
      lns.Add(poLine)
    Next

    _purchaseOrder = New PurchaseOrder(hdr, lns)

  End Sub

#Region "Property Accessors"

  Public ReadOnly Property PurchaseOrderNumber As String
    Get
      Return _purchaseOrder.Header.PONumber
    End Get
  End Property

  ''' <summary>
  ''' A missing POVersion becomes "" in the header, which CInt cannot convert, so this getter throws
  ''' for documents without a version.
  ''' </summary>
  Public ReadOnly Property PurchaseOrderVersion As Integer
    Get
      Return CInt(_purchaseOrder.Header.POVersion)
    End Get
  End Property

  ''' <summary>
  ''' Each read may query the database until a lookup succeeds; GetPOCustomerId holds the caching
  ''' rules.
  ''' </summary>
  Public ReadOnly Property PurchaseOrderCustomerId As Integer
    Get
      Return GetPOCustomerId(_purchaseOrder.Header.CustomerCode)
    End Get
  End Property

  Public ReadOnly Property PurchaseOrderCustomerGroupProductId As Integer
    Get
      Return GetPOCustomerGroupProductId(_purchaseOrder.Header.CustomerCode)
    End Get
  End Property
  Public ReadOnly Property PurchaseOrderOrderDate As DateTime
    Get
      Return _purchaseOrder.Header.OrderDate
    End Get
  End Property

  Public ReadOnly Property PurchaseOrderRequiredByDate As DateTime
    Get
      Return _purchaseOrder.Header.RequiredByDate
    End Get
  End Property


  ''' <summary>
  ''' The first call runs the full product check, which queries for every line. On success it sets
  ''' the flag and returns the stored id. With UseOrderProducts off, nothing is stored, so this
  ''' first call returns 0. Later calls skip the check and return the cached id when it is positive,
  ''' otherwise -1. A failed check leaves the flag False, so the next read runs it again.
  ''' </summary>
  Private Function GetPOCustomerGroupProductId(customerCode As String) As Integer

    Dim reval As Integer

    ' AndAlso short-circuits, so once the flag is True the check is not run again.
    If _fetchCustProdData = False AndAlso ValidateProductsMatchingExternalCodeExist().Result = IMethodResult.MethodResultStatus.Successful Then
      _fetchCustProdData = True
      reval = _custgroupProdId
    ElseIf _custgroupProdId > 0 Then
      reval = _custgroupProdId
    Else
      reval = -1
    End If
    Return reval

  End Function


  ''' <summary>
  ''' On the first successful customer lookup the flag is set and the id is returned. A failed
  ''' lookup gives -1 unless an earlier call stored a positive id, and the lookup runs again on the
  ''' next read.
  ''' </summary>
  Private Function GetPOCustomerId(customerCode As String) As Integer

    Dim reval As Integer

    If _fetchCustData = False AndAlso ValidateCustomerExists().Result = IMethodResult.MethodResultStatus.Successful Then
      _fetchCustData = True
      reval = _customerId
    ElseIf _customerId > 0 Then
      reval = _customerId
    Else
      reval = -1
    End If
    Return reval

  End Function

#End Region

#Region "Validation"

  ''' <summary>
  ''' Checks run in this order: customer, currency, existing order, then products. The product
  ''' filter needs the group id that the customer check stores, so the customer check must come
  ''' first. The first failure returns at once; its status (for example not found or already exists)
  ''' is replaced by FailedValidation, and its message is kept.
  ''' </summary>
  Public Function ValidateXml() As IMethodResult

    Dim reval As IMethodResult
    Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Successful)

    ' Each check builds a MethodResult instance, which is why the CType from IMethodResult
    ' succeeds.
    mr = CType(ValidateCustomerExists(), MethodResult)
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, mr.ErrorMessage)
      Return reval
    End If

    mr = CType(ValidateCurrencyCode(), MethodResult)
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, mr.ErrorMessage)
      Return reval
    End If

    mr = CType(ValidateOrderDoesNotExist(), MethodResult)
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, mr.ErrorMessage)
      Return reval
    End If

    mr = ValidateProductsMatchingExternalCodeExist()
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, mr.ErrorMessage)
      Return reval
    End If

    ' When all checks pass, the product check's own Successful result is returned.
    reval = mr


    Return reval
  End Function

  ''' <summary>
  ''' Collects errors for every line instead of stopping at the first, adding one CRLF-terminated
  ''' sentence per failing line, so the caller sees every missing product at once. The
  ''' UseOrderProducts registry setting is read afresh for each line and chooses between the
  ''' customer group product lookup and the external product code lookup.
  ''' </summary>
  Private Function ValidateProductsMatchingExternalCodeExist() As MethodResult

    Dim reval As MethodResult
    Dim errStr As String = String.Empty

    For Each purchaseOrderLines In _purchaseOrder.POLines

      If Registry.AppReg(_sysArgs).UseOrderProducts Then
        Dim filters As New CustomerGroupProductDefinition.FilterArguments
        ' Before ValidateCustomerExists has succeeded this is 0.
        filters.CustomerGroupId("=") = _customerGroupId
        filters.CustomerProductNumber("=") = purchaseOrderLines.ProductCode

        Dim cgp As New CustomerGroupProductDefinition(_sysArgs)
        Dim dt As DataTable = cgp.ListAsDataTableWithProducts(filters)
        ' Exactly one row is required; zero rows and more than one row each add an error.
        If dt.Rows.Count = 0 Then
          errStr &= String.Format("Customer Group Product record with product number of {0} not found.  At least one product " &
                                  "must have a Product Number set to {0} to continue {1}", purchaseOrderLines.ProductCode, vbCrLf)
        ElseIf dt.Rows.Count > 1 Then
          errStr &= String.Format("Customer Group Product record with product number of {0} has more than one record.  One product " &
                                  "must have a Product Number set to {0} to continue {1}", purchaseOrderLines.ProductCode, vbCrLf)

        Else
          ' Overwritten by each matching line, so lines matching products 10 and then 20 leave 20.
          _custgroupProdId = dt.AsEnumerable.
                  Select(Function(s) CInt(s("ProductId"))).
                  First

        End If

      Else

        Dim p As New Product(_sysArgs)
        ' Only the result status is checked; the opened product record is not used further.
        Dim mr As MethodResult = p.OpenRecordByExternalProductCode(purchaseOrderLines.ProductCode)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
          errStr += String.Format("Product record with External Product Code of {0} not found.  At least one product " &
                                  "must have an External Product Code set to {0} to continue {1}", purchaseOrderLines.ProductCode, vbCrLf)

        End If
      End If
    Next

    ' An error on any single line fails the whole check.
    If Not String.IsNullOrEmpty(errStr) Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, errStr)
    Else
      reval = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If

    Return reval

  End Function

  ''' <summary>
  ''' An empty customer code fails without a query. On success the customer's id and group id go
  ''' into fields read by the product check and GetPOCustomerId.
  ''' </summary>
  Private Function ValidateCustomerExists() As IMethodResult

    Dim reval As IMethodResult

    Dim c As New Customer(_sysArgs)

    If String.IsNullOrEmpty(_purchaseOrder.Header.CustomerCode) Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedRecordNotFound, "No Customer code record found. Please ammend XML file and process again.")
      Return reval
    End If

    Dim mr = c.OpenRecordByExternalCustomerCode(_purchaseOrder.Header.CustomerCode)
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedRecordNotFound,
                               String.Format("Customer with an External Customer Code of {0} does not exist. One customer must have their " &
                                             "External Customer Code to {0} to continue {1}", _purchaseOrder.Header.CustomerCode, vbCrLf))
    Else
      _customerId = CInt(c.ID)
      _customerGroupId = c.CustomerGroupId
      c = Nothing
      reval = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If


    Return reval

  End Function

  Private Function ValidateOrderDoesNotExist() As IMethodResult

    Dim reval As IMethodResult

    Dim o As New Order(_sysArgs)
    Dim c As New Customer(_sysArgs)

    ' Repeats the customer lookup to get the id for the order query. ValidateXml only reaches this
    ' after the customer check has succeeded.
    c.OpenRecordByExternalCustomerCode(_purchaseOrder.Header.CustomerCode)
    ' Looks for an order with this PO number for the customer, with Now as the third argument.
    Dim mr = o.OpenRecordByPurchaseOrderNumber(_purchaseOrder.Header.PONumber, CInt(c.ID), Now)
    ' No matching order means the number is free. If an order exists, the check still passes when
    ' an import file record with this PO number and a DeletedDate on or after now can be opened.
    ' Otherwise it fails with FailedRecordExists and names the existing order.
    If mr.Result = IMethodResult.MethodResultStatus.Successful Then
      Dim piFile As New PurchaseOrderImportFile(_sysArgs)
      Dim filterargs As New PurchaseOrderImportFile.FilterArguments
      filterargs.PurchaseOrderNumber("=") = _purchaseOrder.Header.PONumber
      filterargs.DeletedDate(">=") = Now
      mr = piFile.OpenRecordByFilterArguments(filterargs)
      If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
        reval = New MethodResult(IMethodResult.MethodResultStatus.FailedRecordExists,
                                 String.Format("The Purchase Order Number {0} is already in use by Order {1}.", _purchaseOrder.Header.PONumber,
                                               o.OrderNumber))
        Return reval
      End If
    End If

    o = Nothing
    reval = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Return reval

  End Function

  ''' <summary>
  ''' An empty CurrencyCode is still passed to the lookup, so the outcome for it depends on that
  ''' lookup.
  ''' </summary>
  Private Function ValidateCurrencyCode() As IMethodResult

    Dim reval As IMethodResult

    Dim c As New Currency(_sysArgs)

    Dim mr = c.OpenRecordByCurrencyCode(_purchaseOrder.Header.CurrencyCode)
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      reval = New MethodResult(IMethodResult.MethodResultStatus.FailedValidation,
                               String.Format("Currency with code {0} not found. Create a new currency with code {0} to continue",
                                             _purchaseOrder.Header.CurrencyCode))
    Else
      reval = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If

    Return reval

  End Function

#End Region


End Class
