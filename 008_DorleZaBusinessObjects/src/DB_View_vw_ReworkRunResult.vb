' Reads the six columns of the vw_ReworkRunResult view into a DataTable, ordered by ReworkResultId
' from highest to lowest. Filters come from a nested FilterArguments whose setters record column,
' DbType, value and operator. An instance keeps the system arguments and transaction given to its
' constructor and uses them for each read. FieldNames, GetPropertysFieldName, the query template
' and ListAsDataTableColumnIndex list the same columns in the same order. VisibleColumns names a
' three-column subset of them.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports System.Reflection
Imports System.ComponentModel
''' <summary>
'''  View Class for view Reworks          
''' </summary>
<DataContract()>
Public Class vw_ReworkRunResult

Private mSysArgs As ISystemArguments
Private mdbTransaction As System.Data.Common.DbTransaction

Public Const TABLE_NAME As String = "vw_ReworkRunResult"

''' <summary>
''' Given a property on this class return the field name for OrderBy clause or for Filter purposes
''' </summary>
''' <param name="m">MemberInfo for prop selected</param>
Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

    ' Property and column names are identical for all six columns here, including ReworkResult,
    ' which has no space. Any other name throws NotSupportedException.
    Select Case m.Name

        Case "ReworkRunId"
            Return "ReworkRunId"

        Case "Pack"
            Return "Pack"

        Case "Product"
            Return "Product"

        Case "Pallet"
            Return "Pallet"

        Case "ReworkResultId"
            Return "ReworkResultId"

        Case "ReworkResult"
            Return "ReworkResult"

        Case Else
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

End Function

Public Overrides Function ToString() As String
    Return Me.GetType().Name
End Function

Public ReadOnly Property TableName As String
    Get
        Return TABLE_NAME
    End Get
End Property

''' -----------------------------------------------------------------------------
''' <summary>
''' List As DataTable in descending ReworkResultId order
''' </summary>
''' <param name="filterArgs">Result filtering parameters</param>
''' <returns>DataTable of objects</returns>
''' -----------------------------------------------------------------------------
Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    ' The column order here defines ListAsDataTableColumnIndex. For example, ReworkResult is
    ' ordinal 5, the last column.
    Const cQueryTemplate As String =
              "SELECT " _
            & " dbo.vw_ReworkRunResult.ReworkRunId, " _
            & "dbo.vw_ReworkRunResult.Pack, " _
            & "dbo.vw_ReworkRunResult.Product, " _
            & "dbo.vw_ReworkRunResult.Pallet, " _
            & "dbo.vw_ReworkRunResult.ReworkResultId, " _
            & "dbo.vw_ReworkRunResult.ReworkResult " _
            & "FROM dbo.vw_ReworkRunResult"

    Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
    Dim orderByClause As String = String.Empty
    Dim limitClause As String = String.Empty
    Dim result As DataTable 

    ' Highest ReworkResultId first. Unlike the other view's ordering, the column is qualified with
    ' the view name.
    orderByClause = " ORDER BY dbo.vw_ReworkRunResult.ReworkResultId DESC"
    Try 
        Using dbComm As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, cQueryTemplate, whereClause, orderByClause, limitClause)
            result = ExecuteDataTable(mSysArgs, mdbTransaction, dbComm)
        End Using
        Return result
    Catch ex As Exception
        ' Failures reach callers as a plain Exception that keeps only the original message.
        Throw New Exception(ex.Message)
    End Try
End Function

''' <summary>
''' Stores the arguments unchecked. Every later ListAsDataTable call on this instance uses this
''' transaction.
''' </summary>
Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
    MyBase.New
    mSysArgs = sysArgs
    mdbTransaction = transaction
End Sub

Public Class FilterArguments
    Inherits BaseFilterArguments

    <DisplayName("False")>
    <RadPropertyKey(TABLE_NAME, "ReworkRunId")>
    Public Property ReworkRunId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkRunId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "ReworkRunId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' List form of ReworkRunId: it filters the same column and passes "ReworkRunIds" twice as
    ''' extra SetFilter names.
    ''' </summary>
    Public WriteOnly Property ReworkRunIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "ReworkRunId", DbType.Int32, value, arithOperator, "ReworkRunIds", "ReworkRunIds")
        End Set
    End Property

    Public Property Pack(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Pack", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Pack", DbType.String, value, arithOperator)
        End Set
    End Property
    
    Public Property Product(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
        End Set
    End Property
    
    Public Property Pallet(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Pallet", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Pallet", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property ReworkResultId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkResultId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property ReworkResultIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator, "ReworkResultIds", "ReworkResultIds")
        End Set
    End Property

    Public Property ReworkResult(Optional arithOperator As String = "=") As String
        Get
            ' Keyed on "ReworkResult" without a space, matching this view's column name rather
            ' than the spaced "Rework Result" of vw_ReworkRunInfoComplete.
            Return GetFilterValue(Of String)(TABLE_NAME, "ReworkResult", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "ReworkResult", DbType.String, value, arithOperator)
        End Set
    End Property

End Class

Public Class FieldNames

    Public Const ReworkRunId As String = "ReworkRunId"
    Public Const Pack As String = "Pack"
    Public Const Product As String = "Product"
    Public Const Pallet As String = "Pallet"
    Public Const ReworkResultId As String = "ReworkResultId"
    Public Const ReworkResult As String = "ReworkResult"
    ''' <summary>
    ''' Same six columns as ListAsDataTable, but with no WHERE or ORDER BY. Callers append any
    ''' filtering or ordering themselves.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ReworkRunId, Pack, Product, Pallet, ReworkResultId, ReworkResult FROM dbo.vw_ReworkRunResult"

    Public Shared Function ToArray() As String()
        Return {
              ReworkRunId,
              Pack,
              Product,
              Pallet,
              ReworkResultId,
              ReworkResult
        }
    End Function

End Class

''' <summary>
''' Zero-based ordinals into ListAsDataTable's result. They stay valid only while the SELECT list
''' keeps this order.
''' </summary>
Public Enum ListAsDataTableColumnIndex
    ReworkRunId = 0
    Pack = 1
    Product = 2
    Pallet = 3
    ReworkResultId = 4
    ReworkResult = 5
End Enum

''' <summary>
''' List of Column Names defined as visible columns
''' </summary>
''' <returns>List(Of String)</returns>
Public Shared Function VisibleColumns() As List(Of String)
    ' Builds a new list on each call, so a caller's changes do not affect later calls. Pallet
    ' comes before Product here, which is not the query's column order.
    Return New List(Of String) From {FieldNames.Pack,
                                       FieldNames.Pallet,
                                       FieldNames.Product}
End Function

End Class
