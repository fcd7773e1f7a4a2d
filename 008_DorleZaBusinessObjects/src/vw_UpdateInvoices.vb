' Lists rows of the dbo.vw_UpdateInvoices view as a DataTable, narrowed by the nested
' FilterArguments class. A caller first constructs the outer class with system arguments and a
' transaction, then fills a FilterArguments object through its column properties and passes it to
' ListAsDataTable. That method builds the SELECT text, combines the standard WHERE clause from
' CreateWhereFromArrayList with any dynamic parameters, and runs the query through CreateCommand
' and ExecuteDataTable on the stored transaction. It then adds a Boolean Finalised column derived
' from the view's integer value. FieldNames holds the column-name constants that the filter
' properties, the column-index enum and ToArray all share.
Option Explicit On

Imports System
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> Public Class vw_UpdateInvoices

    'Table Name property
    '===================
    Public Const TABLE_NAME As String = "vw_UpdateInvoices"


    'Arguments
    '=========
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
    ''' so every query from this instance runs on the caller's transaction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    'Methods
    '=======
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' The Select acts as a whitelist: each supported member maps to a column of the same name,
        ' and anything else throws NotSupportedException. That includes the list setters such as
        ' Ids or CustomerIds, because their names are not in the list.
        Select Case m.Name
            Case "Id" : Return "Id"
            Case "InvoiceType" : Return "InvoiceType"
            Case "InvoiceNumber" : Return "InvoiceNumber"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "Finalised" : Return "Finalised"
            Case "Exported" : Return "Exported"
            Case "Customer" : Return "Customer"
            Case "Supplier" : Return "Supplier"
            Case "Debtor" : Return "Debtor"
            Case "CustomerId" : Return "CustomerId"
            Case "SupplierId" : Return "SupplierId"
            Case "DebtorId" : Return "DebtorId"
            Case "InvoiceTypeId" : Return "InvoiceTypeId"
            Case Else : Throw New NotSupportedException("Using the Property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type, so an instance of a derived class reports the derived class's name
    ''' rather than vw_UpdateInvoices.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' filterArgs must actually be this class's nested FilterArguments, because its
    ''' DynamicParameters are read through a CType cast, and any other IFilterArguments type fails
    ''' that cast before the query runs.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' User name and roles stay empty strings and are handed to CreateCommand as they are.
        Dim lstrUserName As String = ""
        Dim lstrRoles As String = ""
        Dim lstrSelect As String
        Dim lstrWhere As String
        Dim ldtTable As DataTable

        'Pass back the Open Record Select
        lstrSelect = "SELECT  dbo.vw_UpdateInvoices.Id, dbo.vw_UpdateInvoices.InvoiceType, dbo.vw_UpdateInvoices.InvoiceNumber, dbo.vw_UpdateInvoices.InvoiceDate, dbo.vw_UpdateInvoices.Finalised AS FinalisedInt, dbo.vw_UpdateInvoices.Exported, dbo.vw_UpdateInvoices.Customer, dbo.vw_UpdateInvoices.Supplier, dbo.vw_UpdateInvoices.Debtor, dbo.vw_UpdateInvoices.CustomerId, dbo.vw_UpdateInvoices.SupplierId, dbo.vw_UpdateInvoices.DebtorId, dbo.vw_UpdateInvoices.InvoiceTypeId FROM dbo.vw_UpdateInvoices"

        'Create the standard where clause
        lstrWhere = CreateWhereFromArrayList(filterArgs)

        'Add any Dynamic Where Parameters
        For Each lparam As DynamicFilterParameter In CType(filterArgs, FilterArguments).DynamicParameters
            ' The first dynamic parameter opens the clause with WHERE only when the standard
            ' clause is empty; otherwise it is joined with AND, so a non-empty standard clause
            ' must already carry its own WHERE. For example, parameters (InvoiceTypeId, =, 2) and
            ' (Exported, =, 0) on an empty clause give "WHERE InvoiceTypeId = 2 AND Exported = 0".
            ' Field values are placed into the text exactly as stored.
            If lstrWhere = "" Then
                lstrWhere = String.Format("WHERE {0} {1} {2}", lparam.FieldName, lparam.ArithmeticOperator, lparam.FieldValue)
            Else
                lstrWhere += String.Format(" AND {0} {1} {2}", lparam.FieldName, lparam.ArithmeticOperator, lparam.FieldValue)
            End If
        Next

        ' The Try covers both the query and the Finalised conversion, so a failure in either
        ' surfaces through the same Catch.
        Try

            'Create and Open the Command Object, and Execute the Query
            Using ldbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, lstrSelect, lstrWhere, lstrUserName, lstrRoles)
                ' The command is disposed when the Using block ends, but the filled DataTable it
                ' returned stays usable afterwards.
                ldtTable = ExecuteDataTable(mSysArgs, mdbTransaction, ldbCommand)
            End Using

            'Create a Finalised with Boolean type
            Dim ldtcColumn As DataColumn
            ' The SELECT aliases the view's Finalised as FinalisedInt so that this name is still
            ' free. Adding a second column named Finalised would raise a DuplicateNameException.
            ' The new Boolean column is appended last, at index 13.
            ldtcColumn = New DataColumn("Finalised", GetType(System.Boolean))
            ' The loop below sets the value on every row that was read, so this default matters
            ' only for rows added to the table later.
            ldtcColumn.DefaultValue = False
            ldtTable.Columns.Add(ldtcColumn)

            For Each dtRow As DataRow In ldtTable.Rows
                ' Only exactly 1 becomes True, so 0, 2 or -1 all become False. A DBNull value
                ' cannot be cast to Integer, and the resulting InvalidCastException reaches the
                ' Catch.
                If CType(dtRow("FinalisedInt"), Integer) = 1 Then
                    dtRow("Finalised") = True
                Else
                    dtRow("Finalised") = False
                End If
            Next

            Return ldtTable

        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the message text, with no inner
            ' exception attached, so the original exception type and stack trace are not available
            ' to them.
            Throw New Exception(ex.Message)
        End Try

    End Function

    'Enums
    '=====
    Public Enum InvoiceType As Integer
        ''' <summary>
        ''' No explicit values are given, so the members number from 0: SalesInvoice = 0,
        ''' SalesCreditInvoice = 1, PurchaseOrder = 2, ServiceInvoice = 3.
        ''' </summary>
        SalesInvoice
        SalesCreditInvoice
        PurchaseOrder
        ServiceInvoice
    End Enum


    ''' <summary>
    ''' These indexes follow the column order of the SELECT in ListAsDataTable. In that table, index
    ''' 4 holds the integer FinalisedInt column, while the Boolean Finalised column sits at index
    ''' 13.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Id = 0
        InvoiceType = 1
        InvoiceNumber = 2
        InvoiceDate = 3
        Finalised = 4
        Exported = 5
        Customer = 6
        Supplier = 7
        Debtor = 8
        CustomerId = 9
        SupplierId = 10
        DebtorId = 11
        InvoiceTypeId = 12
    End Enum
    '----------------------------------------------------------------------------------------------------------------------



    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Both values must be supplied here before ListAsDataTable is called, since that method
        ' reads them and nothing else sets them.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    '----------------------------------------------------------------------------------------------------------------------



    'This class is used to pass the Filter Arguments collection to the CreateList function. This allows
    'us to select just a small porsion of the total result set.
    '--------------------------------------------------------------------------------------------------
    Public Class FilterArguments
        Inherits BaseFilterArguments

        'Create a Property for each Column in the table.
        '-----------------------------------------------
        <RadPropertyKey(TABLE_NAME, FieldNames.Id)> _
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' List-valued setters exist only for the integer Id columns; they are write-only
                ' and pass their own property name twice as extra SetFilter arguments. Ids shares
                ' the FieldNames.Id key with the single-value Id property below.
                Me.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, FieldNames.Id)> _
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads back whatever filter was set under the same table and field key
                ' as the setter, passing 0 as its fallback argument.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceType)> _
        Public Property InvoiceType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceType, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.InvoiceType, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceNumber)> _
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceDate)> _
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                ' Nothing converted to DateTime is DateTime.MinValue, so MinValue is the fallback
                ' argument here.
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
            End Get
            Set(ByVal value As System.DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds of the InvoiceDate filter in one call instead of going through the
        ''' single-value InvoiceDate property.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Typed Int32 to match the view's integer column, unlike the Boolean column
        ''' ListAsDataTable adds, so finalised rows are filtered with 1 rather than True.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.Finalised)> _
        Public Property Finalised(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.Finalised, 0)
            End Get
            Set(ByVal value As System.Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.Finalised, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Exported)> _
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Nothing converted to Boolean is False, so False is the fallback passed here.
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, Nothing)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Customer)> _
        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Customer, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Customer, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Supplier)> _
        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Supplier, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Debtor)> _
        Public Property Debtor(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Debtor, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Debtor, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CustomerIds and CustomerId share the FieldNames.CustomerId key, one taking a list of ids
        ''' and the other a single id. The Supplier, Debtor and InvoiceType id pairs below follow
        ''' the same pattern.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)> _
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)> _
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> _
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> _
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.DebtorId)> _
        Public WriteOnly Property DebtorIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.DebtorId, DbType.Int32, value, arithOperator, "DebtorIds", "DebtorIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.DebtorId)> _
        Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebtorId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.DebtorId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceTypeId)> _
        Public WriteOnly Property InvoiceTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.InvoiceTypeId, DbType.Int32, value, arithOperator, "InvoiceTypeIds", "InvoiceTypeIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceTypeId)> _
        Public Property InvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InvoiceTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.InvoiceTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' A parameterless constructor that relies entirely on BaseFilterArguments for its initial
        ''' state.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    'This class can be used as an Enum to specify the table fields.
    'It is also used in the Open Record Select for this table.
    '--------------------------------------------------------------
    Public Class FieldNames
        ''' <summary>
        ''' Each constant equals a view column name and serves as the key for RadPropertyKey,
        ''' SetFilter and GetFilterValue, so renaming a constant changes which column a filter
        ''' targets.
        ''' </summary>
        Public Const Id As String = "Id"
        Public Const InvoiceType As String = "InvoiceType"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Finalised As String = "Finalised"
        Public Const Exported As String = "Exported"
        Public Const Customer As String = "Customer"
        Public Const Supplier As String = "Supplier"
        Public Const Debtor As String = "Debtor"
        Public Const CustomerId As String = "CustomerId"
        Public Const SupplierId As String = "SupplierId"
        Public Const DebtorId As String = "DebtorId"
        Public Const InvoiceTypeId As String = "InvoiceTypeId"

        ''' <summary>
        ''' Unlike the SELECT in ListAsDataTable, this text returns Finalised unaliased as the
        ''' view's raw integer, so no Boolean conversion applies to it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "Select  Id, InvoiceType, InvoiceNumber, InvoiceDate, Finalised, Exported, Customer, Supplier, Debtor, CustomerId, SupplierId, DebtorId, InvoiceTypeId FROM dbo.vw_UpdateInvoices"

        ''' <summary>
        ''' The order matches ListAsDataTableColumnIndex, 0 for Id through 12 for InvoiceTypeId, so
        ''' array position n names the column at index n of the query's first thirteen columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                Id,
                vw_UpdateInvoices.FieldNames.InvoiceType,
                InvoiceNumber,
                InvoiceDate,
                Finalised,
                Exported,
                vw_UpdateInvoices.FieldNames.Customer,
                vw_UpdateInvoices.FieldNames.Supplier,
                vw_UpdateInvoices.FieldNames.Debtor,
                CustomerId,
                SupplierId,
                DebtorId,
                InvoiceTypeId}
        End Function
    End Class
End Class
