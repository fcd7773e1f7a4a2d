' Reads rows from the vw_OrderLineDetails database view into a DataTable, narrowed by optional
' filter values. Callers fill a FilterArguments object, whose property setters each record a
' column name, a DbType, a value and a comparison operator through the base class. ListAsDataTable
' turns those recorded filters into a WHERE clause, builds a command over a fixed fourteen-column
' SELECT and runs it with the system arguments and transaction given to the constructor.
' GetPropertysFieldName, FieldNames, ListAsDataTableColumnIndex and the SELECT text all repeat the
' same property-to-column mapping and column order, so a column added to or renamed in the view
' must be changed in every one of them.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core.BaseFilterArguments
Imports System.ComponentModel

''' <summary>
''' Instances hold no row data; they carry only the system arguments and transaction used to query
''' the view, with nested helpers for filters and column names.
''' </summary>
<DataContract()> Public Class vw_OrderLineDetails

    ''' <summary>
    ''' Set once in the constructor and passed to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set in the constructor; every query made through this instance is built and executed with
    ''' this transaction.
    ''' </summary>
    Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the FROM target in ListAsDataTable and as the table key under which every filter is
    ''' stored, so the filters and the query name the same view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderLineDetails"

    ''' <summary>
    ''' Each scalar getter reads back the stored filter for one column, and each setter records it
    ''' with that column's DbType and the operator passed as the optional argument, which defaults
    ''' to equality; for example, assigning 5D to Quantity("&gt;=") stores a Decimal filter on
    ''' Quantity with operator "&gt;=". The column keys must match the view's column names exactly,
    ''' including their capitalisation and spaces.
    ''' </summary>
    Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "LineNumber")>
        Public Property LineNumber(Optional arithOperator As String = "=") As String
            Get
                ' Unlike most getters here, this one passes a third argument to GetFilterValue.
                Return GetFilterValue(Of String)(TABLE_NAME, "LineNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LineNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderUnitTypeCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderUnitTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form: it targets the same DespatchId column as the scalar property but
        ''' hands SetFilter the whole list plus two extra names, so one filter covers several ids;
        ''' no getter reads the list back.
        ''' </summary>
        WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property QuantityDespatched(Optional arithOperator As String = "=") As Integer
            Get
                ' The view column name contains a space, which is why the SELECT brackets it as
                ' [Quantity Despatched]; this key, GetPropertysFieldName and FieldNames must all
                ' keep that exact spelling.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity Despatched")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Quantity Despatched", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' The view spells the column OrderID while the property is OrderId; the same
                ' casing difference applies to OrderUnitTypeID, OrderLineID and ProductID.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderUnitTypeID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property OrderUnitTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        Public Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property OrderLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        Public Property OrderProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "OrderProduct")
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "OrderProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Translates a FilterArguments member name into the view column it filters, e.g.
    ''' QuantityDespatched gives "Quantity Despatched" and OrderId gives "OrderID". Only the
    ''' fourteen scalar names are listed, so a list property such as OrderIds, or any other member
    ''' name, reaches Case Else and throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "LineNumber" : Return "LineNumber"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "Quantity" : Return "Quantity"
            Case "OrderUnitTypeCode" : Return "OrderUnitTypeCode"
            Case "DespatchId" : Return "DespatchId"
            Case "QuantityDespatched" : Return "Quantity Despatched"
            Case "OrderId" : Return "OrderID"
            Case "OrderUnitTypeId" : Return "OrderUnitTypeID"
            Case "OrderLineId" : Return "OrderLineID"
            Case "OrderProduct" : Return "OrderProduct"
            Case "ProduceId" : Return "ProduceId"
            Case "ProductId" : Return "ProductID"
            Case "PricePerUnit" : Return "PricePerUnit"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime class name, which for this class matches TABLE_NAME.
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
    ''' Returns every view row that matches the filters recorded in filterArgs. No ordering or row
    ''' limit is applied, because orderBy and top stay empty. The columns come back in the order
    ''' described by ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String = String.Empty
        Dim top As String = String.Empty
        '
        Dim filter As String
        '
        Dim select_stmt As String = "SELECT  dbo." & TABLE_NAME & ".LineNumber, " &
                                        "dbo." & TABLE_NAME & ".ProductCode, " &
                                        "dbo." & TABLE_NAME & ".ProductDescription, " &
                                        "dbo." & TABLE_NAME & ".Quantity, " &
                                        "dbo." & TABLE_NAME & ".OrderUnitTypeCode, " &
                                        "dbo." & TABLE_NAME & ".DespatchId, " &
                                        "dbo." & TABLE_NAME & ".[Quantity Despatched], " &
                                        "dbo." & TABLE_NAME & ".OrderID, " &
                                        "dbo." & TABLE_NAME & ".OrderUnitTypeID, " &
                                        "dbo." & TABLE_NAME & ".OrderLineID, " &
                                        "dbo." & TABLE_NAME & ".OrderProduct, " &
                                        "dbo." & TABLE_NAME & ".ProduceId, " &
                                        "dbo." & TABLE_NAME & ".ProductID, " &
                                        "dbo." & TABLE_NAME & ".PricePerUnit FROM dbo." & TABLE_NAME


        ' Builds the WHERE text from the stored filters; CreateCommand then receives both this
        ' text and filterArgs itself alongside the SELECT.
        filter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Try

            ' The command is disposed when the block ends, after the DataTable has already been
            ' assigned to dt, which is then returned.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_stmt, filter, top, orderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dt

        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception holding only the original message, so
            ' callers lose the original exception type, inner exception and stack trace.
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable result, e.g.
    ''' row(ListAsDataTableColumnIndex.OrderLineId) reads column 9, OrderLineID.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        LineNumber = 0
        ProductCode = 1
        ProductDescription = 2
        Quantity = 3
        OrderUnitTypeCode = 4
        DespatchId = 5
        QuantityDespatched = 6
        OrderId = 7
        OrderUnitTypeId = 8
        OrderLineId = 9
        OrderProduct = 10
        ProduceId = 11
        ProductId = 12
        PricePerUnit = 13
    End Enum
    ''' <summary>
    ''' Exact view column names as constants, for callers that address DataTable columns by name
    ''' rather than by position.
    ''' </summary>
    Class FieldNames

        Public Const LineNumber As String = "LineNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Quantity As String = "Quantity"
        Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
        Public Const DespatchId As String = "DespatchId"
        Public Const QuantityDespatched As String = "Quantity Despatched"
        Public Const OrderId As String = "OrderID"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const OrderProduct As String = "OrderProduct"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProductId As String = "ProductID"
        Public Const PricePerUnit As String = "PricePerUnit"

        ''' <summary>
        ''' Unlike select_stmt, this column list is unqualified and names the view literally instead
        ''' of using TABLE_NAME, so changing TABLE_NAME leaves this text unchanged.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LineNumber, " &
                                "ProductCode, " &
                                "ProductDescription, " &
                                "Quantity, " &
                                "OrderUnitTypeCode, " &
                                "DespatchId, " &
                                "[Quantity Despatched], " &
                                "OrderID, " &
                                "OrderUnitTypeID, " &
                                "OrderLineID, " &
                                "OrderProduct, " &
                                "ProduceId, " &
                                "ProductID, " &
                                "PricePerUnit " &
                                "FROM dbo.vw_OrderLineDetails"

        ''' <summary>
        ''' Returns the fourteen column names in the same order as ListAsDataTableColumnIndex, so
        ''' array position i names column i of the DataTable.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                                LineNumber,
                                ProductCode,
                                ProductDescription,
                                Quantity,
                                OrderUnitTypeCode,
                                DespatchId,
                                QuantityDespatched,
                                OrderId,
                                OrderUnitTypeId,
                                OrderLineId,
                                OrderProduct,
                                ProduceId,
                                ProductId,
                                PricePerUnit
                                }
        End Function

    End Class

    ''' <summary>
    ''' The arguments stored here are reused by every ListAsDataTable call on this instance.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

End Class
