' Reads rows of the priced grower return lines view into a DataTable, filtered by criteria the
' caller gathers in the nested FilterArguments class. The constructor stores the system arguments
' and a transaction, and ListAsDataTable reuses both on every call. That method joins a fixed
' column list with a WHERE clause built from the filter arguments, then runs the resulting command
' through CreateCommand and ExecuteDataTable. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName all repeat the same twelve columns in the same order. A change to one
' column list has to be made in every one of them.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports Torvovia.Core

<DataContract()>
    Public Class vw_GrowerReturnLinesPriced

        ''' <summary>
        ''' Set only by the constructor and passed unchanged to both CreateCommand and
        ''' ExecuteDataTable.
        ''' </summary>
        Private mSysArgs As ISystemArguments
        ''' <summary>
        ''' Whatever transaction the caller supplied. The class passes it to each query but never
        ''' commits, rolls back or disposes it.
        ''' </summary>
        Private mdbTransaction As DbTransaction

        ''' <summary>
        ''' Used as the table key in every FilterArguments call and RadPropertyKey attribute, so
        ''' filter entries are stored under this exact string.
        ''' </summary>
        Public Const TABLE_NAME As String = "vw_GrowerReturnLinesPriced"

        ''' <summary>
        ''' Maps a member name to its column name for filter expressions. Most names pass through
        ''' unchanged, but casing differs for two: a member named "OrderId" returns "OrderID" and
        ''' "OrderLineId" returns "OrderLineID". Any name not listed, including a differently cased
        ''' one such as "orderid", falls to Case Else and throws NotSupportedException.
        ''' </summary>
        Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

            ' Built before the Select so the Case Else branch can name the rejected member in its
            ' message.
            Dim NotSupportedMsg As String = "Using the property '" & m.Name & "' in filter expressions is not supported."

            Select Case m.Name
                Case "GrowerReturnId"
                    Return "GrowerReturnId"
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
                Case "Exported"
                    Return "Exported"
                Case "Product"
                    Return "Product"
                Case "SupplierId"
                    Return "SupplierId"
                Case "SupplierCode"
                    Return "SupplierCode"
                Case Else
                    Throw New NotSupportedException(NotSupportedMsg)
            End Select

        End Function

        ''' <summary>
        ''' Uses the runtime type, so a derived class would report its own name rather than the base
        ''' name.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return Me.GetType.Name

        End Function

        Public ReadOnly Property TableName() As String
            Get
                Return TABLE_NAME
            End Get
        End Property

#Region "ListAsDataTable"

        ''' <summary>
        ''' Each value is the ordinal of its column in SQLSelect, so callers can index the returned
        ''' DataTable columns by name. For example, row(ListAsDataTableColumnIndex.UnitPrice) reads
        ''' position 6. Reordering the SELECT without renumbering here would silently read the wrong
        ''' column.
        ''' </summary>
        Public Enum ListAsDataTableColumnIndex
            GrowerReturnId = 0
            OrderId = 1
            OrderNumber = 2
            OrderLineId = 3
            LineNumber = 4
            Quantity = 5
            UnitPrice = 6
            PaymentDate = 7
            Exported = 8
            Product = 9
            SupplierId = 10
            SupplierCode = 11
        End Enum

        ''' <summary>
        ''' Returns every view row matching filterArgs, with all twelve columns in the order fixed
        ''' by SQLSelect.
        ''' </summary>
        Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

            ' orderBy and groupBy stay empty, so the query has no ORDER BY and row order is
            ' whatever the database returns.
            Dim orderBy As String = String.Empty
            Dim groupBy As String = String.Empty
            Dim dt As DataTable
            ' Column order here defines the DataTable column order that ListAsDataTableColumnIndex
            ' relies on.
            Const SQLSelect As String = "SELECT  dbo.vw_GrowerReturnLinesPriced.GrowerReturnId, dbo.vw_GrowerReturnLinesPriced.OrderID, dbo.vw_GrowerReturnLinesPriced.OrderNumber, dbo.vw_GrowerReturnLinesPriced.OrderLineID, dbo.vw_GrowerReturnLinesPriced.LineNumber, dbo.vw_GrowerReturnLinesPriced.Quantity, dbo.vw_GrowerReturnLinesPriced.UnitPrice, dbo.vw_GrowerReturnLinesPriced.PaymentDate, dbo.vw_GrowerReturnLinesPriced.Exported, dbo.vw_GrowerReturnLinesPriced.Product, dbo.vw_GrowerReturnLinesPriced.SupplierId, dbo.vw_GrowerReturnLinesPriced.SupplierCode FROM dbo.vw_GrowerReturnLinesPriced"
            ' Built outside the Try, so any exception raised while building the WHERE clause
            ' reaches the caller unwrapped.
            Dim where As String = CreateWhereFromArrayList(filterArgs)

            Try
                ' The Using block disposes the command once ExecuteDataTable has filled dt, so the
                ' table stays valid after the command is gone.
                Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQLSelect, where, orderBy, groupBy)
                    dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                End Using

                Return dt

            Catch ex As Exception

                ' Callers receive a plain Exception carrying only the original message, so they
                ' cannot catch on the original exception type.
                Throw New Exception(ex.Message)

            End Try

        End Function

#End Region

#Region "FilterArguments"

        ''' <summary>
        ''' Each property writes or reads one criterion keyed by TABLE_NAME and a column name. The
        ''' optional arithOperator defaults to "=" and is passed through with the value. Key strings
        ''' use the database spelling, such as "OrderID", and match the FieldNames constants.
        ''' </summary>
        Public Class FilterArguments
            Inherits Torvovia.Core.BaseFilterArguments

            ''' <summary>
            ''' RadPropertyKey ties this property to the same table and column keys that its getter
            ''' and setter use.
            ''' </summary>
            <RadPropertyKey(vw_GrowerReturnLinesPriced.TABLE_NAME,
                            "GrowerReturnId")>
            <DisplayName("False")>
            Public Property GrowerReturnId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' Passes Nothing as the default, which for an Integer is 0.
                    Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesPriced.TABLE_NAME, "GrowerReturnId", Nothing)
                End Get
                Set(value As Integer)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "GrowerReturnId", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Writes a list under the same "GrowerReturnId" column key as the single-value
            ''' property. Being WriteOnly, the list cannot be read back through this class.
            ''' </summary>
            Public WriteOnly Property GrowerReturnIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "GrowerReturnId", DbType.Int32, value, arithOperator, "GrowerReturnIds", "GrowerReturnIds")
                End Set
            End Property
            Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' The getter must use the same "OrderID" spelling as the setter, or it would
                    ' look up a different entry.
                    Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderID", Nothing)
                End Get
                Set(value As Integer)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
                End Set
            End Property
            Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
                End Set
            End Property
            Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderNumber", Nothing)
                End Get
                Set(value As String)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderLineID", Nothing)
                End Get
                Set(value As Integer)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
                End Set
            End Property
            Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
                End Set
            End Property
            ''' <summary>
            ''' Typed as String with DbType.String, so this criterion is sent as text, unlike the
            ''' integer id columns.
            ''' </summary>
            Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesPriced.TABLE_NAME, "LineNumber", Nothing)
                End Get
                Set(value As String)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "LineNumber", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesPriced.TABLE_NAME, "Quantity", Nothing)
                End Get
                Set(value As Integer)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
                End Set
            End Property
            Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    ' Passes 0 as the default rather than Nothing; for a Decimal both give 0.
                    Return Me.GetFilterValue(Of Decimal)(vw_GrowerReturnLinesPriced.TABLE_NAME, "UnitPrice", 0)
                End Get
                Set(value As Decimal)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
                End Set
            End Property
            Public Property PaymentDate(Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    ' A Nothing default for DateTime is DateTime.MinValue.
                    Return Me.GetFilterValue(Of DateTime)(vw_GrowerReturnLinesPriced.TABLE_NAME, "PaymentDate", Nothing)
                End Get
                Set(value As DateTime)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "PaymentDate", DbType.DateTime, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Sets both bounds on the PaymentDate column in one call through SetDateRange, instead
            ''' of one value with one operator.
            ''' </summary>
            Public Sub PaymentDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
                Me.SetDateRange(vw_GrowerReturnLinesPriced.TABLE_NAME, "PaymentDate", fromDate, toDate)
            End Sub
            Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
                Get
                    ' A Nothing default for Boolean is False.
                    Return Me.GetFilterValue(Of Boolean)(vw_GrowerReturnLinesPriced.TABLE_NAME, "Exported", Nothing)
                End Get
                Set(value As Boolean)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
                End Set
            End Property
            Public Property Product(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesPriced.TABLE_NAME, "Product", Nothing)
                End Get
                Set(value As String)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "Product", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_GrowerReturnLinesPriced.TABLE_NAME, "SupplierId", Nothing)
                End Get
                Set(value As Integer)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Follows the same list pattern as GrowerReturnIds, under the "SupplierId" key.
            ''' </summary>
            Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
                End Set
            End Property
            Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_GrowerReturnLinesPriced.TABLE_NAME, "SupplierCode", Nothing)
                End Get
                Set(value As String)
                    Me.SetFilter(vw_GrowerReturnLinesPriced.TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Parameterless constructor, so an empty filter set can be created and then filled
            ''' property by property.
            ''' </summary>
            Sub New()
            End Sub

        End Class

#End Region

#Region "FieldNames"

        ''' <summary>
        ''' Holds the database spellings of the view's columns for callers that need them as
        ''' strings.
        ''' </summary>
        Public Class FieldNames

            Public Const GrowerReturnId As String = "GrowerReturnId"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const OrderLineId As String = "OrderLineID"
            Public Const LineNumber As String = "LineNumber"
            Public Const Quantity As String = "Quantity"
            Public Const UnitPrice As String = "UnitPrice"
            Public Const PaymentDate As String = "PaymentDate"
            Public Const Exported As String = "Exported"
            Public Const Product As String = "Product"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"

            ''' <summary>
            ''' Holds the same columns as SQLSelect without the schema prefix on each column. The
            ''' order matches ListAsDataTableColumnIndex.
            ''' </summary>
            Public Const OpenRecordSelect As String = "SELECT  GrowerReturnId, OrderID, OrderNumber, OrderLineID, LineNumber, " _
                                                 & "Quantity, UnitPrice, PaymentDate, Exported, Product, SupplierId, SupplierCode FROM dbo.vw_GrowerReturnLinesPriced"

            ''' <summary>
            ''' Returns the names in ListAsDataTableColumnIndex order, so
            ''' ToArray()(ListAsDataTableColumnIndex.Exported) gives "Exported".
            ''' </summary>
            Public Shared Function ToArray() As String()
                Return New String() {GrowerReturnId, OrderId, OrderNumber, OrderLineId, LineNumber, Quantity, UnitPrice, PaymentDate, Exported, vw_GrowerReturnLinesPriced.FieldNames.Product, SupplierId, SupplierCode}
            End Function

            Sub New()
            End Sub

        End Class

#End Region

        ''' <summary>
        ''' Must be called with both arguments before ListAsDataTable. Every query from this
        ''' instance then uses the same system arguments and transaction.
        ''' </summary>
        Public Sub New(ByVal sysArgs As ISystemArguments, _
                       ByVal transaction As DbTransaction)

            mSysArgs = sysArgs
            mdbTransaction = transaction

        End Sub


    End Class
