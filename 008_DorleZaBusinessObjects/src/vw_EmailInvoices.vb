' Lists invoices from the vw_EmailInvoices view for emailing, narrowed by caller-supplied filters
' and kept only when the invoice is approved or its type needs no approval. Callers fill a
' FilterArguments object, whose properties record filters by column name; ListAsDataTable turns
' those into a WHERE clause through the Core data helpers and adds the approval rule. FieldNames
' and GetPropertysFieldName map property names to the view's column spellings. Every query uses
' the system arguments and transaction passed to the constructor. ListAsDataTablePrimaryDespatch
' runs the query twice and adds single-sales-invoice rows only for orders whose despatches are all
' exported.
Imports Torvovia.Core

<System.Runtime.Serialization.DataContractAttribute()> Public Class vw_EmailInvoices

    ''' <summary>
    ''' System arguments set once in the constructor and passed to every command and execute call,
    ''' so an instance built with Nothing here cannot run queries.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction handed to CreateCommand and ExecuteDataTable, so the reads take part in whatever
    ''' transaction the caller opened.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Key used by every FilterArguments property to tag its filter, and the value TableName
    ''' returns.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_EmailInvoices"

    ''' <summary>
    ''' Maps a member's name to the column name it filters on, such as a property picked out of a
    ''' filter expression. Only the 22 view columns in FieldNames are accepted, and the returned
    ''' spelling can differ from the property name: CustomerId gives "CustomerID" and OrderId gives
    ''' "OrderID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case Is = "Selected" : Return FieldNames.Selected
            Case Is = "TypeId" : Return FieldNames.TypeId
            Case Is = "Type" : Return FieldNames.Type
            Case Is = "Id" : Return FieldNames.Id
            Case Is = "InvoiceNumber" : Return FieldNames.InvoiceNumber
            Case Is = "InvoiceDate" : Return FieldNames.InvoiceDate
            Case Is = "Exported" : Return FieldNames.Exported
            Case Is = "Emailed" : Return FieldNames.Emailed
            Case Is = "SupplierId" : Return FieldNames.SupplierId
            Case Is = "Supplier" : Return FieldNames.Supplier
            Case Is = "Reference" : Return FieldNames.Reference
            Case Is = "DebtorId" : Return FieldNames.DebtorId
            Case Is = "Debtor" : Return FieldNames.Debtor
            Case Is = "CustomerId" : Return FieldNames.CustomerId
            Case Is = "Customer" : Return FieldNames.Customer
            Case Is = "EntityId" : Return FieldNames.EntityId
            Case Is = "Email" : Return FieldNames.Email
            Case Is = "ExcludeFromAccountingExport" : Return FieldNames.ExcludeFromAccountingExport
            Case Is = "OrderId" : Return FieldNames.OrderId
            Case Is = "GenerateSingleSalesInvoice" : Return FieldNames.GenerateSingleSalesInvoice
            Case Is = "Finalised" : Return FieldNames.Finalised
            Case Is = "IsZeroPriced" : Return FieldNames.IsZeroPriced
            Case Else
                ' Any other name is rejected, including columns that ListAsDataTable selects but
                ' FieldNames lacks, such as InvoiceType or SupplierCode.
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the bare class name, "vw_EmailInvoices", whatever the instance holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Zero-based positions in declaration order, from Selected = 0 through IsZeroPriced = 21 and
    ''' InvoiceType = 22 up to ReceiptedDate = 32.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        Selected
        TypeId
        Type
        Id
        InvoiceNumber
        InvoiceDate
        Exported
        Emailed
        SupplierId
        Supplier
        Reference
        DebtorId
        Debtor
        CustomerId
        Customer
        EntityId
        Email
        ExcludeFromAccountingExport
        OrderId
        GenerateSingleSalesInvoice
        Finalised
        IsZeroPriced
        InvoiceType
        SupplierCode
        SupplierEntityCode
        SupplierEntityName
        SupplierEntityFirstNames
        CustomerCode
        CustomerContactPerson
        CustomerEntityCode
        CustomerEntityName
        CreditDebitType
        ReceiptedDate
    End Enum

    Public ReadOnly Property TableName() As String
        Get
            Return vw_EmailInvoices.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds a SELECT over the view joined to InvoiceConfiguration, adds the caller's filters and
    ''' the approval rule, then groups and orders before running the command and returning the whole
    ''' result as a DataTable.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim OrderBy As String = String.Empty
        Dim GroupBy As String = String.Empty
        ' Turns the recorded filters into a WHERE fragment; an empty string means no filters,
        ' which the approval step below checks for.
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        'Include approval logic here
        Dim strSelect As String = "Select  dbo.vw_EmailInvoices.Selected, dbo.vw_EmailInvoices.TypeId, dbo.vw_EmailInvoices.Type, dbo.vw_EmailInvoices.Id, dbo.vw_EmailInvoices.InvoiceNumber, dbo.vw_EmailInvoices.InvoiceDate, dbo.vw_EmailInvoices.Exported, dbo.vw_EmailInvoices.Emailed, dbo.vw_EmailInvoices.SupplierId, dbo.vw_EmailInvoices.Supplier, dbo.vw_EmailInvoices.Reference, dbo.vw_EmailInvoices.DebtorId, dbo.vw_EmailInvoices.Debtor, dbo.vw_EmailInvoices.CustomerID, dbo.vw_EmailInvoices.Customer, dbo.vw_EmailInvoices.EntityId, dbo.vw_EmailInvoices.Email, dbo.vw_EmailInvoices.ExcludeFromAccountingExport, dbo.vw_EmailInvoices.OrderID, dbo.vw_EmailInvoices.GenerateSingleSalesInvoice, dbo.vw_EmailInvoices.SupplierCode, dbo.vw_EmailInvoices.SupplierEntityCode, dbo.vw_EmailInvoices.SupplierEntityName, dbo.vw_EmailInvoices.SupplierEntityFirstNames, dbo.vw_EmailInvoices.CustomerCode, dbo.vw_EmailInvoices.CustomerContactPerson, dbo.vw_EmailInvoices.CustomerEntityCode, dbo.vw_EmailInvoices.CustomerEntityName, dbo.vw_EmailInvoices.CreditDebitType, dbo.vw_EmailInvoices.InvoiceType, dbo.vw_EmailInvoices.ReceiptedDate, ISNULL(InvoiceConfiguration.UseDefault, 1) As UseDefault, ISNULL(InvoiceConfiguration.EmailSubject, '') As EmailSubject, ISNULL(InvoiceConfiguration.EmailBody, '') As EmailBody FROM dbo.vw_EmailInvoices LEFT OUTER JOIN
  InvoiceConfiguration ON vw_EmailInvoices.TypeId = InvoiceConfiguration.InvoiceTypeId"

        ' Rows come back oldest invoice date first; the merge in ListAsDataTablePrimaryDespatch
        ' does not re-sort.
        OrderBy = " ORDER BY dbo.vw_EmailInvoices.InvoiceDate"
        ' Groups on every selected column, including the three ISNULL expressions, so the grouping
        ' acts like DISTINCT. If the left join produces two identical rows for one invoice, they
        ' collapse into one; rows differing in any column still stay separate.
        GroupBy = " GROUP BY dbo.vw_EmailInvoices.Selected, dbo.vw_EmailInvoices.TypeId, dbo.vw_EmailInvoices.Type, dbo.vw_EmailInvoices.Id, dbo.vw_EmailInvoices.InvoiceNumber, dbo.vw_EmailInvoices.InvoiceDate, dbo.vw_EmailInvoices.Exported, dbo.vw_EmailInvoices.Emailed, dbo.vw_EmailInvoices.SupplierId, dbo.vw_EmailInvoices.Supplier, dbo.vw_EmailInvoices.Reference, dbo.vw_EmailInvoices.DebtorId, dbo.vw_EmailInvoices.Debtor, dbo.vw_EmailInvoices.CustomerID, dbo.vw_EmailInvoices.Customer, dbo.vw_EmailInvoices.EntityId, dbo.vw_EmailInvoices.Email, dbo.vw_EmailInvoices.ExcludeFromAccountingExport, dbo.vw_EmailInvoices.OrderID, dbo.vw_EmailInvoices.GenerateSingleSalesInvoice, dbo.vw_EmailInvoices.SupplierCode, dbo.vw_EmailInvoices.SupplierEntityCode, dbo.vw_EmailInvoices.SupplierEntityName, dbo.vw_EmailInvoices.SupplierEntityFirstNames, dbo.vw_EmailInvoices.CustomerCode, dbo.vw_EmailInvoices.CustomerContactPerson, dbo.vw_EmailInvoices.CustomerEntityCode, dbo.vw_EmailInvoices.CustomerEntityName, dbo.vw_EmailInvoices.CreditDebitType, dbo.vw_EmailInvoices.InvoiceType, dbo.vw_EmailInvoices.ReceiptedDate, ISNULL(InvoiceConfiguration.UseDefault, 1), ISNULL(InvoiceConfiguration.EmailSubject, ''), ISNULL(InvoiceConfiguration.EmailBody, '')"

        'Ensure additional constaints are cnstructed for approval process
        If strWhere.Length = 0 Then
            strWhere += "WHERE "
        Else
            strWhere += " AND "
        End If
        ' Keeps an invoice if a live InvoiceApproval row matches both its Id and TypeId, or if its
        ' type has no live InvoiceConfiguration row with RequiresApproval = 1. Live means
        ' DeletedDate is later than now, and a NULL DeletedDate never compares true. For example,
        ' type 3 with RequiresApproval = 1 and no live approval is dropped, while a type with no
        ' configuration row is always kept.
        strWhere += "
			(
				EXISTS(
					SELECT InvoiceApproval.InvoiceId FROM InvoiceApproval 
					WHERE InvoiceApproval.InvoiceId = vw_EmailInvoices.Id AND InvoiceApproval.InvoiceTypeId = vw_EmailInvoices.TypeId AND InvoiceApproval.DeletedDate > GETDATE()
				)
				OR
				(
					NOT EXISTS(
						SELECT InvoiceConfiguration.InvoiceTypeId 
						FROM InvoiceConfiguration 
						WHERE InvoiceConfiguration.InvoiceTypeId = vw_EmailInvoices.TypeId AND InvoiceConfiguration.DeletedDate > GETDATE() AND InvoiceConfiguration.RequiresApproval = 1
					)
				)
			)
		"

        ' CreateCommand receives the select, where, order and group parts separately, together
        ' with filterArgs, and the Using block disposes the command once the table has been read.
        Try
            Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, strSelect, strWhere, OrderBy, GroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception with only the original message, so
            ' callers cannot catch by the original exception type or see its inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Filter builder for ListAsDataTable. Each property records a condition on one view column
    ''' under TABLE_NAME, using the optional operator (default "=") as the comparison. Getters pass
    ''' a fallback of False, 0, "" or DateTime.MinValue as the third argument of GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only Selected carries these attributes; the RadPropertyKey attribute ties it to the
        ''' view's Selected column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Selected")> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property Selected(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Selected", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Selected", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "TypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of TypeId: it filters the same TypeId column against several ids at
        ''' once, with "TypeIds" passed as the extra names. The other plural properties below follow
        ''' the same pattern for their columns.
        ''' </summary>
        Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "TypeId", DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
            End Set
        End Property

        Public Property Type(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Type", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "Id", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters InvoiceDate between two dates through the base class's range helper, without
        ''' using an operator argument.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Emailed", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Supplier", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DebtorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DebtorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator, "DebtorIds", "DebtorIds")
            End Set
        End Property

        Public Property Debtor(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Debtor", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Debtor", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses the column spelling "CustomerID", matching FieldNames.CustomerId and the
                ' SELECT, not the property name.
                Return GetFilterValue(TABLE_NAME, "CustomerID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Customer", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Customer", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "EntityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property

        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Email", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Email", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExcludeFromAccountingExport(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "ExcludeFromAccountingExport", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ExcludeFromAccountingExport", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses the column spelling "OrderID" for the same reason as CustomerID above.
                Return GetFilterValue(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property GenerateSingleSalesInvoice(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' ListAsDataTablePrimaryDespatch sets this filter to split invoices into two
                ' passes.
                Return GetFilterValue(TABLE_NAME, "GenerateSingleSalesInvoice", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GenerateSingleSalesInvoice", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Finalised(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Finalised", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Finalised", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsZeroPriced(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IsZeroPriced", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsZeroPriced", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names of the view as written in SQL. Property names map here through
    ''' GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        Public Const Selected As String = "Selected"
        Public Const TypeId As String = "TypeId"
        Public Const Type As String = "Type"
        Public Const Id As String = "Id"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Exported As String = "Exported"
        Public Const Emailed As String = "Emailed"
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const Reference As String = "Reference"
        Public Const DebtorId As String = "DebtorId"
        Public Const Debtor As String = "Debtor"
        ''' <summary>
        ''' Differs from the property name in its trailing "ID" casing.
        ''' </summary>
        Public Const CustomerId As String = "CustomerID"
        Public Const Customer As String = "Customer"
        Public Const EntityId As String = "EntityId"
        Public Const Email As String = "Email"
        Public Const ExcludeFromAccountingExport As String = "ExcludeFromAccountingExport"
        Public Const OrderId As String = "OrderID"
        Public Const GenerateSingleSalesInvoice As String = "GenerateSingleSalesInvoice"
        Public Const Finalised As String = "Finalised"
        Public Const IsZeroPriced As String = "IsZeroPriced"

        ''' <summary>
        ''' Plain select of the 22 view columns with no InvoiceConfiguration join, approval rule,
        ''' grouping or ordering.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Selected, TypeId, Type, Id, InvoiceNumber, InvoiceDate, Exported, Emailed, SupplierId, Supplier, Reference, DebtorId, Debtor, CustomerID, Customer, EntityId, Email, ExcludeFromAccountingExport, OrderID, GenerateSingleSalesInvoice, Finalised, IsZeroPriced FROM dbo.vw_EmailInvoices"

        ''' <summary>
        ''' Returns the 22 column-name constants in the same order they are declared.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                                Selected, _
                                TypeId, _
                                Type, _
                                Id, _
                                InvoiceNumber, _
                                InvoiceDate, _
                                Exported, _
                                Emailed, _
                                SupplierId, _
                                vw_EmailInvoices.FieldNames.Supplier, _
                                Reference, _
                                DebtorId, _
                                vw_EmailInvoices.FieldNames.Debtor, _
                                CustomerId, _
                                vw_EmailInvoices.FieldNames.Customer, _
                                EntityId, _
                                Email, _
                                ExcludeFromAccountingExport, _
                                OrderId, _
                                GenerateSingleSalesInvoice, _
                                Finalised, _
                                IsZeroPriced}
        End Function
    End Class

    ''' <summary>
    ''' Stores the arguments used by every later query; it does not open a connection or run a
    ''' query.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns invoices that don't generate a single sales invoice, plus single-sales-invoice rows
    ''' for orders whose despatches are all exported. Both passes go through ListAsDataTable, so the
    ''' approval rule applies to each.
    ''' </summary>
    Public Function ListAsDataTablePrimaryDespatch(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim productTable As New DataTable
        Dim pallettTable As New DataTable

        ' A Nothing argument gets a fresh FilterArguments. Any other IFilterArguments that is not
        ' a FilterArguments makes the DirectCast below throw.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        ' Sets the filter on the caller's own object, so the caller's filters are changed by this
        ' call and end with GenerateSingleSalesInvoice set to True.
        DirectCast(filterArgs, FilterArguments).GenerateSingleSalesInvoice("=") = False
        productTable = ListAsDataTable(filterArgs)

        DirectCast(filterArgs, FilterArguments).GenerateSingleSalesInvoice("=") = True
        pallettTable = ListAsDataTable(filterArgs)

        'Merge pallett rows into productTable for any order whose despatches have all been exported
        For Each groupRow In pallettTable.AsEnumerable.GroupBy(Function(row) row.NzInt("OrderID"))
            Dim ord As New Order(Me.mSysArgs)
            ' Loads the order named by the first row of the group; if the load result is not
            ' OKResult, that order's rows are left out.
            If ord.OpenRecord(CInt(groupRow(0)("OrderID"))).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OKResult Then
                ' An order is merged only when none of its despatches has Exported = False. An
                ' order with no despatches also passes, since zero unexported is <= 0. For
                ' example, despatches exported [True, True] merge, while [True, False] skip.
                If ord.Despatches.Where(Function(d) d.Exported = False).Count <= 0 Then
                    ' Copies the group's rows into a new table and merges them into productTable,
                    ' so each qualifying order's rows are added to the first pass's rows.
                    productTable.Merge(groupRow.CopyToDataTable)
                    ord = Nothing
                End If
            End If
        Next

        ' Holds the first pass's rows plus the merged groups from the second pass.
        Return productTable
    End Function

End Class
