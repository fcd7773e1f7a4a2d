' Queries the dbo.vw_ProductIssueRecalls view into a DataTable, filtered by id criteria that a
' caller sets on the nested FilterArguments. A caller builds the class with system arguments and a
' transaction, fills a FilterArguments instance, and calls ListAsDataTable. That method turns the
' filters into WHERE text and runs a fixed four-column SELECT under the stored arguments and
' transaction. FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex all describe the
' same four integer columns in the same order.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.Common

<DataContract()> _
Public Class vw_ProductIssueRecalls

    ''' <summary>
    ''' System arguments kept from the constructor and passed to command creation and execution on
    ''' every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction kept from the constructor; each ListAsDataTable call creates and executes its
    ''' command under it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' View name used by TableName and by every filter property as the key for its condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductIssueRecalls"

    ''' <summary>
    ''' Maps a member name to the matching column name, e.g. ProductRecallId returns
    ''' "ProductRecallId". Any name other than the four view columns throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ProductIssueId" : Return "ProductIssueId"
            Case "ProductRecallId" : Return "ProductRecallId"
            Case "ProductIssueLineId" : Return "ProductIssueLineId"
            Case "InwardsReceiptId" : Return "InwardsReceiptId"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
    End Function

    ''' <summary>
    ''' Yields the runtime type name, so a derived class reports its own name.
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
    ''' Builds WHERE text from filterArgs and runs the view query with empty ORDER BY and HAVING, so
    ''' rows come back in database order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Dim orderBySql As String = String.Empty
        Dim havingSql As String = String.Empty
        ' The four selected columns match FieldNames and ListAsDataTableColumnIndex exactly, so
        ' enum values index this table directly.
        Dim sqlCommand As String = "SELECT  dbo.vw_ProductIssueRecalls.ProductIssueId, dbo.vw_ProductIssueRecalls.ProductRecallId, dbo.vw_ProductIssueRecalls.ProductIssueLineId, dbo.vw_ProductIssueRecalls.InwardsReceiptId FROM dbo.vw_ProductIssueRecalls"
        Try
            ' The command is disposed when the Using block exits on return.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommand, whereSql, orderBySql, havingSql)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Creation or execution errors surface as a plain Exception with only the original
            ' message; the original type and inner exception are not kept. Errors from building
            ' whereSql occur before the Try and are not wrapped.
            Throw New Exception("" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only stores the arguments; nothing is validated or opened at construction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Id filters for this view. Every column has both a single-value property, taking an operator
    ''' that defaults to "=", and a write-only list property; all are sent as DbType.Int32. For
    ''' example, ProductRecallId("&gt;=") = 10 sets a filter on ProductRecallId with operator
    ''' "&gt;=" and value 10.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Usage: filterArgs.ProductIssueId(ArithmeticOperator) = value
        ''' ProductIssueId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssueRecalls", "ProductIssueId")>
        <DisplayName("False")>
        Public Property ProductIssueId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter does not pass arithOperator, so the operator argument has no effect
                ' when reading.
                Return GetFilterValue(Of Integer)(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductIssueId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductIssueId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.ProductIssueIds = List(of resource type)
        ''' ProductIssueId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property ProductIssueIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Filters ProductIssueId by many values in one setting, passing ProductIssueIds as
                ' two extra name arguments.
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductIssueId, DbType.Int32, value, arithOperator, "ProductIssueIds", "ProductIssueIds")
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.ProductRecallId(ArithmeticOperator) = value
        ''' ProductRecallId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssueRecalls", "ProductRecallId")>
        <DisplayName("False")>
        Public Property ProductRecallId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductRecallId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductRecallId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.ProductRecallIds = List(of resource type)
        ''' ProductRecallId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property ProductRecallIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductRecallId, DbType.Int32, value, arithOperator, "ProductRecallIds", "ProductRecallIds")
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.ProductIssueLineId(ArithmeticOperator) = value
        ''' ProductIssueLineId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssueRecalls", "ProductIssueLineId")>
        <DisplayName("False")>
        Public Property ProductIssueLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductIssueLineId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductIssueLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.ProductIssueLineIds = List(of resource type)
        ''' ProductIssueLineId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property ProductIssueLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.ProductIssueLineId, DbType.Int32, value, arithOperator, "ProductIssueLineIds", "ProductIssueLineIds")
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.InwardsReceiptId(ArithmeticOperator) = value
        ''' InwardsReceiptId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssueRecalls", "InwardsReceiptId")>
        <DisplayName("False")>
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.InwardsReceiptId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.InwardsReceiptIds = List(of resource type)
        ''' InwardsReceiptId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_ProductIssueRecalls.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants shared by the filter properties; each must stay equal to a name that
    ''' GetPropertysFieldName accepts.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>ProductIssueId</summary>
        Public Const ProductIssueId As String = "ProductIssueId"

        ''' <summary>ProductRecallId</summary>
        Public Const ProductRecallId As String = "ProductRecallId"

        ''' <summary>ProductIssueLineId</summary>
        Public Const ProductIssueLineId As String = "ProductIssueLineId"

        ''' <summary>InwardsReceiptId</summary>
        Public Const InwardsReceiptId As String = "InwardsReceiptId"

        ''' <summary>FieldNames Select String for SqlCommand</summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductIssueId, ProductRecallId, ProductIssueLineId, InwardsReceiptId FROM dbo.vw_ProductIssueRecalls"

        ''' <summary>FieldNames as Array.</summary>
        Public Shared Function ToArray() As String()
            ' Returns the names in ListAsDataTableColumnIndex order, so element i names column i
            ' of the result.
            Return {ProductIssueId, ProductRecallId, ProductIssueLineId, InwardsReceiptId}
        End Function
    End Class

    ''' <summary>
    ''' Ordinals of the ListAsDataTable columns, e.g. InwardsReceiptId = 3 is the fourth and last
    ''' column; they depend on the SELECT keeping this order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ProductIssueId = 0
        ProductRecallId = 1
        ProductIssueLineId = 2
        InwardsReceiptId = 3
    End Enum
End Class
