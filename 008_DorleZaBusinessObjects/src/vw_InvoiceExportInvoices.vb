' Reads rows of the database view dbo.vw_InvoiceExportInvoices into a DataTable, filtered by a
' FilterArguments instance and always ordered by InvoiceDate. A caller builds the class with
' system arguments and a transaction, sets typed column filters on a nested FilterArguments, then
' calls ListAsDataTable. That method builds the WHERE text with CreateWhereFromArrayList and runs
' the command through CreateCommand and ExecuteDataTable. FieldNames holds the 22 column names,
' ListAsDataTableColumnIndex gives their positions in the result, and GetPropertysFieldName maps a
' member name to its column for filter expressions. The select list, FieldNames.ToArray,
' OpenRecordSelect and the enum all give the columns in one order, and that order must be kept the
' same in all of them.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_InvoiceExportInvoices
    ''' <summary>
    ''' Set only by the constructor and handed unchanged to both CreateCommand and ExecuteDataTable
    ''' on every call to ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor, so every query made through one instance is given the same
    ''' transaction object.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used both as the view name and as the table key in every SetFilter and GetFilterValue call,
    ''' so filters built here are tied to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InvoiceExportInvoices"

    ''' <summary>
    ''' Maps a member to its view column by the member's Name, so only the 22 names listed here are
    ''' accepted. Each case returns a string equal to the member name, since every FieldNames
    ''' constant holds its own name. For example, a member named "GstAmount" gives "GstAmount",
    ''' while "TableName" or "ToString" falls to Case Else and raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "Id" : Return FieldNames.Id
            Case "Selected" : Return FieldNames.Selected
            Case "TypeId" : Return FieldNames.TypeId
            Case "Type" : Return FieldNames.Type
            Case "InvoiceNumber" : Return FieldNames.InvoiceNumber
            Case "Reference" : Return FieldNames.Reference
            Case "DebtorId" : Return FieldNames.DebtorId
            Case "Debtor" : Return FieldNames.Debtor
            Case "SupplierId" : Return FieldNames.SupplierId
            Case "Supplier" : Return FieldNames.Supplier
            Case "CustomerId" : Return FieldNames.CustomerId
            Case "Customer" : Return FieldNames.Customer
            Case "InvoiceDate" : Return FieldNames.InvoiceDate
            Case "Exported" : Return FieldNames.Exported
            Case "Amount" : Return FieldNames.Amount
            Case "GstAmount" : Return FieldNames.GstAmount
            Case "GstApplicable" : Return FieldNames.GstApplicable
            Case "GstApplicableProduct" : Return FieldNames.GstApplicableProduct
            Case "Code" : Return FieldNames.Code
            Case "Email" : Return FieldNames.Email
            Case "EntityId" : Return FieldNames.EntityId
            Case "Emailed" : Return FieldNames.Emailed
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so this gives "vw_InvoiceExportInvoices" here but a derived
    ''' class's own name if one overrides nothing.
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
    ''' Returns every view column in the order of lselect, so ListAsDataTableColumnIndex values can
    ''' index the result. For example, column 14 is Amount and column 12 is InvoiceDate.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim WhereClause As String
        Dim OrderByClause As String = String.Empty
        Dim UnvalidatedUserSortOrder As String = String.Empty

        ' Columns are named with the dbo.vw_InvoiceExportInvoices prefix and listed in the same
        ' order as FieldNames.ToArray and the enum; adding or moving one here means changing both
        ' of those as well.
        Const lselect As String = "SELECT  dbo.vw_InvoiceExportInvoices.Id, dbo.vw_InvoiceExportInvoices.Selected, dbo.vw_InvoiceExportInvoices.TypeId, dbo.vw_InvoiceExportInvoices.Type, dbo.vw_InvoiceExportInvoices.InvoiceNumber, " &
                                       "dbo.vw_InvoiceExportInvoices.Reference, dbo.vw_InvoiceExportInvoices.DebtorId, dbo.vw_InvoiceExportInvoices.Debtor, dbo.vw_InvoiceExportInvoices.SupplierId, " &
                                       "dbo.vw_InvoiceExportInvoices.Supplier, dbo.vw_InvoiceExportInvoices.CustomerId, dbo.vw_InvoiceExportInvoices.Customer, dbo.vw_InvoiceExportInvoices.InvoiceDate, " &
                                       "dbo.vw_InvoiceExportInvoices.Exported, dbo.vw_InvoiceExportInvoices.Amount, dbo.vw_InvoiceExportInvoices.GstAmount, dbo.vw_InvoiceExportInvoices.GstApplicable, " &
                                       "dbo.vw_InvoiceExportInvoices.GstApplicableProduct, dbo.vw_InvoiceExportInvoices.Code, dbo.vw_InvoiceExportInvoices.Email, dbo.vw_InvoiceExportInvoices.EntityId, " &
                                       "dbo.vw_InvoiceExportInvoices.Emailed FROM dbo.vw_InvoiceExportInvoices"

        ' The WHERE text comes only from the filters already set on filterArgs, which is also
        ' passed to CreateCommand along with this text.
        WhereClause = CreateWhereFromArrayList(filterArgs)
        ' Ordering is fixed on InvoiceDate, and UnvalidatedUserSortOrder is passed as an empty
        ' string.
        OrderByClause = "ORDER BY dbo.vw_InvoiceExportInvoices.InvoiceDate"

        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws, so the
            ' DataTable is filled before disposal.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, lselect, WhereClause, OrderByClause, UnvalidatedUserSortOrder)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message, so a
            ' handler cannot catch by the provider's own exception type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as given and not checked here; every later query depends on them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments,
            ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property pairs a getter and a setter on one view column through TABLE_NAME and a
    ''' FieldNames constant, with a DbType that matches the property type. The optional
    ''' arithOperator picks the comparison, so a caller can write filter.Amount("&gt;") = 100D to
    ''' filter on Amount greater than 100.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.Id)>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The last argument is the default given to GetFilterValue, and the other getters
                ' follow the same pattern with 0, "", False or Date.MinValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the Id filter. It passes two extra names built by appending "s"
        ''' to the field name, here "Ids". The same pattern is used for TypeIds, DebtorIds,
        ''' SupplierIds, CustomerIds and EntityIds, for example "DebtorIds".
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value,
                          arithOperator, FieldNames.Id + "s", FieldNames.Id + "s")
            End Set
        End Property

        Public Property Selected(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Selected, False)
            End Get
            Set(value As Boolean)
                ' Boolean columns use DbType.Boolean, so Selected, Exported, GstApplicable,
                ' GstApplicableProduct and Emailed all filter on a true or false value.
                SetFilter(TABLE_NAME, FieldNames.Selected, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value,
                          arithOperator, FieldNames.TypeId + "s", FieldNames.TypeId + "s")
            End Set
        End Property

        Public Property Type(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Type, "")
            End Get
            Set(value As String)
                ' String columns are passed as DbType.String with the caller's operator, and
                ' nothing in this setter changes or trims the value first.
                SetFilter(TABLE_NAME, FieldNames.Type, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Reference, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebtorId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DebtorId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DebtorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.DebtorId, DbType.Int32, value,
                          arithOperator, FieldNames.DebtorId + "s", FieldNames.DebtorId + "s")
            End Set
        End Property

        Public Property Debtor(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Debtor, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Debtor, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value,
                          arithOperator, FieldNames.SupplierId + "s", FieldNames.SupplierId + "s")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Supplier, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value,
                          arithOperator, FieldNames.CustomerId + "s", FieldNames.CustomerId + "s")
            End Set
        End Property

        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Customer, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Customer, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(value As Date)
                ' A single date compared with arithOperator; for a span between two dates, use
                ' InvoiceDateRangeSet instead.
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The only range setter in this class; fromDate and toDate go straight to SetDateRange for
        ''' the InvoiceDate column, with no check here that fromDate comes before toDate.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Amount, 0)
            End Get
            Set(value As Decimal)
                ' Amount and GstAmount are filtered as DbType.Decimal, so a caller passes a
                ' Decimal such as 100D rather than a Double.
                SetFilter(TABLE_NAME, FieldNames.Amount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstAmount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.GstAmount, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.GstAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicableProduct, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicableProduct, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Code(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Code, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Code, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Email, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Email, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EntityId, 0)
            End Get
            Set(value As Integer)
                ' EntityId has both a single-value filter here and a list form in EntityIds; both
                ' set filters on the same InvoiceDate-independent EntityId column key.
                SetFilter(TABLE_NAME, FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.EntityId, DbType.Int32, value,
                          arithOperator, FieldNames.EntityId + "s", FieldNames.EntityId + "s")
            End Set
        End Property

        Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Emailed, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Emailed, DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Each constant's value equals its own name, which is what lets GetPropertysFieldName map
    ''' member names to columns directly.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "Id"
        Public Const Selected As String = "Selected"
        Public Const TypeId As String = "TypeId"
        Public Const Type As String = "Type"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const Reference As String = "Reference"
        Public Const DebtorId As String = "DebtorId"
        Public Const Debtor As String = "Debtor"
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const CustomerId As String = "CustomerId"
        Public Const Customer As String = "Customer"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Exported As String = "Exported"
        Public Const Amount As String = "Amount"
        Public Const GstAmount As String = "GstAmount"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const GstApplicableProduct As String = "GstApplicableProduct"
        Public Const Code As String = "Code"
        Public Const Email As String = "Email"
        Public Const EntityId As String = "EntityId"
        Public Const Emailed As String = "Emailed"

        ''' <summary>
        ''' Lists the same 22 columns in the same order as lselect, but without the dbo prefix on
        ''' each column and without a WHERE or ORDER BY clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Id, Selected, TypeId, Type, InvoiceNumber, Reference, DebtorId, Debtor, SupplierId, Supplier, CustomerId, Customer, InvoiceDate, Exported, " &
                                                   "Amount, GstAmount, GstApplicable, GstApplicableProduct, Code, Email, EntityId, Emailed FROM dbo.vw_InvoiceExportInvoices"

        ''' <summary>
        ''' The array is declared with upper bound 21, which in Visual Basic gives 22 slots, one for
        ''' each constant, filled in the same order as the select list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' This local array is named FieldNames, the same as the enclosing class, and it is the
            ' value returned at the end.
            Dim FieldNames(21) As String

            FieldNames(0) = Id
            FieldNames(1) = Selected
            FieldNames(2) = TypeId
            FieldNames(3) = Type
            FieldNames(4) = InvoiceNumber
            FieldNames(5) = Reference
            FieldNames(6) = DebtorId
            ' Debtor, Supplier and Customer are written with full qualification here, while the
            ' other entries use the short constant names; each entry still gets the same string.
            FieldNames(7) = vw_InvoiceExportInvoices.FieldNames.Debtor
            FieldNames(8) = SupplierId
            FieldNames(9) = vw_InvoiceExportInvoices.FieldNames.Supplier
            FieldNames(10) = CustomerId
            FieldNames(11) = vw_InvoiceExportInvoices.FieldNames.Customer
            FieldNames(12) = InvoiceDate
            FieldNames(13) = Exported
            FieldNames(14) = Amount
            FieldNames(15) = GstAmount
            FieldNames(16) = GstApplicable
            FieldNames(17) = GstApplicableProduct
            FieldNames(18) = Code
            FieldNames(19) = Email
            FieldNames(20) = EntityId
            FieldNames(21) = Emailed

            Return FieldNames
        End Function
    End Class

    ''' <summary>
    ''' The ordinal of each column in the DataTable from ListAsDataTable, valid only while lselect
    ''' keeps its current column order. For example, row(ListAsDataTableColumnIndex.Email) reads
    ''' column 19.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Id = 0
        Selected = 1
        TypeId = 2
        Type = 3
        InvoiceNumber = 4
        Reference = 5
        DebtorId = 6
        Debtor = 7
        SupplierId = 8
        Supplier = 9
        CustomerId = 10
        Customer = 11
        InvoiceDate = 12
        Exported = 13
        Amount = 14
        GstAmount = 15
        GstApplicable = 16
        GstApplicableProduct = 17
        Code = 18
        Email = 19
        EntityId = 20
        ''' <summary>
        ''' Emailed is the last column at 21, matching the upper bound of the array in
        ''' FieldNames.ToArray.
        ''' </summary>
        Emailed = 21
    End Enum

End Class
