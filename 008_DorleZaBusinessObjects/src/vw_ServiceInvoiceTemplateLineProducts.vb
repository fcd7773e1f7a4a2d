' Reads rows of the dbo.vw_ServiceInvoiceTemplateLineProducts view into a DataTable, and gives
' callers a typed way to build the filter for that read. A caller constructs the class with system
' arguments and a transaction, fills a nested FilterArguments object through its properties, then
' passes it to ListAsDataTable. ListAsDataTable turns the filter into a WHERE clause and runs a
' fixed SELECT under the stored transaction. The FieldNames constants are shared by all of these:
' filter properties are keyed on them, GetPropertysFieldName maps member names onto them, and
' their order matches the SELECT list and the ListAsDataTableColumnIndex enum, so all of these
' must change together.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_ServiceInvoiceTemplateLineProducts
#Region "Private Variables"
    ''' <summary>
    ''' System arguments handed to every data-helper call; set only in the constructor.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed unchanged to both command creation and execution, so every read runs under whatever
    ''' transaction object the caller supplied; set only in the constructor.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
#End Region
    ''' <summary>
    ''' Key used together with a FieldNames constant whenever a filter is stored or read back.
    ''' Unlike the name in the SQL text, it has no dbo prefix, and the RadPropertyKey attribute
    ''' further down repeats this string as a literal.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ServiceInvoiceTemplateLineProducts"
    ''' <summary>
    ''' Each FieldNames constant equals its own identifier, so each matching case returns m.Name
    ''' unchanged: a member named "ProductId" yields "ProductId". Any member outside the nine
    ''' columns, such as TableName, raises NotSupportedException instead of returning a value, so a
    ''' new column needs a new case here. The match is case-sensitive under the default Option
    ''' Compare Binary.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.ServiceInvoiceTemplateLineId : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.ServiceInvoiceTemplateLineId
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductId : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductId
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.Product : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.Product
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProduceDescription : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProduceDescription
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.VarietyDescription : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.VarietyDescription
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductSizeCode : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductSizeCode
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.PackTypeDescription : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.PackTypeDescription
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.Selected : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.Selected
            Case vw_ServiceInvoiceTemplateLineProducts.FieldNames.HandlingUnitCode : Return vw_ServiceInvoiceTemplateLineProducts.FieldNames.HandlingUnitCode
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Uses the runtime type, so a derived class would report its own name rather than this one.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Selects all nine view columns, derives the WHERE text from filterArgs, and hands both to the
    ''' shared command builder with empty GROUP BY and HAVING parts. The returned table's column
    ''' order is the one that ListAsDataTableColumnIndex numbers.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listAsDataTableSelect As String
        Dim listAsDataTableWhere As String
        Dim listAsDataTableGroupBy As String = String.Empty
        Dim listAsDataTableHaving As String = String.Empty
        listAsDataTableSelect = "SELECT " & _
" dbo.vw_ServiceInvoiceTemplateLineProducts.ServiceInvoiceTemplateLineId, dbo.vw_ServiceInvoiceTemplateLineProducts.ProductId, dbo.vw_ServiceInvoiceTemplateLineProducts.Product, dbo.vw_ServiceInvoiceTemplateLineProducts.ProduceDescription, dbo.vw_ServiceInvoiceTemplateLineProducts.VarietyDescription, " & _
"dbo.vw_ServiceInvoiceTemplateLineProducts.ProductSizeCode, dbo.vw_ServiceInvoiceTemplateLineProducts.PackTypeDescription, dbo.vw_ServiceInvoiceTemplateLineProducts.Selected, dbo.vw_ServiceInvoiceTemplateLineProducts.HandlingUnitCode " & _
    "FROM dbo.vw_ServiceInvoiceTemplateLineProducts"
        ' This runs before the Try, so an exception while turning the filter into a WHERE clause
        ' reaches the caller with its original type.
        listAsDataTableWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command after ExecuteDataTable has returned the table;
            ' the same arguments and transaction go to both calls.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, listAsDataTableSelect, listAsDataTableWhere, listAsDataTableGroupBy, listAsDataTableHaving)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception

            ' A failure while building or running the command reaches the caller as a plain
            ' Exception carrying only the message text, with no inner exception, so it cannot be
            ' caught by its original type.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Stores both arguments as given, without checks; every later ListAsDataTable call on this
    ''' instance reuses them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' Each setter records a condition through the base class, keyed by TABLE_NAME and a FieldNames
    ''' constant, with arithOperator defaulting to "=". Getters read by the same key, pass a type
    ''' default (0, an empty string or False) to GetFilterValue, and never use arithOperator.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
#Region "ServiceInvoiceTemplateLineId"
        ''' <summary>
        ''' Only this property carries attributes. The RadPropertyKey strings are literals, so they
        ''' must be kept equal to TABLE_NAME and the field constant by hand.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey("vw_ServiceInvoiceTemplateLineProducts", "ServiceInvoiceTemplateLineId")> _
        Public Property ServiceInvoiceTemplateLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ServiceInvoiceTemplateLineId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ServiceInvoiceTemplateLineId, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form that targets the same field and Int32 type as the single-value
        ''' property. It goes through the list overload of SetFilter and passes the property's own
        ''' name for both trailing strings. Having no getter, the list cannot be read back from
        ''' here.
        ''' </summary>
        Public WriteOnly Property ServiceInvoiceTemplateLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ServiceInvoiceTemplateLineId, DbType.Int32, Value, arithOperator, "ServiceInvoiceTemplateLineIds", "ServiceInvoiceTemplateLineIds")
            End Set
        End Property
#End Region
#Region "ProductId"
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductId, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list form for ProductId, again passing its own name for both trailing strings.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductId, DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
#End Region
#Region "Product"
        ''' <summary>
        ''' The string filters map to DbType.String and pass an empty string as the getter default.
        ''' </summary>
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.Product, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.Product, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "ProduceDescription"
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProduceDescription, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProduceDescription, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "VarietyDescription"
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.VarietyDescription, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.VarietyDescription, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "ProductSizeCode"
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductSizeCode, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductSizeCode, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "PackTypeDescription"
        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.PackTypeDescription, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.PackTypeDescription, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "Selected"
        ''' <summary>
        ''' This is the only Boolean filter; it maps to DbType.Boolean with False as the getter
        ''' default.
        ''' </summary>
        Public Property Selected(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.Selected, False)
            End Get
            Set(Value As Boolean)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.Selected, System.Data.DbType.Boolean, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "HandlingUnitCode"
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.HandlingUnitCode, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProducts.TABLE_NAME, vw_ServiceInvoiceTemplateLineProducts.FieldNames.HandlingUnitCode, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
    End Class
    ''' <summary>
    ''' Each value equals its identifier, which is what lets GetPropertysFieldName return the member
    ''' name directly.
    ''' </summary>
    Public Class FieldNames
        Public Const ServiceInvoiceTemplateLineId As String = "ServiceInvoiceTemplateLineId"
        Public Const ProductId As String = "ProductId"
        Public Const Product As String = "Product"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const Selected As String = "Selected"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        ''' <summary>
        ''' Same nine columns in the same order as ListAsDataTable, but with unqualified names and
        ''' no WHERE clause; as a Const, the concatenation is folded at compile time.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
" ServiceInvoiceTemplateLineId, ProductId, Product, ProduceDescription, VarietyDescription, " & _
"ProductSizeCode, PackTypeDescription, Selected, HandlingUnitCode " & _
        "FROM dbo.vw_ServiceInvoiceTemplateLineProducts"
        ''' <summary>
        ''' Each call builds a new array of the nine names in column order, so a caller can change
        ''' it without affecting other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return { _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.ServiceInvoiceTemplateLineId, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductId, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.Product, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProduceDescription, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.VarietyDescription, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.ProductSizeCode, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.PackTypeDescription, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.Selected, _
vw_ServiceInvoiceTemplateLineProducts.FieldNames.HandlingUnitCode}
        End Function
    End Class
    ''' <summary>
    ''' Zero-based column positions in the table from ListAsDataTable: ServiceInvoiceTemplateLineId
    ''' is 0, Selected is 7 and HandlingUnitCode is 8. The values are implicit, so inserting a
    ''' member shifts every later index, and the SELECT list must shift with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ServiceInvoiceTemplateLineId
        ProductId
        Product
        ProduceDescription
        VarietyDescription
        ProductSizeCode
        PackTypeDescription
        Selected
        HandlingUnitCode
    End Enum
End Class
