' Reads rows of the dbo.vw_SubProductOrderReport view into a DataTable, narrowed by criteria the
' caller chooses. A caller fills the nested FilterArguments, whose setters hand each criterion to
' SetFilter keyed by TABLE_NAME and a FieldNames constant. It then passes those arguments to
' ListAsDataTable on an instance built with system arguments and a transaction. ListAsDataTable
' turns the arguments into a WHERE clause, builds and runs the command, and returns the filled
' table. FieldNames, ToArray, the column-index enum, both SELECT texts and GetPropertysFieldName
' all list the same twenty columns, so a column change has to be repeated in each of them.
Imports System.Collections.Generic
Imports Torvovia.Core
Imports System.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization

''' <summary>
''' Instances hold only the system arguments and transaction given to the constructor; TableName and
''' every FilterArguments setter use TABLE_NAME, the view that both SELECT texts read from.
''' </summary>
<DataContract>
Public Class vw_SubProductOrderReport

#Region " Class Member Declarations "
    ''' <summary>
    ''' Set only by the constructor and forwarded unchanged to CreateCommand and ExecuteDataTable
    ''' inside ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments = Nothing
    ''' <summary>
    ''' Transaction the query runs under; the constructor may store Nothing here, and it is passed
    ''' as-is to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mdbTransaction As DbTransaction = Nothing
    ''' <summary>
    ''' Bare view name without the dbo schema, shared by every filter setter and by TableName; the
    ''' SELECT texts add the schema themselves.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SubProductOrderReport"
#End Region

#Region "Create Filter Arguments"
    ''' <summary>
    ''' Criteria object for ListAsDataTable. Each scalar property pairs a getter and a setter over
    ''' one column: the setter forwards the value with its DbType and the comparison operator, which
    ''' defaults to "=", while the getter ignores the operator index and passes only the table, the
    ''' column and a value of the property's own type.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Argument Declarations"
        ''' <summary>
        ''' OrderId is the only criterion carrying DisplayName and RadPropertyKey; the key names the
        ''' view and the column spelled OrderID, as in FieldNames.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_SubProductOrderReport", "OrderID")>
        Public Overloads _
            Property OrderId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                ' The third argument matches the property type: 0 for integer columns, an empty
                ' string for text, Date.MinValue for dates and 0.0@ for Quantity.
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' Integer keys go in as DbType.Int32; the operator index lets a caller write
                ' OrderId(">=") = 100 to pass ">=" instead of the default "=".
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' List form of OrderId. It is WriteOnly because there is no matching getter, it targets
        ''' the same OrderID column as the scalar property, and it passes two extra name arguments,
        ''' both "OrderIds". CustomerIds, ProductIds, SubCustomerIds, ProductGroupIds and
        ''' ProductRelationTypeIds follow the same shape.
        ''' </summary>
        Public Overloads WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Overloads _
            Property OrderNumber(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(ByVal Value As String)
                ' Text columns are sent as DbType.AnsiString, the non-Unicode string type.
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property PoNumber(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal Value As String)
                ' The property is PoNumber but FieldNames.PoNumber is "PONumber", so the column
                ' name reaching SetFilter is the view's spelling, not the property name.
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property OrderDate(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                ' Dates are sent as DbType.DateTime with a single operator; use OrderDateRangeSet
                ' when both a lower and an upper bound are needed.
                SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range filter on OrderDate given as a from date and a to date; it goes through
        ''' SetDateRange rather than SetFilter, so no operator argument is involved.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub

        Public Overloads _
            Property RequiredDate(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.RequiredDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range form as OrderDateRangeSet, applied to the RequiredDate column.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
        End Sub

        Public Overloads _
            Property VersionNo(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.VersionNo, 0)
            End Get
            Set(ByVal Value As Integer)
                ' VersionNo is filtered as a plain Int32 value like the key columns.
                SetFilter(TABLE_NAME, FieldNames.VersionNo, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property CustomerId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same list shape as OrderIds, aimed at the CustomerID column.
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        Public Overloads _
            Property CustomerCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property CustomerDescription(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property ProductId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same list shape as OrderIds, aimed at the ProductID column.
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        Public Overloads _
            Property ProductDescription(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property ProductCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property Quantity(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Quantity, 0.0@)
            End Get
            Set(ByVal Value As Decimal)
                ' Quantity is the only Decimal criterion; it is sent as DbType.Decimal, and its
                ' getter supplies the Decimal literal 0.0@ so the types agree.
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property SubCustomerId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubCustomerId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SubCustomerId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property SubCustomerIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same list shape as OrderIds, aimed at the SubCustomerId column, whose name keeps
                ' the lower-case "Id" spelling.
                SetFilter(TABLE_NAME, FieldNames.SubCustomerId, DbType.Int32, value, arithOperator, "SubCustomerIds", "SubCustomerIds")
            End Set
        End Property

        Public Overloads Property SubCustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubCustomerCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SubCustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SubCustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubCustomerDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SubCustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' IsSubProduct is filtered as text through DbType.AnsiString, not as a Boolean, so the
        ''' caller supplies it as a string.
        ''' </summary>
        Public Overloads Property IsSubProduct(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.IsSubProduct, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.IsSubProduct, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads _
            Property ProductGroupId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductGroupId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same list shape as OrderIds, aimed at the ProductGroupID column.
                SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        Public Overloads _
            Property ProductRelationTypeId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductRelationTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductRelationTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property ProductRelationTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same list shape as OrderIds, aimed at the ProductRelationTypeId column.
                SetFilter(TABLE_NAME, FieldNames.ProductRelationTypeId, DbType.Int32, value, arithOperator, "ProductRelationTypeIds", "ProductRelationTypeIds")
            End Set
        End Property

        Public Overloads Property ProductRelationType(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductRelationType, "")
            End Get
            Set(value As String)
                ' Text counterpart of ProductRelationTypeId; both can be set on the same arguments
                ' object.
                SetFilter(TABLE_NAME, FieldNames.ProductRelationType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region
    End Class
#End Region


#Region "Property to Database Field mapping"
    ''' <summary>
    ''' Translates a member's name into its view column name for use in filter expressions. It is a
    ''' Select Case on the exact name: "PoNumber" returns "PONumber" and "CustomerId" returns
    ''' "CustomerID", while "Quantity" comes back unchanged. Under the default binary string
    ''' comparison, a different casing such as "orderid" matches no case and throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "OrderId"
                Return "OrderID"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "PoNumber"
                Return "PONumber"
            Case "OrderDate"
                Return "OrderDate"
            Case "RequiredDate"
                Return "RequiredDate"
            Case "VersionNo"
                Return "VersionNo"
            Case "CustomerId"
                Return "CustomerID"
            Case "CustomerCode"
                Return "CustomerCode"
            Case "CustomerDescription"
                Return "CustomerDescription"
            Case "ProductId"
                Return "ProductID"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "ProductCode"
                Return "ProductCode"
            Case "Quantity"
                Return "Quantity"
            Case "SubCustomerId"
                Return "SubCustomerId"
            Case "SubCustomerCode"
                Return "SubCustomerCode"
            Case "SubCustomerDescription"
                Return "SubCustomerDescription"
            Case "IsSubProduct"
                Return "IsSubProduct"
            Case "ProductGroupId"
                Return "ProductGroupID"
            Case "ProductRelationTypeId"
                Return "ProductRelationTypeId"
            Case "ProductRelationType"
                Return "ProductRelationType"
            Case Else
                ' Unknown members raise NotSupportedException instead of returning Nothing, so a
                ' new property without a case here fails at the first filter expression that uses
                ' it.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Returns the runtime type name, so a derived type would report its own name instead of
    ''' vw_SubProductOrderReport.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "FieldNames"
    ''' <summary>
    ''' Column names as spelled in the view; the filter setters, ToArray and the return values of
    ''' GetPropertysFieldName all use these same strings.
    ''' </summary>
    Public Class FieldNames
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderDate As String = "OrderDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const VersionNo As String = "VersionNo"
        Public Const CustomerId As String = "CustomerID"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const ProductId As String = "ProductID"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const Quantity As String = "Quantity"
        Public Const SubCustomerId As String = "SubCustomerId"
        Public Const SubCustomerCode As String = "SubCustomerCode"
        Public Const SubCustomerDescription As String = "SubCustomerDescription"
        Public Const IsSubProduct As String = "IsSubProduct"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductRelationTypeId As String = "ProductRelationTypeId"
        Public Const ProductRelationType As String = "ProductRelationType"

        ''' <summary>
        ''' Unqualified select of all twenty columns, in the same order as ToArray and
        ''' ListAsDataTableColumnIndex. Each fragment starts with a space, so the pieces never run
        ''' together; the text reads "SELECT  OrderID, OrderNumber, ...".
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                                                  " OrderID," & _
                                                  " OrderNumber," & _
                                                  " PONumber," & _
                                                  " OrderDate," & _
                                                  " RequiredDate," & _
                                                  " VersionNo," & _
                                                  " CustomerID," & _
                                                  " CustomerCode," & _
                                                  " CustomerDescription," & _
                                                  " ProductID," & _
                                                  " ProductDescription," & _
                                                  " ProductCode," & _
                                                  " Quantity," & _
                                                  " SubCustomerId," & _
                                                  " SubCustomerCode," & _
                                                  " SubCustomerDescription," & _
                                                  " IsSubProduct," & _
                                                  " ProductGroupID," & _
                                                  " ProductRelationTypeId," & _
                                                  " ProductRelationType" & _
                                                  " FROM dbo.vw_SubProductOrderReport"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change it without affecting later
        ''' calls. Element 12 is Quantity, matching ListAsDataTableColumnIndex.Quantity.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fields() As String = {OrderId, _
                                      OrderNumber, _
                                      PoNumber, _
                                      OrderDate, _
                                      RequiredDate, _
                                      VersionNo, _
                                      CustomerId, _
                                      CustomerCode, _
                                      CustomerDescription, _
                                      ProductId, _
                                      ProductDescription, _
                                      ProductCode, _
                                      Quantity, _
                                      SubCustomerId, _
                                      SubCustomerCode, _
                                      SubCustomerDescription, _
                                      IsSubProduct, _
                                      ProductGroupId, _
                                      ProductRelationTypeId, _
                                      vw_SubProductOrderReport.FieldNames.ProductRelationType}
            Return fields
        End Function
    End Class
#End Region


#Region "ListAsDataTable"
    ''' <summary>
    ''' Positions of the columns in the table returned by ListAsDataTable, following its SELECT
    ''' order. For example, Quantity = 12 reads the thirteenth column. Reordering the SELECT without
    ''' renumbering here would make callers read the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OrderId = 0
        OrderNumber = 1
        PoNumber = 2
        OrderDate = 3
        RequiredDate = 4
        VersionNo = 5
        CustomerId = 6
        CustomerCode = 7
        CustomerDescription = 8
        ProductId = 9
        ProductDescription = 10
        ProductCode = 11
        Quantity = 12
        SubCustomerId = 13
        SubCustomerCode = 14
        SubCustomerDescription = 15
        IsSubProduct = 16
        ProductGroupId = 17
        ProductRelationTypeId = 18
        ProductRelationType = 19

    End Enum

    ''' <summary>
    ''' Runs the view query with the given criteria and returns the matching rows.
    ''' CreateWhereFromArrayList produces the WHERE text from filterArgs. CreateCommand then
    ''' combines it with the select, the empty ORDER BY and GROUP BY strings, and the stored system
    ''' arguments and transaction. ExecuteDataTable fills the table.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both strings stay empty, so this method requests no ordering and no grouping.
        Dim strOrderBy As String = String.Empty
        Dim strGroupByFields As String = String.Empty
        ' Same twenty columns as OpenRecordSelect, but each is prefixed with
        ' dbo.vw_SubProductOrderReport; this order fixes the DataTable positions that
        ' ListAsDataTableColumnIndex relies on.
        Dim sqlSelect As String = "SELECT " & _
                                              " dbo.vw_SubProductOrderReport.OrderID," & _
                                              " dbo.vw_SubProductOrderReport.OrderNumber," & _
                                              " dbo.vw_SubProductOrderReport.PONumber," & _
                                              " dbo.vw_SubProductOrderReport.OrderDate," & _
                                              " dbo.vw_SubProductOrderReport.RequiredDate," & _
                                              " dbo.vw_SubProductOrderReport.VersionNo," & _
                                              " dbo.vw_SubProductOrderReport.CustomerID," & _
                                              " dbo.vw_SubProductOrderReport.CustomerCode," & _
                                              " dbo.vw_SubProductOrderReport.CustomerDescription," & _
                                              " dbo.vw_SubProductOrderReport.ProductID," & _
                                              " dbo.vw_SubProductOrderReport.ProductDescription," & _
                                              " dbo.vw_SubProductOrderReport.ProductCode," & _
                                              " dbo.vw_SubProductOrderReport.Quantity," & _
                                              " dbo.vw_SubProductOrderReport.SubCustomerId," & _
                                              " dbo.vw_SubProductOrderReport.SubCustomerCode," & _
                                              " dbo.vw_SubProductOrderReport.SubCustomerDescription," & _
                                              " dbo.vw_SubProductOrderReport.IsSubProduct," & _
                                              " dbo.vw_SubProductOrderReport.ProductGroupID," & _
                                              " dbo.vw_SubProductOrderReport.ProductRelationTypeId," & _
                                              " dbo.vw_SubProductOrderReport.ProductRelationType" & _
                                              " FROM dbo.vw_SubProductOrderReport"

        ' Built before the Try, so an exception while turning filterArgs into WHERE text
        ' propagates as it is and is not rewrapped below.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' Using disposes the command once ExecuteDataTable returns, before the table is handed
            ' back; a DataTable keeps its rows after the command is gone.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, strWhere, strOrderBy, strGroupByFields)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure in creating or running the command reaches the caller as a base
            ' Exception that carries only the original message, so callers catch Exception rather
            ' than a provider-specific type.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Both arguments are kept for every later ListAsDataTable call on this instance; create a new
    ''' instance to query under a different transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
