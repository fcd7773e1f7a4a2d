' Reads the five columns of the database view dbo.vw_BatchAvailableProduct into a DataTable,
' narrowed by whatever conditions a FilterArguments object has recorded. The constructor stores
' system arguments and a transaction that ListAsDataTable passes to every command it creates and
' runs. ListAsDataTable builds the WHERE clause from the filter arguments, then creates and
' executes the command. FieldNames and ListAsDataTableColumnIndex give the column names and
' positions in the same order as the SELECT lists them.
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Reflection
Imports System.Xml.Serialization
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces

<DataContract> _
Public Class vw_BatchAvailableProduct


    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_BatchAvailableProduct"

    ''' <summary>
    ''' Property names and column names are identical here, so each Case returns its own name. Any
    ''' other member throws, so adding a column to the view also needs a Case here before it can be
    ''' used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "BatchId"
                Return "BatchId"
            Case "BatchCode"
                Return "BatchCode"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "Product"
                Return "Product"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=", so a plain assignment records an equality condition on
        ''' BatchId.
        ''' </summary>
        <ComponentModel.DisplayName("False")> <RadPropertyKey("vw_BatchAvailableProduct", "BatchId")> _
        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a list of values against the same BatchId column. The property is write-only, so
        ''' a condition set this way cannot be read back through BatchId.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property
        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional arithOperator As String = "=") As Datetime
            Get
                Return GetFilterValue(Of Datetime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As Datetime)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds on HarvestDate in one call through SetDateRange, instead of a single
        ''' operator condition.
        ''' </summary>
        Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
    Public Class FieldNames
        Public Const BatchId As String = "BatchId"

        Public Const BatchCode As String = "BatchCode"

        Public Const HarvestDate As String = "HarvestDate"

        Public Const Product As String = "Product"

        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"

        ''' <summary>
        ''' Lists the same five columns without the dbo.vw_BatchAvailableProduct prefix that
        ''' ListAsDataTable puts on each column.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  BatchId, BatchCode, HarvestDate, Product, InwardsReceiptNumber FROM dbo.vw_BatchAvailableProduct"

''' <summary>
''' Returns the names in declaration order, the same order as the enum below, so the two must be
''' changed together.
''' </summary>
public Shared Function ToArray() As String()
    Dim s As String() = {BatchId, BatchCode, 
     HarvestDate, Product, InwardsReceiptNumber}
    Return s
End Function


End Class

''' <summary>
''' The values run 0 to 4 and match the column ordinals of the table ListAsDataTable returns,
''' because its SELECT lists the columns in this order. For example, HarvestDate = 2 is the third
''' column.
''' </summary>
Public Enum ListAsDataTableColumnIndex
    BatchId

    BatchCode

    HarvestDate

    Product

    InwardsReceiptNumber

End Enum
    Public Function ListAsDataTable(filterArgs As IFilterArguments) _
                                                                As DataTable

        Dim dt As DataTable
        ' Both stay empty, so no ORDER BY or GROUP BY is requested and rows come back in whatever
        ' order the database returns them.
        Dim sOrderBy As String = String.Empty
        Dim sGroupBy As String = String.Empty

        Dim select1 = "SELECT  " & _
                 "dbo.vw_BatchAvailableProduct.BatchId, " & _
                 "dbo.vw_BatchAvailableProduct.BatchCode, " & _
                 "dbo.vw_BatchAvailableProduct.HarvestDate, " & _
                 "dbo.vw_BatchAvailableProduct.Product, " & _
                 "dbo.vw_BatchAvailableProduct.InwardsReceiptNumber" & _
             " FROM dbo.vw_BatchAvailableProduct"

        ' Built before the Try, so an exception raised while building the clause is not rewrapped
        ' by the Catch below.
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)


        Try
            ' Using disposes the command once the table is filled. The stored arguments and
            ' transaction go to both the command and the execution.
            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction,
                                        filterArgs, select1, sWhere, sOrderBy, sGroupBy)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message, without
            ' the original exception type or an inner exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are kept for the object's lifetime and reused by every ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
