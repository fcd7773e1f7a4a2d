' Reads empty container quantities per inwards receipt and supplier from
' dbo.vw_InwardsReceiptEmptyContainerQuantities as a DataTable. A caller fills FilterArguments
' with single-value or list conditions and hands it to ListAsDataTable. That method builds the
' WHERE clause and runs a fixed SELECT using the system arguments and transaction given to the
' constructor. FieldNames, the SELECT and ListAsDataTableColumnIndex all list the four columns in
' one order, which the index enum depends on.
Option Explicit On
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
<DataContract()>
Public Class vw_InwardsReceiptEmptyContainerQuantities

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_InwardsReceiptEmptyContainerQuantities"

    ''' <summary>
    ''' Maps a reflected member to its column by the member's name; for example, a member named
    ''' Quantity yields "Quantity". The list properties SupplierIds and InwardsReceiptIds are not
    ''' mapped and fall through to the exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "EmptyContainerCode"
                Return FieldNames.EmptyContainerCode
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return "vw_InwardsReceiptEmptyContainerQuantities"
        End Get
    End Property

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Each setter records a condition on one column with its DbType and an operator that
        ''' defaults to "=". For example, filter.Quantity("&gt;") = 0 records Quantity &gt; 0.
        ''' Getters ignore the operator and fall back to 0 or "".
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)>
        <Global.System.ComponentModel.DisplayNameAttribute("False")>
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only: records a List(Of Integer) of supplier ids against the SupplierId column,
        ''' with SupplierIds as the extra names passed to SetFilter.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list form as SupplierIds but on InwardsReceiptId, taking a List(Of Integer) rather
        ''' than the Collection used by vw_InwardsReceiptBlockCodes.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerCode(Optional arithOperator As String = "=") As String
            Get
                ' EmptyContainerCode is the only text column here, so it is the only getter with
                ' an empty-string fallback.
                Return GetFilterValue(Of String)(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.EmptyContainerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsReceiptEmptyContainerQuantities.TABLE_NAME, FieldNames.EmptyContainerCode, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const SupplierId As String = "SupplierId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const Quantity As String = "Quantity"
        Public Const EmptyContainerCode As String = "EmptyContainerCode"
        ''' <summary>
        ''' Selects the four columns unqualified, in the same order as ToArray and the enum below.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierId, InwardsReceiptId, Quantity, EmptyContainerCode FROM dbo.vw_InwardsReceiptEmptyContainerQuantities"
        Public Shared Function ToArray() As String()
            Return {FieldNames.SupplierId, FieldNames.InwardsReceiptId, FieldNames.Quantity, FieldNames.EmptyContainerCode}
        End Function
    End Class

    ''' <summary>
    ''' These positions match the SELECT in ListAsDataTable: index 2 reads Quantity and index 3
    ''' reads EmptyContainerCode. Reordering that statement without changing these values would make
    ''' row lookups return the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        SupplierId = 0
        InwardsReceiptId = 1
        Quantity = 2
        EmptyContainerCode = 3
    End Enum

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String = String.Empty
        Dim sqlWhere As String
        Dim sqlFrom As String = String.Empty
        Dim sqlOrderBy As String = String.Empty
        sql = "SELECT  dbo.vw_InwardsReceiptEmptyContainerQuantities.SupplierId, dbo.vw_InwardsReceiptEmptyContainerQuantities.InwardsReceiptId, dbo.vw_InwardsReceiptEmptyContainerQuantities.Quantity, dbo.vw_InwardsReceiptEmptyContainerQuantities.EmptyContainerCode FROM dbo.vw_InwardsReceiptEmptyContainerQuantities"
        ' Only filterArgs shapes the WHERE clause. The FROM and ORDER BY parts are left empty, so
        ' no ordering is requested.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The command is disposed when the Using block ends, after the table is returned or an
            ' exception is raised.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, sqlFrom, sqlOrderBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch e As Exception
            ' Rethrows as a plain System.Exception with the message only. The original exception
            ' type and stack trace do not reach the caller.
            Throw New System.Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are required; a Nothing transaction is stored and forwarded as is.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub
End Class
