''' <summary>
''' Builds HTML purchase-order notices and sends them to the PurchaseOrderNotificationEmails
''' setting, with the sender falling back to the user's e-mail.
''' </summary>
Public Class PurchaseOrderImportEmailManager
    Inherits EmailManager

    ''' <summary>
    ''' Holds its own copy of sysArgs, because the base field is Private.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _order As Order
    Private _isNewOrder As Boolean = False
    ''' <summary>
    ''' Appears only in the subject of updated orders, as in "v2".
    ''' </summary>
    Private _version As Integer

    ''' <summary>
    ''' Throws until a CreateMailMessage overload has set _order. For example, "New PO: ABC -
    ''' &lt;created&gt; - 123".
    ''' </summary>
    Public ReadOnly Property EmailSubject As String
        Get
            If _order Is Nothing Then
                Throw New Exception("PurchaseOrder is Nothing")
            End If
            ' The subject's created value is formatted by String.Format from CreatedDateTime. For
            ' example, with _isNewOrder False, _version 2, customer code ABC and PO number 123,
            ' the subject reads "Updated PO: ABC - <created> - 123 v2".
            If _isNewOrder Then
                Return String.Format("New PO: {0} - {1} - {2}", _order.Customer.CustomerCode, _order.CreatedDateTime, _order.PoNumber)
            Else
                Return String.Format("Updated PO: {0} - {1} - {2} v{3}", _order.Customer.CustomerCode, _order.CreatedDateTime, _order.PoNumber, _version)
            End If
        End Get
    End Property

    Public ReadOnly Property ToAddresses As List(Of String)
        Get
            Dim result As New List(Of String)
            ' Splits only on ";", unlike CleanEmailAddresses. Empty entries are kept and then fail
            ' validation on the SMTP path.
            For Each address In Registry.AppReg(_sysArgs).PurchaseOrderNotificationEmails.Split(";")
                result.Add(address.Trim)
            Next
            ' An empty setting still yields a list with one empty string, because Split on an
            ' empty string returns one element.
            Return result
        End Get
    End Property

    ''' <summary>
    ''' sysArgs goes to the base constructor and is also kept here, because ToAddresses needs it to
    ''' reach the notification setting.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, poVersion As Integer)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
        ' The version is fixed for the life of this instance, so each CreateMailMessage call on it
        ' puts the same "v" number in the subject.
        _version = poVersion
    End Sub

    ''' <summary>
    ''' _order and _isNewOrder must be set before EmailSubject is read below.
    ''' </summary>
    Public Overloads Sub CreateMailMessage(order As Order, productInfo As Dictionary(Of Product, Integer), Optional isNew As Boolean = False)
        _order = order
        ' Omitting isNew leaves this False, so the subject becomes "Updated PO" with the version
        ' suffix.
        _isNewOrder = isNew

        ' The CSS braces are safe here only because this string is not passed to String.Format.
        ' Moving it into a format string would need doubled braces.
        Dim body As String = "
<html>
    <head>
        <style type='text/css'>
            #detail-header  {border:none;border-collapse:collapse;border-spacing:0;}
            #detail-header td{border:none;font-family:Arial, sans-serif;font-size:14px;overflow:hidden;
                padding:5px 5px;padding-bottom:2px;word-break:break-all;line-height:normal !important;padding-left:0px;}
            #header { margin-bottom: 20px; }
        
            #product-details  {border-collapse:collapse;border-color:#ccc;border-spacing:0;}
            #product-details td{border-color:#ccc;border-style:solid;border-width:1px;color:#333;
            font-family:Arial, sans-serif;font-size:14px;overflow:hidden;padding:10px 5px;word-break:break-all;}
            #product-details th{background-color:#f0f0f0;border-color:#ccc;border-style:solid;border-width:1px;color:#333;
            font-family:Arial, sans-serif;font-size:14px;font-weight:normal;overflow:hidden;padding:10px 5px;word-break:normal;}
            #product-details th{font-weight:bold;text-align:left;vertical-align:top;}
        </style>
    </head>
"
        ' This format string holds no CSS, so its only braces are the six placeholders. The row
        ' HTML goes into {5} as an argument, and braces inside it are not parsed. {4} is the
        ' required date in the current culture's short date form. The column widths 129 + 218 add
        ' up to the header table's 347px, and 150 + 380 + 82 add up to the 612px product table.
        body += String.Format("
    <body>
        <div id='header'>
            <table id='detail-header' style='table-layout: fixed; width: 347px'>
                <colgroup>
                <col style='width: 129px'>
                <col style='width: 218px'>
                </colgroup>
                <tbody>
                    <tr>
                        <td style='font-weight:bold;text-align:left;vertical-align:top'>Customer</td>
                        <td>{0} - {1}</td>
                    </tr>
                    <tr>
                        <td style='font-weight:bold;text-align:left;vertical-align:top'>Order Number</td>
                        <td>{2}</td>
                    </tr>
                    <tr>
                        <td style='font-weight:bold;text-align:left;vertical-align:top'>Purchase Order</td>
                        <td>{3}</td>
                    </tr>
                    <tr>
                        <td style='font-weight:bold;text-align:left;vertical-align:top'>Required By</td>
                        <td>{4}</td>
                    </tr>
                </tbody>
            </table>
        </div>
        <table id='product-details' style='table-layout: fixed; width: 612px'>
            <colgroup>
                <col style='width: 150px'>
                <col style='width: 380px'>
                <col style='width: 82px'>
            </colgroup>
            <thead>
                <tr>
                    <th style='border-right: 0px;'>Product</td>
                    <th style='border-left: 0px;'></td>
                    <th>Quantity</td>
                </tr>
            </thead>
            <tbody>
                {5}
            </tbody>
        </table>
    </body>
</html>
", _order.Customer.CustomerCode, _order.Customer.CustomerDescription, _order.OrderNumber, _order.PoNumber, FormatDateTime(_order.RequiredDate, DateFormat.ShortDate), CreateProductRows(productInfo))
        ' An empty sender makes the base class use the user's e-mail, and True sends the body as
        ' HTML.
        CreateMailMessage(ToAddresses, body, EmailSubject, "", "", True)
    End Sub

    ''' <summary>
    ''' This builds one three-cell row per product, with the integer quantity in the right-aligned
    ''' third cell. An empty dictionary returns String.Empty, which leaves the table body with no
    ''' rows.
    ''' </summary>
    Private Function CreateProductRows(productInfo As Dictionary(Of Product, Integer)) As String
        Dim result As String = String.Empty
        ' Rows follow the dictionary's key order.
        For Each product In productInfo.Keys
            ' A non-empty external code switches both columns, to the external code and the label
            ' text.
            Dim productCode As String = If(product.ExternalProductCode.Length = 0, product.ProductCode, product.ExternalProductCode)
            ' Both choices test the same condition. For example, ExternalProductCode "X1" gives
            ' "X1" and LabelProductText, while "" gives ProductCode and ProductDescription.
            ' ExternalProductCode must not be Nothing, because its Length is read.
            Dim productDescription As String = If(product.ExternalProductCode.Length = 0, product.ProductDescription, product.LabelProductText)

            ' The quantity is looked up with the same key being iterated, so the lookup always
            ' finds its entry.
            result += String.Format("
<tr>
    <td style='border-right: 0px;'>{0}</td>
    <td style='border-left: 0px;'>{1}</td>
    <td style='text-align:right;'>{2}</td>
</tr>
", productCode, productDescription, productInfo(product))
        Next
        Return result
    End Function

    ''' <summary>
    ''' This overload is for change notices. Each value carries the original and new quantities, and
    ''' each key pairs a product with a price. It shares _order and _isNewOrder with the other
    ''' overload, so whichever call ran last decides the subject.
    ''' </summary>
    Public Overloads Sub CreateMailMessage(order As Order, productInfo As Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities), Optional isNew As Boolean = False)
        _order = order
        _isNewOrder = isNew

        Dim body As String = "
        <html>
            <head>
                <style type='text/css'>
                    #detail-header  {border:none;border-collapse:collapse;border-spacing:0;}
                    #detail-header td{border:none;font-family:Arial, sans-serif;font-size:14px;overflow:hidden;
                        padding:5px 5px;padding-bottom:2px;word-break:break-all;line-height:normal !important;padding-left:0px;}
                    #header { margin-bottom: 20px; }
        
                    #product-details  {border-collapse:collapse;border-color:#ccc;border-spacing:0;}
                    #product-details td{border-color:#ccc;border-style:solid;border-width:1px;color:#333;
                    font-family:Arial, sans-serif;font-size:14px;overflow:hidden;padding:10px 5px;word-break:break-all;}
                    #product-details th{background-color:#f0f0f0;border-color:#ccc;border-style:solid;border-width:1px;color:#333;
                    font-family:Arial, sans-serif;font-size:14px;font-weight:normal;overflow:hidden;padding:10px 5px;word-break:normal;}
                    #product-details th{font-weight:bold;text-align:left;vertical-align:top;}
                </style>
            </head>
        "
        ' In the header table, 160 + 300 add up to its 460px. In the product table, 360 + 4 × 100
        ' add up to its 760px. The "Product" header spans two columns, so each row below must
        ' supply five cells to line up.
        body += String.Format("
        <body>
            <div id='header'>
                <table id='detail-header' style='table-layout: fixed; width: 460px'>
                    <colgroup>
                    <col style='width: 160px'>
                    <col style='width: 300px'>
                    </colgroup>
                    <tbody>
                        <tr>
                            <td style='font-weight:bold;text-align:left;vertical-align:top'>Customer</td>
                            <td>{0} - {1}</td>
                        </tr>
                        <tr>
                            <td style='font-weight:bold;text-align:left;vertical-align:top'>Order Number</td>
                            <td>{2}</td>
                        </tr>
                        <tr>
                            <td style='font-weight:bold;text-align:left;vertical-align:top'>Purchase Order</td>
                            <td>{3}</td>
                        </tr>
                        <tr>
                            <td style='font-weight:bold;text-align:left;vertical-align:top'>Required By</td>
                            <td>{4}</td>
                        </tr>
                    </tbody>
                </table>
            </div>
            <table id='product-details' style='table-layout: fixed; width: 760px'>
                <colgroup>
                    <col style='width: 360px'>
                    <col style='width: 100px'>
                    <col style='width: 100px'>
                    <col style='width: 100px'>
                    <col style='width: 100px'>
                </colgroup>
                        
                <thead>
                    <tr>
                        <th style='border-right: 0px;' colspan='2'>Product</th>
                        <th>Original Quantity</th>
                        <th>New Quantity</th>
                        <th>Price</th>
                    </tr>
                </thead>
                <tbody>
                    {5}
                </tbody>
            </table>
        </body>
    </html>
    ",
    _order.Customer.CustomerCode,
    _order.Customer.CustomerDescription,
    _order.OrderNumber,
    _order.PoNumber,
    FormatDateTime(_order.RequiredDate, DateFormat.ShortDate),
    CreateProductRows(productInfo)
)
        ' The hand-off to the base overload is the same as in the first overload, with the same
        ' recipients, HTML flag and empty sender. Only the body differs.
        CreateMailMessage(ToAddresses, body, EmailSubject, "", "", True)
    End Sub

    ''' <summary>
    ''' Each key pairs a product with its price, so one product at two prices gives two rows.
    ''' </summary>
    Private Function CreateProductRows(productInfo As Dictionary(Of KeyValuePair(Of Product, Double), PurchaseOrderProductQuantities)) As String
        ' Each row is appended in sorted order. An empty dictionary returns String.Empty.
        Dim result As String = String.Empty
        ' Sort groups are: 0 added (original 0, new not 0), 1 changed, 2 removed (new 0), 3
        ' unchanged. For example, (0,5)→0, (3,5)→1, (3,0)→2, (4,4)→3, and also (0,0)→2. OrderBy is
        ' stable, so ties keep dictionary order.
        Dim orderedList = (From p In productInfo.Keys Order By
                      If(productInfo(p).OriginalQuantity = 0 And productInfo(p).NewQuantity <> 0, 0,
                         If(productInfo(p).OriginalQuantity <> productInfo(p).NewQuantity And productInfo(p).NewQuantity <> 0, 1,
                            If(productInfo(p).NewQuantity = 0, 2, 3
                              )
                        )
            )
        )
        ' product is the whole key pair. Key is the Product, and Value is the Double price printed
        ' in the last column.
        For Each product In orderedList
            Dim productCode As String = If(product.Key.ExternalProductCode.Length = 0, product.Key.ProductCode, product.Key.ExternalProductCode)
            Dim productDescription As String = If(product.Key.ExternalProductCode.Length = 0, product.Key.ProductDescription, product.Key.LabelProductText)
            ' The lookup uses the full pair, so it matches the key that the sort was built from.
            Dim qty = productInfo(product)
            ' For example, (0,5) shows "", "5"; (3,5) shows "3", "5"; (3,0) shows "3", "0"; (4,4)
            ' shows "4", "NC"; and (0,0) shows "", "NC". The "c2" format writes the price as
            ' currency with two decimals in the current culture.
            result += String.Format("
            <tr>
                <td style='border-right: 0px;'>{0}</td>
                <td style='border-left: 0px;'>{1}</td>
                <td style='text-align:right;'>{2}</td>
                <td style='text-align:right;'>{3}</td>  
                <td style='text-align:right;'>{4}</td>
            </tr>
            ",
            productCode,
            productDescription,
            If((qty.OriginalQuantity = 0), String.Empty, qty.OriginalQuantity.ToString()),
            If((qty.OriginalQuantity = qty.NewQuantity), "NC", qty.NewQuantity.ToString()),
            product.Value.ToString("c2")
            )
        Next
        Return result
    End Function

    ''' <summary>
    ''' Shadows hides the base member instead of overriding it. A call through a variable typed as
    ''' EmailManager therefore reaches the base method directly. Both routes end in the base
    ''' SendMailMessage, so the result is the same either way.
    ''' </summary>
    Public Shadows Sub SendMailMessage()
        MyBase.SendMailMessage()
    End Sub


End Class
