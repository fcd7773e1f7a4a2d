' Reads rows of the dbo.vw_PackagingPurchaseOrdersExport view into a DataTable; the rows hold
' invoice, purchase-order, supplier, customer, debtor, GST and export-flag values. A caller fills
' the nested FilterArguments, whose setters record conditions through the base class: one value
' per column, a list of ids, or an invoice date range. ListAsDataTable turns those conditions into
' WHERE text and runs its SELECT with the system arguments and transaction held since
' construction. FieldNames holds the column names shared by the filters, the reflection lookup and
' the SQL strings, so renaming a column means changing each of them together.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_PackagingPurchaseOrdersExport

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to every CreateCommand and ExecuteDataTable
    ''' call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_PackagingPurchaseOrdersExport"

    ''' <summary>
    ''' Turns a member name from reflection into the view column it filters on. Only the seventeen
    ''' single-value names are matched. The list setters (TypeIds, Ids, SupplierIds, CustomerIds,
    ''' DebtorIds), the InvoiceDateRangeSet method and any other name reach Case Else and raise
    ''' NotSupportedException. Most names map to a column of the same spelling, but GstApplicable
    ''' maps to GSTApplicable.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim propName = m.Name
        Select Case propName
            Case "Type"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Type
            Case "TypeId"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.TypeId
            Case "Id"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Id
            Case "Reference"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Reference
            Case "InvoiceNumber"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceNumber
            Case "InvoiceDate"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceDate
            Case "PoNumber"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.PoNumber
            Case "SupplierId"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.SupplierId
            Case "Supplier"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Supplier
            Case "Exported"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Exported
            Case "GstApplicable"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.GstApplicable
            Case "InvoiceAmount"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceAmount
            Case "GstAmount"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.GstAmount
            Case "Customer"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Customer
            Case "Debtor"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.Debtor
            Case "CustomerId"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.CustomerId
            Case "DebtorId"
                Return vw_PackagingPurchaseOrdersExport.FieldNames.DebtorId
            Case Else
                Throw New NotSupportedException($"Using the property '{propName}' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Every property takes an optional comparison operator as its parameter, defaulting to "=".
    ''' Each setter passes SetFilter the view name, the FieldNames column, a DbType matching the
    ''' property's .NET type, the value and that operator. For example, args.InvoiceAmount("&gt;") =
    ''' 500D records InvoiceAmount, DbType.Decimal, 500 and "&gt;". Getters ask GetFilterValue for
    ''' the value stored under the same table and column, passing a default argument suited to the
    ''' type.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only the Type property carries these attributes; RadPropertyKey pairs TABLE_NAME with
        ''' the Type column.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Type)>
        Public Property [Type](Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Type, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Type, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer id columns are sent as DbType.Int32 with 0 as the getter's default argument; Id,
        ''' SupplierId, CustomerId and DebtorId follow the same pattern.
        ''' </summary>
        Public Property TypeId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.TypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.TypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. A list of TypeId values goes through the list overload of SetFilter, on the
        ''' same TypeId column that the single-value property uses, with the property's own name
        ''' given for both trailing arguments. Ids, SupplierIds, CustomerIds and DebtorIds do the
        ''' same for their columns.
        ''' </summary>
        Public WriteOnly Property TypeIds(Optional [arithOperator] As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.TypeId, DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
            End Set
        End Property

        Public Property Id(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property Ids(Optional [arithOperator] As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        ''' <summary>
        ''' Text columns are sent as DbType.AnsiString, the non-Unicode parameter type, with an
        ''' empty string as the getter's default argument.
        ''' </summary>
        Public Property Reference(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Reference, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Reference, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The only date column; it can be filtered either here with an operator or as a range
        ''' through InvoiceDateRangeSet.
        ''' </summary>
        Public Property InvoiceDate(Optional [arithOperator] As String = "=") As DateTime
            Get
                ' In Visual Basic, Nothing for a DateTime is DateTime.MinValue, so that is the
                ' default argument passed here.
                Return GetFilterValue(Of DateTime)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceDate, Nothing)
            End Get
            Set(value As DateTime)
                ' Sent as DbType.DateTime, so the time part of the value is kept along with the
                ' date.
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from date and a to date for the InvoiceDate column through SetDateRange rather
        ''' than SetFilter, so it takes no operator argument. It is a method because a property
        ''' could not carry two values.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        Public Property PoNumber(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.PoNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional [arithOperator] As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Supplier(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Supplier, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Supplier, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean columns are sent as DbType.Boolean with False as the getter's default argument;
        ''' GstApplicable below works the same way.
        ''' </summary>
        Public Property Exported(Optional [arithOperator] As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Exported, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional [arithOperator] As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Money columns use Decimal with DbType.Decimal, so a value such as 1234.56 is held
        ''' exactly rather than as a binary fraction; GstAmount below works the same way.
        ''' </summary>
        Public Property InvoiceAmount(Optional [arithOperator] As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceAmount, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.InvoiceAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstAmount(Optional [arithOperator] As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.GstAmount, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.GstAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Customer(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Customer, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Customer, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Debtor(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Debtor, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.Debtor, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.CustomerId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the CustomerId column, which the executed SELECT in ListAsDataTable does not
        ''' return; the same holds for DebtorIds below.
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional [arithOperator] As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        Public Property DebtorId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.DebtorId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.DebtorId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DebtorIds(Optional [arithOperator] As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PackagingPurchaseOrdersExport.TABLE_NAME, vw_PackagingPurchaseOrdersExport.FieldNames.DebtorId, DbType.Int32, value, arithOperator, "DebtorIds", "DebtorIds")
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Members keep the order of FieldNames.ToArray, from Type at 0 through DebtorId at 16.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        [Type]
        TypeId
        Id
        Reference
        InvoiceNumber
        InvoiceDate
        PoNumber
        SupplierId
        Supplier
        Exported
        GstApplicable
        InvoiceAmount
        GstAmount
        Customer
        Debtor
        CustomerId
        DebtorId
    End Enum

    Public Class FieldNames
        Public Const [Type] As String = "Type"
        Public Const [TypeId] As String = "TypeId"
        Public Const [Id] As String = "Id"
        Public Const [Reference] As String = "Reference"
        Public Const [InvoiceNumber] As String = "InvoiceNumber"
        Public Const [InvoiceDate] As String = "InvoiceDate"
        Public Const [PoNumber] As String = "PoNumber"
        Public Const [SupplierId] As String = "SupplierId"
        Public Const [Supplier] As String = "Supplier"
        Public Const [Exported] As String = "Exported"
        ''' <summary>
        ''' The constant's name and its value differ only in case (GstApplicable against
        ''' GSTApplicable); every SQL string in this class uses the value's spelling.
        ''' </summary>
        Public Const [GstApplicable] As String = "GSTApplicable"
        Public Const [InvoiceAmount] As String = "InvoiceAmount"
        Public Const [GstAmount] As String = "GstAmount"
        Public Const [Customer] As String = "Customer"
        Public Const [Debtor] As String = "Debtor"
        Public Const [CustomerId] As String = "CustomerId"
        Public Const [DebtorId] As String = "DebtorId"

        ''' <summary>
        ''' Lists all seventeen columns by bare name, including CustomerId and DebtorId.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Type, TypeId, Id, Reference, InvoiceNumber, InvoiceDate, PoNumber, SupplierId, Supplier, Exported, GSTApplicable, InvoiceAmount, GstAmount, Customer, Debtor, CustomerId, DebtorId FROM dbo.vw_PackagingPurchaseOrdersExport"

        ''' <summary>
        ''' Returns the seventeen column names in the same order as OpenRecordSelect and the enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.Type, FieldNames.TypeId, FieldNames.Id, FieldNames.Reference, FieldNames.InvoiceNumber, FieldNames.InvoiceDate,
             FieldNames.PoNumber, FieldNames.SupplierId, FieldNames.Supplier, FieldNames.Exported, FieldNames.GstApplicable, FieldNames.InvoiceAmount, FieldNames.GstAmount,
             FieldNames.Customer, FieldNames.Debtor, FieldNames.CustomerId, FieldNames.DebtorId}
        End Function
    End Class

    ''' <summary>
    ''' Returns the class name, which here equals TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE text from filterArgs, then creates a command from the SELECT, that WHERE
    ''' text, and empty select-field and order-by strings. It fills a DataTable with the system
    ''' arguments and transaction given at construction.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim selectFields As String = [String].Empty
        Dim orderBy As String = [String].Empty

        Dim selectSql As String = "SELECT  dbo.vw_PackagingPurchaseOrdersExport.Type, dbo.vw_PackagingPurchaseOrdersExport.TypeId, dbo.vw_PackagingPurchaseOrdersExport.Id, dbo.vw_PackagingPurchaseOrdersExport.Reference, dbo.vw_PackagingPurchaseOrdersExport.InvoiceNumber, dbo.vw_PackagingPurchaseOrdersExport.InvoiceDate, dbo.vw_PackagingPurchaseOrdersExport.PoNumber, dbo.vw_PackagingPurchaseOrdersExport.SupplierId, dbo.vw_PackagingPurchaseOrdersExport.Supplier, dbo.vw_PackagingPurchaseOrdersExport.Exported, dbo.vw_PackagingPurchaseOrdersExport.GSTApplicable, dbo.vw_PackagingPurchaseOrdersExport.InvoiceAmount, dbo.vw_PackagingPurchaseOrdersExport.GstAmount, dbo.vw_PackagingPurchaseOrdersExport.Customer, dbo.vw_PackagingPurchaseOrdersExport.Debtor, dbo.vw_PackagingPurchaseOrdersExport.CustomerId, dbo.vw_PackagingPurchaseOrdersExport.DebtorId FROM dbo.vw_PackagingPurchaseOrdersExport"

        ' The WHERE text comes only from the conditions stored in filterArgs, so it does not
        ' depend on which SELECT string is used.
        Dim whereFromArrayList As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The SELECT that runs starts with CAST(0 AS BIT) AS Selected, which gives each row a
        ' Boolean column that is always false. The view's columns follow, from Type through
        ' Debtor, so every column index in the result is one higher than the same column's
        ' position in the view. CustomerId and DebtorId are not among the returned columns.
        selectSql =
                "SELECT  CAST(0 AS BIT) AS Selected, dbo.vw_PackagingPurchaseOrdersExport.Type, dbo.vw_PackagingPurchaseOrdersExport.TypeId, dbo.vw_PackagingPurchaseOrdersExport.Id, dbo.vw_PackagingPurchaseOrdersExport.Reference, dbo.vw_PackagingPurchaseOrdersExport.InvoiceNumber, dbo.vw_PackagingPurchaseOrdersExport.InvoiceDate, dbo.vw_PackagingPurchaseOrdersExport.PoNumber, dbo.vw_PackagingPurchaseOrdersExport.SupplierId, dbo.vw_PackagingPurchaseOrdersExport.Supplier, dbo.vw_PackagingPurchaseOrdersExport.Exported, dbo.vw_PackagingPurchaseOrdersExport.GSTApplicable, dbo.vw_PackagingPurchaseOrdersExport.InvoiceAmount, dbo.vw_PackagingPurchaseOrdersExport.GstAmount, dbo.vw_PackagingPurchaseOrdersExport.Customer, dbo.vw_PackagingPurchaseOrdersExport.Debtor FROM dbo.vw_PackagingPurchaseOrdersExport"
        Dim dt As DataTable
        Try
            ' The Using block disposes the command as soon as ExecuteDataTable returns the filled
            ' table.
            Using cm As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereFromArrayList, selectFields, orderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cm)
            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are stored as given and reused by every ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
