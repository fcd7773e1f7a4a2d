' Reads rows from the vw_ReceiptStockPurchaseOrder database view, where each row carries pack,
' inwards receipt, purchase order and pallet identifiers. The outer class keeps the system
' arguments and transaction given to its constructor and uses both in ListAsDataTable. That method
' joins a fixed five-column SELECT with a WHERE clause built from a FilterArguments instance and
' returns the rows as a DataTable. FilterArguments records each criterion under a column name from
' FieldNames, and ListAsDataTableColumnIndex gives each column's position in the returned table.
' GetPropertysFieldName turns a property name into its column name.
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract>
Public Class vw_ReceiptStockPurchaseOrder

    ''' <summary>
    ''' System arguments handed to every Torvovia.Core.Data call in ListAsDataTable; set only by the
    ''' constructor.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Caller-supplied transaction, passed to both CreateCommand and ExecuteDataTable so the read
    ''' shares whatever transaction the caller gave.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' View name returned by TableName and used by every FilterArguments property as the table key
    ''' for its filter.
    ''' </summary>
    Public Const TABLE_NAME = "vw_ReceiptStockPurchaseOrder"

    ''' <summary>
    ''' Maps a member's name to its view column name for filter expressions. Here each supported
    ''' name maps to itself. Any other name, such as "ToString", raises NotSupportedException rather
    ''' than returning Nothing.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "PackId"
                fieldName = "PackId"
            Case "InwardsReceiptId"
                fieldName = "InwardsReceiptId"
            Case "PurchaseOrderId"
                fieldName = "PurchaseOrderId"
            Case "PurchaseOrderNumber"
                fieldName = "PurchaseOrderNumber"
            Case "PalletId"
                fieldName = "PalletId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#Region "List Methods - Should be almost auto-generated"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Selects all five view columns, applies the WHERE clause derived from filterArgs, and returns
    ''' the rows as a DataTable whose column order matches ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Sort and top are handed to CreateCommand as empty strings; ordering or a row limit for
        ' this listing would be supplied through these two values.
        Dim sortBy As String = String.Empty
        Dim top As String = String.Empty
        Dim selectStmt As String = "SELECT  dbo.vw_ReceiptStockPurchaseOrder.PackId, " &
                        "dbo.vw_ReceiptStockPurchaseOrder.InwardsReceiptId, " &
                        "dbo.vw_ReceiptStockPurchaseOrder.PurchaseOrderId, " &
                        "dbo.vw_ReceiptStockPurchaseOrder.PurchaseOrderNumber, " &
                        "dbo.vw_ReceiptStockPurchaseOrder.PalletId " &
                "FROM dbo.vw_ReceiptStockPurchaseOrder"


        ' The WHERE text is built from filterArgs before the command is created, and the same
        ' filterArgs is also passed to CreateCommand alongside it.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command after ExecuteDataTable has filled the table,
            ' including when that call throws.
            Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStmt, whereClause, sortBy, top)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the message text, so
            ' callers cannot catch it by the original exception type and the original is not
            ' attached as an inner exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Collects filter criteria for ListAsDataTable. Each property reads from or writes to the base
    ''' class's filter store under TABLE_NAME and a FieldNames column, with a comparison operator
    ''' that defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_ReceiptStockPurchaseOrder", "PackId")>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument is the fallback handed to GetFilterValue for this Integer
                ' column; string columns pass "" instead.
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of PackId that registers one filter carrying many values on the
        ''' same column; only the Id columns have such a list property.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PurchaseOrderId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property
        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(value As String)
                ' DbType.String marks this parameter as Unicode text, unlike the Int32 Id filters
                ' above.
                Me.SetFilter(TABLE_NAME, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants shared by FilterArguments, plus a bare select text and an ordered list
    ''' of all five columns.
    ''' </summary>
    Public Class FieldNames
        Public Const PackId As String = "PackId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const PalletId As String = "PalletId"

        Public Const OpenRecordSelect As String = "SELECT  PackId, InwardsReceiptId, PurchaseOrderId, PurchaseOrderNumber, PalletId FROM dbo.vw_ReceiptStockPurchaseOrder"

        Public Shared Function ToArray() As String()
            ' The order here matches the SELECT in ListAsDataTable and ListAsDataTableColumnIndex,
            ' so index i in the array names column i of the returned table.
            Return New String() {PackId, InwardsReceiptId, PurchaseOrderId, PurchaseOrderNumber, PalletId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable. For example,
    ''' PurchaseOrderNumber = 3 because it is the fourth column in the SELECT, so reordering that
    ''' SELECT means updating this enum too.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackId = 0
        InwardsReceiptId = 1
        PurchaseOrderId = 2
        PurchaseOrderNumber = 3
        PalletId = 4
    End Enum

    ''' <summary>
    ''' Both values are kept for the object's lifetime and used on every ListAsDataTable call;
    ''' nothing in this class begins, commits or rolls back the transaction.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

End Class
