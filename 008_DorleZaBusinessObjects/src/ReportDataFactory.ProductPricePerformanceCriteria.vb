' Defines typed filter criteria for product price performance reports over three views (purchased,
' sold and unsold), each class deriving from FilterArguments. Each filterable column gets a Set
' method that takes a caller-supplied caption, plus a parameterized property whose setter builds
' its own caption from the value. Both paths call the inherited SetFilter with the view name,
' field name, DbType, value, operator, caption text and a key, and getters read back through
' GetFilterValue keyed by the same view and field. Inwards receipt filters can hold one id or a
' list of ids, so a list-shaped accessor normalises whichever form was stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

    Partial Public Class CriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column names handed to SetFilter and GetFilterValue. PricePerUnit is stored in its
        ''' bracketed form because the name contains spaces, while the key argument its members pass
        ''' is the unbracketed "PricePerUnit".
        ''' </summary>
        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const Packs As String = "Packs"
            Public Const PricePerUnit As String = "[Price Per Unit]"
            Public Const Gst As String = "GST"
            Public Const Total As String = "Total"
        End Class

#Region "Properties"

#End Region

#Region " Methods "


        ''' <summary>
        ''' Stores a multi-valued receipt filter, with the whole values list as one filter value and
        ''' a fixed "=" operator. The caption is built from the parallel codes list: codes {"A1",
        ''' "B2"} give "Inwards Receipt = (A1, B2)".
        ''' </summary>
        Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the caption stays empty rather
                ' than becoming "Inwards Receipt = ()". A Nothing codes list also yields an empty
                ' caption.
                If Len(strCodes) > 0 Then
                    strCodes = "Inwards Receipt = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, values, "=", strCodes, FieldNames.InwardsReceiptId)
        End Sub

        ''' <summary>
        ''' The caption joins the label, the operator, a space and the description with no space
        ''' before the operator. For example, "Product Code", "&lt;&gt;" and "Widgets" give "Product
        ''' Code&lt;&gt; Widgets", whereas the property setter below writes "Product Code &lt;&gt;
        ''' Widgets".
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub
        ''' <summary>
        ''' Parameterized property: the operator argument affects only the setter. Reading
        ''' ProductCode("&gt;") returns the same stored value as ProductCode(), and String.Empty is
        ''' supplied to GetFilterValue as the default.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The caption is derived from the value itself, so assigning "ABC" with the
                ' default operator produces "Product Code = ABC". A Nothing value concatenates as
                ' empty, giving "Product Code = ".
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property

        ''' <summary>
        ''' Packs here is Decimal with DbType.Decimal. The value type, DbType and the Of type in the
        ''' getter are kept in step; the purchased class uses Integer and Int32 for the same column
        ''' name.
        ''' </summary>
        Public Sub SetPacks(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Packs, DbType.Decimal, value, arithOperator, "Packs" & arithOperator & " " & description, FieldNames.Packs)
        End Sub
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Packs, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Packs, DbType.Decimal, value, arithOperator, "Packs " & arithOperator & " " & Convert.ToString(value), FieldNames.Packs)
            End Set
        End Property

        Public Sub SetPricePerUnit(value As Decimal, description As String, Optional arithOperator As String = "=")
            ' The key argument is the literal "PricePerUnit" rather than FieldNames.PricePerUnit,
            ' so it differs from the bracketed field name passed second. The caption label is the
            ' literal text shown.
            SetFilter(ViewTableName, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator, "[ Price  Per  Unit]" & arithOperator & " " & description, "PricePerUnit")
        End Sub
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.PricePerUnit, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator, "[ Price  Per  Unit] " & arithOperator & " " & Convert.ToString(value), "PricePerUnit")
            End Set
        End Property

        ''' <summary>
        ''' GST is held as Double and passed as DbType.Double, unlike the Decimal price. The
        ''' getter's default is the Double literal 0R, which matches the Of Double type argument.
        ''' </summary>
        Public Sub SetGst(value As Double, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Gst, DbType.Double, value, arithOperator, "GST" & arithOperator & " " & description, FieldNames.Gst)
        End Sub
        Public Property Gst(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.Gst, 0R)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, FieldNames.Gst, DbType.Double, value, arithOperator, "GST " & arithOperator & " " & Convert.ToString(value), FieldNames.Gst)
            End Set
        End Property

        Public Sub SetTotal(value As Double, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Total, DbType.Double, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
        End Sub
        ''' <summary>
        ''' Total follows the same Double typing as Gst in this class. The sold view class types
        ''' Total as Decimal instead, so code that copies values between them must convert.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.Total, 0R)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, FieldNames.Total, DbType.Double, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Criteria bound to the purchased view. It has the same columns as CriteriaArguments but types
    ''' Packs as Integer, and it adds single-id, multi-id and lookup-data members for inwards
    ''' receipts.
    ''' </summary>
    Public Class ProductPricePerformancePurchasedCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' View name passed as the first argument to every SetFilter, GetFilterValue and
        ''' GetFilterParameter call in this class, and to the RadPropertyKey attribute. Renaming it
        ''' retargets all of this class's filters at once.
        ''' </summary>
        Public Const ViewTableName As String = "vw_ProductPricePerformance_Purchased"

        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const Packs As String = "Packs"
            Public Const PricePerUnit As String = "[Price Per Unit]"
            Public Const Gst As String = "GST"
            Public Const Total As String = "Total"
        End Class

        ''' <summary>
        ''' Parameterless constructor; the instance starts with whatever state FilterArguments gives
        ''' a new object.
        ''' </summary>
        Sub New()
        End Sub

        Sub New(ByVal args As FilterArguments)
            ' Hands an existing FilterArguments instance to the inherited LoadFromBaseArgs, so
            ' this typed wrapper can be built over criteria that were collected generically.
            MyBase.LoadFromBaseArgs(args)
        End Sub

#Region " Methods "

        ''' <summary>
        ''' Single-id counterpart of SetInwardsReceiptIds. It writes the same view and field key, so
        ''' whichever of the two is called later determines what is stored for that field.
        ''' </summary>
        Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, FieldNames.InwardsReceiptId)
        End Sub
        ''' <summary>
        ''' Metadata for UI and binding. DisplayName gives the label, UIHint names a multi-select
        ''' editor, and RadPropertyKey repeats the view and field constants so the attribute and the
        ''' code address the same filter.
        ''' </summary>
        <DisplayName("Inwards Receipt")>
        <RadPropertyKey(ViewTableName, FieldNames.InwardsReceiptId)>
        <UIHint("MultiSelectInwardsReceipts")>
        <RadListFilter(True, 0)>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored value as Integer with default 0. When the stored value was set
                ' as a list through InwardsReceiptIds, the result depends on how GetFilterValue
                ' handles a list, so list-based callers should use InwardsReceiptIds.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptId)
            End Set
        End Property

        ''' <summary>
        ''' Lookup rows for the receipt selector. It returns Nothing until mSysArgs has been set, so
        ''' binding code must tolerate a null source.
        ''' </summary>
        Public ReadOnly Property InwardsReceipt_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    ' A new InwardsReceipt is created and FetchListForComboControl is called on
                    ' every read. Repeated reads therefore fetch the list again instead of reusing
                    ' an earlier result.
                    Return New InwardsReceipt(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' List view of the receipt filter, reached through the raw FilterParameter rather than
        ''' GetFilterValue so that both stored shapes can be inspected.
        ''' </summary>
        Public Property InwardsReceiptIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.InwardsReceiptId)
                Dim result As List(Of Object)
                ' No parameter for this field gives an empty list rather than Nothing, so callers
                ' can iterate without a null check.
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    result = New List(Of Object)
                    ' A list stored by the setter or by SetInwardsReceiptIds has its items copied
                    ' out one by one. A scalar stored by InwardsReceiptId is wrapped instead:
                    ' after InwardsReceiptId = 7 this returns {7}, and after InwardsReceiptIds =
                    ' {3, 5} it returns {3, 5}.
                    If TypeOf param.FieldValue Is IList Then
                        For Each item As Object In CType(param.FieldValue, IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    ' The returned list is built fresh on each read, so adding to or removing from
                    ' it does not change the stored filter; assign it back through the setter.
                    Return result
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This setter passes only the view, field, DbType, value and "=" operator, with no
                ' caption or key. Use SetInwardsReceiptIds when a readable caption is wanted.
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same caption rule as in CriteriaArguments: codes {"A1"} give "Inwards Receipt = (A1)",
        ''' and a Nothing or empty codes list leaves the caption empty while the ids are still
        ''' stored.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Inwards Receipt = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, values, "=", strCodes, FieldNames.InwardsReceiptId)
        End Sub

        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property

        ''' <summary>
        ''' Packs is Integer and DbType.Int32 in this class, so a fractional pack count cannot be
        ''' expressed here, unlike the Decimal form in CriteriaArguments and the sold view class.
        ''' </summary>
        Public Sub SetPacks(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Packs, DbType.Int32, value, arithOperator, "Packs" & arithOperator & " " & description, FieldNames.Packs)
        End Sub
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The default 0 and the Of Integer type must stay matched to the Int32 used by
                ' both setters.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Packs, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.Packs, DbType.Int32, value, arithOperator, "Packs " & arithOperator & " " & Convert.ToString(value), FieldNames.Packs)
            End Set
        End Property

        ''' <summary>
        ''' As in CriteriaArguments, the field is the bracketed name while the key is the plain
        ''' "PricePerUnit".
        ''' </summary>
        Public Sub SetPricePerUnit(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator, "[ Price  Per  Unit]" & arithOperator & " " & description, "PricePerUnit")
        End Sub
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.PricePerUnit, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator, "[ Price  Per  Unit] " & arithOperator & " " & Convert.ToString(value), "PricePerUnit")
            End Set
        End Property

        Public Sub SetGst(value As Double, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Gst, DbType.Double, value, arithOperator, "GST" & arithOperator & " " & description, FieldNames.Gst)
        End Sub
        Public Property Gst(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.Gst, 0R)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, FieldNames.Gst, DbType.Double, value, arithOperator, "GST " & arithOperator & " " & Convert.ToString(value), FieldNames.Gst)
            End Set
        End Property

        ''' <summary>
        ''' Total is Double here, while the sold view class types it as Decimal with DbType.Decimal.
        ''' </summary>
        Public Sub SetTotal(value As Double, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Total, DbType.Double, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
        End Sub
        Public Property Total(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.Total, 0R)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, FieldNames.Total, DbType.Double, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Criteria bound to the sold view. Besides the shared receipt and product columns, it filters
    ''' on order number, customer description, receipt number, invoice number and purchase order
    ''' number.
    ''' </summary>
    Public Class ProductPricePerformanceSoldCriteriaArguments
        Inherits FilterArguments

        Public Const ViewTableName As String = "vw_ProductPricePerformance_Sold"

        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const CustomerDescription As String = "CustomerDescription"
            ''' <summary>
            ''' In this view the price column name has no spaces or brackets, so field and key are
            ''' the same constant here, unlike in the purchased class.
            ''' </summary>
            Public Const PricePerUnit As String = "PricePerUnit"
            Public Const Gst As String = "GST"
            Public Const Packs As String = "Packs"
            Public Const Total As String = "Total"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const InvoiceNumber As String = "InvoiceNumber"
            Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        End Class

        Sub New()
        End Sub

        ''' <summary>
        ''' Builds this typed wrapper over an existing FilterArguments through the inherited
        ''' LoadFromBaseArgs, as the purchased class does.
        ''' </summary>
        Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

#Region " Methods "

        ''' <summary>
        ''' Stores a single receipt id against the sold view. A later call to SetInwardsReceiptIds
        ''' or the InwardsReceiptIds setter writes the same field key.
        ''' </summary>
        Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, FieldNames.InwardsReceiptId)
        End Sub
        <DisplayName("Inwards Receipt")>
        <RadPropertyKey(ViewTableName, FieldNames.InwardsReceiptId)>
        <UIHint("MultiSelectInwardsReceipts")>
        <RadListFilter(True, 0)>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs; otherwise it fetches a fresh combo list on each read,
        ''' as in the purchased class.
        ''' </summary>
        Public ReadOnly Property InwardsReceipt_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New InwardsReceipt(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        Public Property InwardsReceiptIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.InwardsReceiptId)
                Dim result As List(Of Object)
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    result = New List(Of Object)
                    ' A stored IList is flattened item by item, and any other non-null parameter
                    ' value becomes a one-element list, so single-id and multi-id filters read
                    ' back in the same shape.
                    If TypeOf param.FieldValue Is IList Then
                        For Each item As Object In CType(param.FieldValue, IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The joined codes become the caption, for example {"A1", "B2"} gives "Inwards Receipt =
        ''' (A1, B2)", and the values list is stored with a fixed "=" operator.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Inwards Receipt = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, values, "=", strCodes, FieldNames.InwardsReceiptId)
        End Sub

        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property

        ''' <summary>
        ''' Order number is a string filter. The operator is passed straight through, so a value
        ''' such as "LIKE" reaches SetFilter unchanged and the caption shows it verbatim.
        ''' </summary>
        Public Sub SetOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderNumber, DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, FieldNames.OrderNumber)
        End Sub
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderNumber, DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderNumber)
            End Set
        End Property

        ''' <summary>
        ''' Customer description filter. The Set method's caption uses the caller's description,
        ''' while the property setter echoes the value itself.
        ''' </summary>
        Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, FieldNames.CustomerDescription)
        End Sub
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.CustomerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerDescription)
            End Set
        End Property

        ''' <summary>
        ''' The caption uses the spaced label "Price Per Unit", and the key equals the field
        ''' constant, unlike the purchased class.
        ''' </summary>
        Public Sub SetPricePerUnit(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator, "Price Per Unit" & arithOperator & " " & description, FieldNames.PricePerUnit)
        End Sub
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.PricePerUnit, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator, "Price Per Unit " & arithOperator & " " & Convert.ToString(value), FieldNames.PricePerUnit)
            End Set
        End Property

        Public Sub SetGst(value As Double, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Gst, DbType.Double, value, arithOperator, "GST" & arithOperator & " " & description, FieldNames.Gst)
        End Sub
        Public Property Gst(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.Gst, 0R)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, FieldNames.Gst, DbType.Double, value, arithOperator, "GST " & arithOperator & " " & Convert.ToString(value), FieldNames.Gst)
            End Set
        End Property

        ''' <summary>
        ''' Packs is Decimal in this view, matching CriteriaArguments but not the purchased class.
        ''' </summary>
        Public Sub SetPacks(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Packs, DbType.Decimal, value, arithOperator, "Packs" & arithOperator & " " & description, FieldNames.Packs)
        End Sub
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Packs, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Packs, DbType.Decimal, value, arithOperator, "Packs " & arithOperator & " " & Convert.ToString(value), FieldNames.Packs)
            End Set
        End Property

        ''' <summary>
        ''' Total is Decimal with DbType.Decimal here. The getter default 0D and the Of Decimal type
        ''' follow from that.
        ''' </summary>
        Public Sub SetTotal(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
        End Sub
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Total, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
            End Set
        End Property

        ''' <summary>
        ''' Receipt number as text, separate from the integer InwardsReceiptId. Both can be set at
        ''' once because they use different field keys.
        ''' </summary>
        Public Sub SetInwardsReceiptNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, FieldNames.InwardsReceiptNumber)
        End Sub
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InwardsReceiptNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptNumber)
            End Set
        End Property

        ''' <summary>
        ''' Invoice number string filter. With description "INV-9" and operator "=", the caption is
        ''' "Invoice Number= INV-9".
        ''' </summary>
        Public Sub SetInvoiceNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, FieldNames.InvoiceNumber)
        End Sub
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InvoiceNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceNumber)
            End Set
        End Property

        ''' <summary>
        ''' Purchase order number string filter. The property setter caption for value "P1" with
        ''' "&gt;=" is "Purchase Order Number &gt;= P1".
        ''' </summary>
        Public Sub SetPurchaseOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator, "Purchase Order Number" & arithOperator & " " & description, FieldNames.PurchaseOrderNumber)
        End Sub
        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PurchaseOrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator, "Purchase Order Number " & arithOperator & " " & Convert.ToString(value), FieldNames.PurchaseOrderNumber)
            End Set
        End Property

#End Region

    End Class

    Partial Public Class ProductPricePerformanceUnsoldCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' View name for the unsold criteria, passed as the first argument to this class's
        ''' SetFilter call.
        ''' </summary>
        Public Const ViewTableName As String = "vw_ProductPricePerformance_Unsold"

        Sub New()
        End Sub

        ''' <summary>
        ''' Loads state from an existing FilterArguments through the inherited LoadFromBaseArgs.
        ''' </summary>
        Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

#Region "Properties"

        ''' <summary>
        ''' Stores a single receipt id against the unsold view. The caption joins the label, the
        ''' operator, a space and the description, so a description "R5" with "=" gives "Inwards
        ''' Receipt= R5".
        ''' </summary>
        Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, FieldNames.InwardsReceiptId)
        End Sub
#End Region

    End Class

End Class
