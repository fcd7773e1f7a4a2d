' Reads rows from the vw_OrderPallets database view into a DataTable, narrowed by optional filters
' recorded in a FilterArguments object. ListAsDataTable turns those filters into a WHERE clause
' and runs a fixed five-column SELECT with the system arguments and transaction given to the
' constructor. GetPropertysFieldName, FieldNames, ListAsDataTableColumnIndex and the SELECT text
' repeat one column mapping and order, so they must change together.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()> Public Class vw_OrderPallets

    Dim mSysArgs As ISystemArguments
    Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' Serves both as the FROM target and as the table key under which every filter is stored.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderPallets"

    ''' <summary>
    ''' Each scalar setter records a filter for one view column with its DbType and the optional
    ''' operator, which defaults to equality; each getter reads that filter back by the same table
    ''' and column key.
    ''' </summary>
    Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "OrderID")>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' Only this getter passes a third argument to GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form on the same OrderID column, passing the whole list plus two extra
        ''' names to SetFilter; there is no getter for it.
        ''' </summary>
        WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Maps a FilterArguments member name to its view column; only OrderId changes spelling, to
    ''' OrderID. OrderIds, PalletIds and any other name fall to Case Else and throw
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "OrderId" : Return "OrderID"
            Case "DespatchRef" : Return "DespatchRef"
            Case "PalletId" : Return "PalletId"
            Case "PalletNumber" : Return "PalletNumber"
            Case "OrderNumber" : Return "OrderNumber"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every matching view row, unordered and unlimited because orderBy and top stay empty,
    ''' using this instance's system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String = String.Empty
        Dim top As String = String.Empty
        '
        Dim filter As String
        '
        Dim select_stmt As String = "SELECT  dbo." & TABLE_NAME & ".OrderID, " &
                                        "dbo." & TABLE_NAME & ".DespatchRef, " &
                                        "dbo." & TABLE_NAME & ".PalletId, " &
                                        "dbo." & TABLE_NAME & ".PalletNumber, " &
                                        "dbo." & TABLE_NAME & ".OrderNumber FROM dbo." & TABLE_NAME


        filter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Try

            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_stmt, filter, top, orderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dt

        Catch ex As Exception
            ' Failures surface as a plain Exception carrying only the original message, without
            ' the original type, inner exception or stack trace.
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Zero-based column positions in the ListAsDataTable result, e.g. PalletNumber is column 3.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OrderId = 0
        DespatchRef = 1
        PalletId = 2
        PalletNumber = 3
        OrderNumber = 4
    End Enum
    Class FieldNames

        Public Const OrderId As String = "OrderID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const OrderNumber As String = "OrderNumber"

        ''' <summary>
        ''' Names the view literally rather than through TABLE_NAME, and its columns are
        ''' unqualified, unlike select_stmt.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderID, " &
                                "DespatchRef, " &
                                "PalletId, " &
                                "PalletNumber, " &
                                "OrderNumber " &
                                "FROM dbo.vw_OrderPallets"

        ''' <summary>
        ''' Returns the five column names in ListAsDataTableColumnIndex order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                                OrderId,
                                DespatchRef,
                                PalletId,
                                PalletNumber,
                                OrderNumber
                                }
        End Function

    End Class

    ''' <summary>
    ''' Stores the system arguments and transaction that every later ListAsDataTable call on this
    ''' instance uses.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

End Class
