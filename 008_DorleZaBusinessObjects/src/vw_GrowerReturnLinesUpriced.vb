' Reads rows of the dbo.vw_GrowerReturnLinesUpriced view into a DataTable, always selecting the
' same eleven columns. A caller builds the object with system arguments and a transaction, fills a
' nested FilterArguments with typed setters, and passes it to ListAsDataTable. That method turns
' the filters into a where clause, builds a command around the fixed SELECT, and runs it under the
' stored arguments and transaction. GetPropertysFieldName, ListAsDataTableColumnIndex and
' FieldNames each describe the same eleven columns, so adding or renaming a view column means
' changing all of them and the SELECT text together.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.BusinessObjects.vw_GrowerReturnLinesUpriced
Imports Torvovia.Core.Data

'''  <summary>
'''  Business object for the vw_GrowerReturnLinesUpriced view.
'''  </summary>
<DataContract()> _
Public Class vw_GrowerReturnLinesUpriced

    ''' <summary>
    ''' Both fields are set only by the constructor and are passed to every command that
    ''' ListAsDataTable builds, so one instance always queries through the same arguments and
    ''' transaction.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Every FilterArguments property keys its filter entries on this constant, tying those filters
    ''' to this view's columns.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_GrowerReturnLinesUpriced"

    ''' <summary>
    ''' Overridden ToString to return an Entity name
    ''' </summary>
    ''' <returns>A string that represents the current object</returns>
    Public Overrides Function ToString() As String
        ' Returns the runtime type name, so a derived class reports its own name rather than this
        ' one.
        Return Me.GetType().Name
    End Function


    ''' <summary>
    ''' Returns a literal value for the name of the DB table or view that this type represents
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Returns the name of the DB field that the given property represents
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Maps a property's member name to its view column, matching the exact case of the member
        ' name. Some names change spelling, so OrderLineId yields "OrderLineID". A member with no
        ' case, such as the list property OrderIds, throws NotSupportedException and cannot be
        ' used here.
        Select Case m.Name
            Case "Selected"
                Return "Selected"
            Case "OrderId"
                Return "OrderID"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "OrderLineId"
                Return "OrderLineID"
            Case "LineNumber"
                Return "LineNumber"
            Case "Quantity"
                Return "Quantity"
            Case "UnitPrice"
                Return "UnitPrice"
            Case "PaymentDate"
                Return "PaymentDate"
            Case "Product"
                Return "Product"
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierCode"
                Return "SupplierCode"
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' The values 0 to 10 follow the column order of the SELECT in ListAsDataTable, so UnitPrice
    ''' (6) addresses the seventh column of the returned table. Reordering either the enum or the
    ''' SELECT breaks lookups by index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        Selected
        OrderId
        OrderNumber
        OrderLineId
        LineNumber
        Quantity
        UnitPrice
        PaymentDate
        Product
        SupplierId
        SupplierCode
    End Enum

    ''' <summary>
    ''' Returns all the records as a DataTable object
    ''' </summary>
    ''' <param name="filterArgs">Optional. If supplied, this is to refine the selection to which the records to be returned</param>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' The order-by and group-by clauses stay empty, so rows come back in whatever order the
        ' view returns them.
        Dim whereClause As String
        Dim orderByClause As String = String.Empty   'We do not support this for a Data Table
        Dim groupByClause As String = String.Empty   'We do not support this for a Data Table

        ' The SELECT has no WHERE of its own. The where clause built below is handed to
        ' CreateCommand separately, together with the filter arguments.
        Dim sSQLcmd As String = "SELECT  dbo.vw_GrowerReturnLinesUpriced.Selected, dbo.vw_GrowerReturnLinesUpriced.OrderID, dbo.vw_GrowerReturnLinesUpriced.OrderNumber, dbo.vw_GrowerReturnLinesUpriced.OrderLineID, dbo.vw_GrowerReturnLinesUpriced.LineNumber, dbo.vw_GrowerReturnLinesUpriced.Quantity, dbo.vw_GrowerReturnLinesUpriced.UnitPrice, dbo.vw_GrowerReturnLinesUpriced.PaymentDate, dbo.vw_GrowerReturnLinesUpriced.Product, dbo.vw_GrowerReturnLinesUpriced.SupplierId, dbo.vw_GrowerReturnLinesUpriced.SupplierCode FROM dbo.vw_GrowerReturnLinesUpriced"                                 'ARM-SP-SQL-001

        'Create the generic where clause from any provided filter arguments
        whereClause = CreateWhereFromArrayList(filterArgs)

        ' Any exception, including one raised while building the command, is caught and rethrown
        ' as a plain System.Exception that carries only the original message. Callers therefore
        ' cannot catch the original exception type, and the original stack trace is lost.
        Try
            'Create the SqlCommand, attach the filter arguments, and define the read-lock type and scope
            Using cmdFind As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQLcmd, whereClause, orderByClause, groupByClause) 'ARM-SP-COMMAND

                'Execute the select and return the data table
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmdFind)        'ARM-SP-ATTACH-DATATABLE		

            End Using

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Neither argument is checked here. Both are stored as given and used by every later
    ''' ListAsDataTable call.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region " FilterArguments class definition "
    ''' <summary>
    ''' Each property records a filter on one column of the view through SetFilter. The filter is
    ''' keyed by TABLE_NAME, a column name, a DbType, the value and a comparison operator that
    ''' defaults to "=". For example, setting Quantity("&gt;") = 5 records column Quantity,
    ''' DbType.Int32, value 5 and operator "&gt;". Each getter passes a type-specific default to
    ''' GetFilterValue: False, 0, 0.0, "" or Date.MinValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_GrowerReturnLinesUpriced", "Selected")>
        Public Property Selected(Optional arithOperator As String = "=") As Boolean
            Get
                ' The arithOperator argument plays no part in the getter; the value is looked up
                ' by table and column only.
                Return Me.GetFilterValue(Of Boolean)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "Selected", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "Selected", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This write-only property sets a list of values on the same OrderID column as the
        ''' single-value OrderId. It passes "OrderIds" as the two extra SetFilter arguments. With no
        ''' getter, the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This list setter works like OrderIds, targeting OrderLineID with the name
        ''' "OrderLineIds".
        ''' </summary>
        Public WriteOnly Property OrderLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        ''' <summary>
        ''' LineNumber is typed and filtered as a string (DbType.String), not a number like the
        ''' other identifiers.
        ''' </summary>
        Public Property LineNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "LineNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "LineNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' UnitPrice is compared as DbType.Double, so filters on this column use binary
        ''' floating-point values.
        ''' </summary>
        Public Property UnitPrice(Optional arithOperator As String = "=") As Double
            Get
                Return Me.GetFilterValue(Of Double)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "UnitPrice", 0.0R)
            End Get
            Set(value As Double)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "UnitPrice", DbType.Double, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentDate is sent as DbType.DateTime, so the comparison includes the time of day as
        ''' well as the date.
        ''' </summary>
        Public Property PaymentDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "PaymentDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "PaymentDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This method sets a from and to bound on PaymentDate in one SetDateRange call. The
        ''' PaymentDate setter, by contrast, records a single value with one operator.
        ''' </summary>
        Public Sub PaymentDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(vw_GrowerReturnLinesUpriced.TABLE_NAME, "PaymentDate", fromDate, toDate)
        End Sub

        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "Product", "")
            End Get
            Set(value As String)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This list setter works like OrderIds, targeting SupplierId with the name "SupplierIds".
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesUpriced.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_GrowerReturnLinesUpriced.TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region " FieldNames class definition for field name values "
    ''' <summary>
    ''' These constants hold the exact column spellings returned by GetPropertysFieldName, including
    ''' the mixed casing of OrderID, OrderLineID and SupplierId.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            ' The array lists the columns in the same order as the SELECT and
            ' ListAsDataTableColumnIndex, so position n here names column n of the DataTable.
            Return {Selected, OrderId, OrderNumber, OrderLineId, LineNumber, Quantity, UnitPrice, PaymentDate, FieldNames.Product, SupplierId, SupplierCode}
        End Function

        Public Const Selected As String = "Selected"
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const LineNumber As String = "LineNumber"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const PaymentDate As String = "PaymentDate"
        Public Const Product As String = "Product"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"

        ''' <summary>
        ''' This SELECT uses unqualified column names and the same column order as the one in
        ''' ListAsDataTable, and likewise has no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Selected, OrderID, OrderNumber, OrderLineID, LineNumber, Quantity, UnitPrice, PaymentDate, Product, SupplierId, SupplierCode FROM dbo.vw_GrowerReturnLinesUpriced"
    End Class
#End Region

End Class
