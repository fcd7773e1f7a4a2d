' Parses a purchase order XML document into a header and a list of lines, then checks it against
' stored customers, orders and products before import. The constructor converts the first
' HeaderRow element to POHeader and every ItemRow element to POLine through their narrowing CType
' operators. Each of those reads named child elements and puts in defaults for missing ones.
' ValidateXml runs the customer, existing-order and product checks in that order and stops at the
' first failure. The customer check fills the customer id and customer group id fields, which the
' product check and PurchaseOrderCustomerId read afterwards.
Imports System.Xml
Imports DorleZa.BusinessObjects
Public Class TrueComPurchaseOrderXmlHelper
    Public Class PurchaseOrder
        Public Sub New(header As POHeader, poLines As List(Of POLine))
            Me.Header = header
            Me.POLines = poLines
        End Sub

        ''' <summary>
        ''' Reads the first element tagged POHeader and every element tagged POLine, whereas the
        ''' outer constructor reads HeaderRow and ItemRow.
        ''' </summary>
        Public Sub New(document As XmlDocument)
            ' The XmlNode is turned into a POHeader by the narrowing CType operator defined on
            ' POHeader; an implicit narrowing conversion like this compiles only with Option
            ' Strict Off.
            Me.Header = document.GetElementsByTagName("POHeader")(0)

            Dim pol = New List(Of POLine)
            For x As Integer = 0 To document.GetElementsByTagName("POLine").Count - 1
                Dim el = document.GetElementsByTagName("POLine").Item(x)
                Dim line = CType(el, POLine)
                pol.Add(line)
            Next
            POLines = pol

        End Sub
        Public Property Header As POHeader
        Public Property POLines As List(Of POLine)
    End Class
    Public Class POHeader
        ''' <summary>
        ''' Each value is the InnerText of the named child element: Store feeds CustomerCode and
        ''' Note feeds Comment. A missing child gives an empty string, or the EmptyDateValue
        ''' constant for PODate, and CDate parses PODate using the current culture's date format.
        ''' </summary>
        Public Sub New(node As XmlNode)
            PONumber = If(IsNothing(node.Item("PurchaseOrderNumber")), "", node.Item("PurchaseOrderNumber").InnerText)
            CustomerCode = If(IsNothing(node.Item("Store")), "", node.Item("Store").InnerText)
            OrderDate = If(IsNothing(node.Item("PODate")), Torvovia.Interfaces.Constants.EmptyDateValue, CDate(node.Item("PODate").InnerText))
            VendorCode = If(IsNothing(node.Item("VendorCode")), "", node.Item("VendorCode").InnerText)
            Comment = If(IsNothing(node.Item("Note")), "", node.Item("Note").InnerText)
            ' POVersion is a String, so the integer 1 is stored as "1"; PurchaseOrderVersion
            ' converts it back with CInt.
            POVersion = 1
        End Sub

        Public Property PONumber As String
        Public Property OrderDate As Date
        Public Property VendorCode As String
        Public Property CustomerCode As String
        Public Property Comment As String
        Public Property POVersion As String

        ''' <summary>
        ''' Lets an XmlNode be converted with CType(node, POHeader), which both constructors that
        ''' read XML use.
        ''' </summary>
        Public Shared Narrowing Operator CType(node As XmlNode) As POHeader
            Return New POHeader(node)
        End Operator

    End Class
    Public Class POLine
        Public Sub New(node As XmlNode)
            LineNumber = If(IsNothing(node.Item("Line")), "", node.Item("Line").InnerText)

            ' ProductCode is the key that the product checks search by, either as a customer
            ' product number or as an external product code.
            ProductCode = If(IsNothing(node.Item("VendorPart")), "", node.Item("VendorPart").InnerText)

            UOM = If(IsNothing(node.Item("UOM")), "", node.Item("UOM").InnerText)

            ' Quantity is an Integer property, so the InnerText string is converted on assignment;
            ' for example "12" becomes 12.
            Quantity = If(IsNothing(node.Item("Quantity")), "", node.Item("Quantity").InnerText)
            ' A missing UnitPrice element and empty UnitPrice text both give 0. Otherwise CDbl
            ' parses the text with the current culture, so "4.50" gives 4.5 where the decimal
            ' separator is a dot.
            If IsNothing(node.Item("UnitPrice")) Then
                UnitPrice = 0
            Else
                UnitPrice = If(String.IsNullOrEmpty(node.Item("UnitPrice").InnerText), 0, CDbl(node.Item("UnitPrice").InnerText))
            End If

        End Sub

        Public Property LineNumber As String
        Public Property ProductCode As String
        Public Property UOM As String
        Public Property Quantity As Integer
        Public Property UnitPrice As Double
        Public Shared Narrowing Operator CType(node As XmlNode) As POLine
            Return New POLine(node)
        End Operator
    End Class

    ''' <summary>
    ''' Built once in the constructor; every property and validation reads from it.
    ''' </summary>
    Private _purchaseOrder As PurchaseOrder
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments

    ''' <summary>
    ''' Stays 0 until ValidateCustomerExists finds the customer, which is why GetPOCustomerId treats
    ''' a value above 0 as already resolved.
    ''' </summary>
    Private _customerId As Integer
    ''' <summary>
    ''' Set only by GetPOCustomerId after a successful lookup; while it is False, each call repeats
    ''' the lookup.
    ''' </summary>
    Private _fetchCustData As Boolean
    ''' <summary>
    ''' Overwritten for each line matched in the V2 product check, so it holds the ProductId of the
    ''' last line that matched exactly one record.
    ''' </summary>
    Private _custgroupProdId As Integer
    ''' <summary>
    ''' Filled by ValidateCustomerExists and used as a filter in the V2 product check, so that check
    ''' depends on the customer check running first.
    ''' </summary>
    Private _customerGroupId As Integer

    ''' <summary>
    ''' Header and lines come from the HeaderRow and ItemRow tags, and the lines keep their document
    ''' order.
    ''' </summary>
    Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, document As System.Xml.XmlDocument)
        Me._sysArgs = sysArgs
        Dim hd = CType(document.GetElementsByTagName("HeaderRow")(0), POHeader)
        Dim pol = New List(Of POLine)
        For x As Integer = 0 To document.GetElementsByTagName("ItemRow").Count - 1
            Dim el = document.GetElementsByTagName("ItemRow").Item(x)
            Dim line = CType(el, POLine)
            pol.Add(line)
        Next
        _purchaseOrder = New PurchaseOrder(hd, pol)
    End Sub

    Public ReadOnly Property PurchaseOrderNumber As String
        Get
            Return _purchaseOrder.Header.PONumber
        End Get
    End Property

    ''' <summary>
    ''' Always 1 here, because POHeader sets POVersion to 1 whatever the XML holds.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderVersion As Integer
        Get
            Return CInt(_purchaseOrder.Header.POVersion)
        End Get
    End Property

    ''' <summary>
    ''' Resolves the customer through GetPOCustomerId and returns -1 when no customer is found.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderCustomerId As Integer
        Get
            Return GetPOCustomerId(_purchaseOrder.Header.CustomerCode)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderOrderDate As Date
        Get
            Return _purchaseOrder.Header.OrderDate
        End Get
    End Property

    ''' <summary>
    ''' POHeader has no required-by field, so this returns the order date.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderRequiredByDate As Date
        Get
            Return _purchaseOrder.Header.OrderDate
        End Get
    End Property

    Private Function GetPOCustomerId(customerCode As String) As Integer
        ' AndAlso short-circuits, so the lookup runs only while _fetchCustData is False. With a
        ' known customer, the first read stores the id and sets the flag, and later reads return
        ' it through the ElseIf branch without a query. With an unknown code, _customerId stays 0
        ' unless an earlier call set it, and -1 is returned.
        If Not _fetchCustData AndAlso ValidateCustomerExists().Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            _fetchCustData = True
            Return _customerId
        ElseIf _customerId > 0 Then
            Return _customerId
        End If
        Return -1
    End Function

    ''' <summary>
    ''' A failing check's status (NotFound, AlreadyExists or Failed) is collapsed to Failed while
    ''' its message is kept. On full success the product check's result is returned.
    ''' </summary>
    Public Function ValidateXml() As Torvovia.Interfaces.IMethodResult
        Dim rtn = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        ' Check Customer exists
        rtn = ValidateCustomerExists()
        If rtn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, rtn.ErrorMessage)
        End If

        ' Check Order does not exist
        rtn = ValidateOrderDoesNotExist()
        If rtn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, rtn.ErrorMessage)
        End If

        ' Check Products Exist
        rtn = ValidateProductsMatchingExternalCodeExist()
        If rtn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, rtn.ErrorMessage)
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' Errors from all lines are concatenated, each ending in a newline, so a single run reports
    ''' every bad product code. The registry setting is read per line and picks the lookup: V2
    ''' filters customer group products by group and product number and needs exactly one row, while
    ''' the other path needs a product that opens by external product code.
    ''' </summary>
    Private Function ValidateProductsMatchingExternalCodeExist() As Torvovia.Core.MethodResult
        ' check each product exists
        Dim errMsg As String = String.Empty

        For Each line In _purchaseOrder.POLines
            If Registry.AppReg(_sysArgs).UseOrderProductsV2 Then
                Dim prodFs = New CustomerGroupProductDefinition.FilterArguments()
                prodFs.CustomerGroupId("=") = _customerGroupId
                prodFs.CustomerProductNumber("=") = line.ProductCode
                Dim custGroupProdDef = New CustomerGroupProductDefinition(_sysArgs)
                Dim dt = custGroupProdDef.ListAsDataTableWithProducts(prodFs)
                If dt.Rows.Count = 0 Then
                    errMsg &= $"Customer Group Product record with product number of {line.ProductCode} not found.  At least one product must have a Product Number set to {line.ProductCode} to continue {vbNewLine}"
                ElseIf dt.Rows.Count > 1 Then
                    errMsg &=
                        $"Customer Group Product record with product number of {line.ProductCode} has more than one record.  One product must have a Product Number set to {line.ProductCode} to continue {vbNewLine}"
                Else
                    _custgroupProdId = dt.AsEnumerable().Select(Function(s) CInt(s.Item("ProductId"))).First
                End If
            Else
                Dim prod = New Product(_sysArgs).OpenRecordByExternalProductCode(line.ProductCode)

                If prod.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    errMsg &= $"Product record with External Product Code of {line.ProductCode} not found.  At least one product must have an External Product Code set to {line.ProductCode} to continue {vbNewLine}"
                End If
            End If
        Next


        If Not String.IsNullOrEmpty(errMsg) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, errMsg)
        End If
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    End Function

    Private Function ValidateCustomerExists() As Torvovia.Interfaces.IMethodResult
        Dim cust As New Customer(_sysArgs)

        ' An empty code, including a missing Store element, fails before any database lookup.
        If String.IsNullOrEmpty(_purchaseOrder.Header.CustomerCode) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NotFound, "No Customer code record found. Please ammend XML file and process again.")
        End If
        Dim customerResult = cust.OpenRecordByExternalCustomerCode(_purchaseOrder.Header.CustomerCode)
        If customerResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NotFound, $"Customer with an External Customer Code of {_purchaseOrder.Header.CustomerCode} does not exist. One customer must have their External Customer Code to {_purchaseOrder.Header.CustomerCode} to continue {vbNewLine}")
        End If
        ' Stores the id and group id for GetPOCustomerId and the product check.
        _customerId = CInt(cust.ID)
        _customerGroupId = cust.CustomerGroupId
        cust = Nothing

        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function
    Private Function ValidateOrderDoesNotExist() As Torvovia.Interfaces.IMethodResult
        Dim ord As New Order(_sysArgs)
        Dim cust As New Customer(_sysArgs)

        ' Opens the customer again by code to get the id for the order search, so this check does
        ' not rely on the fields set by ValidateCustomerExists.
        cust.OpenRecordByExternalCustomerCode(_purchaseOrder.Header.CustomerCode)

        Dim orderResult = ord.OpenRecordByPurchaseOrderNumber(_purchaseOrder.Header.PONumber, CInt(cust.ID), Now)
        ' When an order for this customer already uses the PO number, the check still passes if an
        ' import file record with the same PO number has a DeletedDate at or after now. Without
        ' such a record it returns AlreadyExists and names the existing order's number.
        If orderResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Dim importFile = New PurchaseOrderImportFile(_sysArgs)
            Dim fil = New PurchaseOrderImportFile.FilterArguments
            fil.PurchaseOrderNumber("=") = _purchaseOrder.Header.PONumber
            fil.DeletedDate(">=") = Now()
            Dim importFileResult = importFile.OpenRecordByFilterArguments(fil)
            If importFileResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.AlreadyExists, $"The Purchase Order Number {_purchaseOrder.Header.PONumber} is already in use by Order {ord.OrderNumber}.")
            End If
        End If
        ord = Nothing
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function
    Private Function ValidateCurrencyCode() As Torvovia.Interfaces.IMethodResult
        Dim cur As New BusinessObjects.Currency(_sysArgs)
    End Function
End Class
