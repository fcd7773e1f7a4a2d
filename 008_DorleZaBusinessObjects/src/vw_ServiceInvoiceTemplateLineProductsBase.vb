' Reads rows of the dbo.vw_ServiceInvoiceTemplateLineProductsBase view into a DataTable, with a
' nested FilterArguments type that builds the WHERE clause for that read. A caller constructs the
' class with system arguments and a transaction, then sets filter properties keyed by TABLE_NAME
' and the FieldNames constants. The caller then calls one of two ListAsDataTable overloads; both
' build the WHERE from the filter and run a fixed SELECT under the stored transaction. The
' one-argument overload returns all nine columns in ListAsDataTableColumnIndex order. The
' two-argument overload returns only the first eight and leaves out HandlingUnitCode.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_ServiceInvoiceTemplateLineProductsBase
#Region "Private Variables"
    ''' <summary>
    ''' System arguments given to every data-helper call by both ListAsDataTable overloads; assigned
    ''' only in the constructor.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction passed through unchanged to command creation and execution in both overloads;
    ''' assigned only in the constructor.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
#End Region
    ''' <summary>
    ''' Filter key without schema prefix, paired with a FieldNames constant in every getter and
    ''' setter below. The SQL text instead names dbo.vw_ServiceInvoiceTemplateLineProductsBase, and
    ''' the RadPropertyKey attribute repeats this string as a literal.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ServiceInvoiceTemplateLineProductsBase"
    ''' <summary>
    ''' Returns m.Name unchanged for each of the nine column names, because each constant's value
    ''' equals its identifier; for example "Selected" maps to "Selected". Any other member name,
    ''' compared case-sensitively, raises NotSupportedException, so a new column needs its own case
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ServiceInvoiceTemplateLineId : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ServiceInvoiceTemplateLineId
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductId : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductId
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Product : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Product
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProduceDescription : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProduceDescription
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.VarietyDescription : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.VarietyDescription
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductSizeCode : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductSizeCode
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.PackTypeDescription : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.PackTypeDescription
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Selected : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Selected
            Case vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.HandlingUnitCode : Return vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.HandlingUnitCode
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Reports the runtime type name, which for a subclass is the subclass's name.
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
    ''' Queries all nine columns, builds the WHERE text from filterArgs, and leaves GROUP BY and
    ''' HAVING empty. Column order in the result matches ListAsDataTableColumnIndex, so
    ''' HandlingUnitCode sits at index 8.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listAsDataTableSelect As String
        Dim listAsDataTableWhere As String
        Dim listAsDataTableGroupBy As String = String.Empty
        Dim listAsDataTableHaving As String = String.Empty
        listAsDataTableSelect = "SELECT " & _
" dbo.vw_ServiceInvoiceTemplateLineProductsBase.ServiceInvoiceTemplateLineId, dbo.vw_ServiceInvoiceTemplateLineProductsBase.ProductId, dbo.vw_ServiceInvoiceTemplateLineProductsBase.Product, dbo.vw_ServiceInvoiceTemplateLineProductsBase.ProduceDescription, dbo.vw_ServiceInvoiceTemplateLineProductsBase.VarietyDescription, " & _
"dbo.vw_ServiceInvoiceTemplateLineProductsBase.ProductSizeCode, dbo.vw_ServiceInvoiceTemplateLineProductsBase.PackTypeDescription, dbo.vw_ServiceInvoiceTemplateLineProductsBase.Selected, dbo.vw_ServiceInvoiceTemplateLineProductsBase.HandlingUnitCode " & _
    "FROM dbo.vw_ServiceInvoiceTemplateLineProductsBase"
        ' Outside the Try, so errors from building the WHERE clause propagate with their original
        ' type, unlike errors from the command itself.
        listAsDataTableWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The command is disposed when the Using block exits, which happens after
            ' ExecuteDataTable has produced the table being returned.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, listAsDataTableSelect, listAsDataTableWhere, listAsDataTableGroupBy, listAsDataTableHaving)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception

            ' Command failures surface as a plain Exception with only the original message and no
            ' inner exception, so callers cannot catch them by their specific type.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Keeps both arguments exactly as passed, with no validation; both ListAsDataTable overloads
    ''' depend on them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' The base class stores one condition per call, keyed by TABLE_NAME and a FieldNames constant;
    ''' arithOperator defaults to "=". Every getter ignores arithOperator and hands a type default
    ''' of 0, an empty string or False to GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
#Region "ServiceInvoiceTemplateLineId"
        ''' <summary>
        ''' Only this property has attributes. Its RadPropertyKey literals duplicate TABLE_NAME and
        ''' the field name, so renaming either one means editing these strings too.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey("vw_ServiceInvoiceTemplateLineProductsBase", "ServiceInvoiceTemplateLineId")> _
        Public Property ServiceInvoiceTemplateLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ServiceInvoiceTemplateLineId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ServiceInvoiceTemplateLineId, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list counterpart of the property above. It filters the same field as Int32
        ''' through the list overload of SetFilter, with the property's own name passed twice, and
        ''' offers no getter to read the list back.
        ''' </summary>
        Public WriteOnly Property ServiceInvoiceTemplateLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ServiceInvoiceTemplateLineId, DbType.Int32, Value, arithOperator, "ServiceInvoiceTemplateLineIds", "ServiceInvoiceTemplateLineIds")
            End Set
        End Property
#End Region
#Region "ProductId"
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductId, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List counterpart for ProductId, built the same way with "ProductIds" passed twice.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductId, DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
#End Region
#Region "Product"
        ''' <summary>
        ''' String filters use DbType.String and an empty-string getter default.
        ''' </summary>
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Product, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Product, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "ProduceDescription"
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProduceDescription, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProduceDescription, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "VarietyDescription"
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.VarietyDescription, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.VarietyDescription, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "ProductSizeCode"
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductSizeCode, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductSizeCode, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "PackTypeDescription"
        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.PackTypeDescription, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.PackTypeDescription, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "Selected"
        ''' <summary>
        ''' The one Boolean filter uses DbType.Boolean and False as the getter default.
        ''' </summary>
        Public Property Selected(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Selected, False)
            End Get
            Set(Value As Boolean)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Selected, System.Data.DbType.Boolean, Value, arithOperator)
            End Set
        End Property
#End Region
#Region "HandlingUnitCode"
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.HandlingUnitCode, "")
            End Get
            Set(Value As String)
                SetFilter(vw_ServiceInvoiceTemplateLineProductsBase.TABLE_NAME, vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.HandlingUnitCode, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property
#End Region
    End Class
    ''' <summary>
    ''' Each constant's value equals its identifier; GetPropertysFieldName, the filter properties
    ''' and ToArray all rely on that.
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
        ''' All nine columns in the same order as the one-argument ListAsDataTable, with unqualified
        ''' names and no WHERE clause; it is a compile-time constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
" ServiceInvoiceTemplateLineId, ProductId, Product, ProduceDescription, VarietyDescription, " & _
"ProductSizeCode, PackTypeDescription, Selected, HandlingUnitCode " & _
        "FROM dbo.vw_ServiceInvoiceTemplateLineProductsBase"
        ''' <summary>
        ''' Returns a fresh nine-element array in column order on every call, so changes a caller
        ''' makes do not affect other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return { _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ServiceInvoiceTemplateLineId, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductId, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Product, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProduceDescription, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.VarietyDescription, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.ProductSizeCode, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.PackTypeDescription, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.Selected, _
vw_ServiceInvoiceTemplateLineProductsBase.FieldNames.HandlingUnitCode}
        End Function
    End Class
    ''' <summary>
    ''' Positions in the nine-column table from the one-argument ListAsDataTable, from
    ''' ServiceInvoiceTemplateLineId at 0 to HandlingUnitCode at 8. Values are implicit, so
    ''' reordering members changes every later index.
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
    ''' <summary>
    ''' Runs the same filtered read as the one-argument overload, but its SELECT stops at Selected,
    ''' so the result has eight columns. Indices 0 through 7 of ListAsDataTableColumnIndex still
    ''' line up with it. HandlingUnitCode (8) has no column here, and reading that index from this
    ''' table would be out of range.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal allProductsSelected As Boolean) As System.Data.DataTable
        Dim listAsDataTableSelect As String
        Dim listAsDataTableWhere As String
        Dim listAsDataTableGroupBy As String = String.Empty
        Dim listAsDataTableHaving As String = String.Empty
        ' Same qualified column list as the overload above, minus HandlingUnitCode after Selected.
        listAsDataTableSelect = "SELECT " & _
" dbo.vw_ServiceInvoiceTemplateLineProductsBase.ServiceInvoiceTemplateLineId, dbo.vw_ServiceInvoiceTemplateLineProductsBase.ProductId, dbo.vw_ServiceInvoiceTemplateLineProductsBase.Product, dbo.vw_ServiceInvoiceTemplateLineProductsBase.ProduceDescription, dbo.vw_ServiceInvoiceTemplateLineProductsBase.VarietyDescription, " & _
"dbo.vw_ServiceInvoiceTemplateLineProductsBase.ProductSizeCode, dbo.vw_ServiceInvoiceTemplateLineProductsBase.PackTypeDescription, dbo.vw_ServiceInvoiceTemplateLineProductsBase.Selected " & _
    "FROM dbo.vw_ServiceInvoiceTemplateLineProductsBase"
        ' Built before the Try, so a failure here is not rewrapped; a HandlingUnitCode filter
        ' still goes into the WHERE text even though that column is not selected.
        listAsDataTableWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Same command construction as the one-argument overload: empty GROUP BY and HAVING,
            ' with the stored arguments and transaction.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, listAsDataTableSelect, listAsDataTableWhere, listAsDataTableGroupBy, listAsDataTableHaving)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception

            ' As in the other overload, the caller receives a plain Exception holding only the
            ' message text.
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
