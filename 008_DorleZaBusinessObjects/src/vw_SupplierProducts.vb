' Reads rows from the database view dbo.vw_SupplierProducts into a DataTable, filtered through the
' nested FilterArguments class. Callers set filter properties, which record a column name, DbType,
' value and operator on the base filter class. They then pass the filter to ListAsDataTable, which
' runs a fixed four-column SELECT under the constructor's system arguments and transaction.
' FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName repeat the same four column
' names in SELECT order.
#Region " Imports "

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data.Common

#End Region

<DataContract()> Public Class vw_SupplierProducts

#Region " Class Members "

    Public Const TABLE_NAME As String = "vw_SupplierProducts"

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

#End Region


#Region " Constructors "

    ''' <summary>
    ''' Stores both arguments unchanged; every ListAsDataTable call on this instance reuses them, so
    ''' all its queries share one transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region " Filter Arguments "

    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region " Members "

        ''' <summary>
        ''' Only this getter passes an extra 0 to GetFilterValue. The operator index argument
        ''' defaults to "=", so args.SupplierId = 7 stores 7 with "=".
        ''' </summary>
        <RadPropertyKey("vw_SupplierProducts", "SupplierId")>
        <ComponentModel.DisplayName("False")>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierProducts.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierProducts.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form aimed at the same SupplierId column. It forwards the list with the
        ''' plural name repeated as two extra arguments.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierProducts.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierProducts.TABLE_NAME, "ProductId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierProducts.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierProducts.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierProducts.TABLE_NAME, "VarietyId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierProducts.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierProducts.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property


        ''' <summary>
        ''' This is the only string filter in the class, and it declares DbType.String rather than
        ''' DbType.AnsiString.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_SupplierProducts.TABLE_NAME, "ProductDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_SupplierProducts.TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property


#End Region

    End Class

#End Region

#Region " Fields Names "

    ''' <summary>
    ''' Constants equal the property names, letting GetPropertysFieldName map a reflected member
    ''' straight onto its column.
    ''' </summary>
    Public Class FieldNames
        Public Const SupplierId As String = "SupplierId"
        Public Const ProductId As String = "ProductId"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const OpenRecordSelect As String = "SELECT  SupplierId, ProductId, VarietyId, ProductDescription FROM dbo.vw_SupplierProducts"

        ''' <summary>
        ''' Returns the columns in the same order as the SELECT and the enum below.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SupplierId, ProductId, VarietyId, ProductDescription}
        End Function

    End Class

#End Region

#Region " Enums "
    ''' <summary>
    ''' Column positions in the DataTable from ListAsDataTable. For example, ProductDescription = 3
    ''' is the fourth selected column, so changing the SELECT order requires renumbering here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        SupplierId = 0
        ProductId = 1
        VarietyId = 2
        ProductDescription = 3
    End Enum

#End Region

    ''' <summary>
    ''' A member named "VarietyId" yields "VarietyId"; any name outside the four listed throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "ProductDescription"
                Return FieldNames.ProductDescription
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

    ''' <summary>
    ''' Ordering and grouping stay empty strings. The WHERE text comes from filterArgs, which is
    ''' also handed to CreateCommand, and the command is disposed before the filled table is
    ''' returned.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereStr As String
        Dim orderByStr As String = String.Empty
        Dim groupByStr As String = String.Empty
        Dim result As DataTable
        Dim sqlCommandStr As String
        sqlCommandStr = "SELECT " & _
            " dbo.vw_SupplierProducts.SupplierId" & _
            ", dbo.vw_SupplierProducts.ProductId" & _
            ", dbo.vw_SupplierProducts.VarietyId" & _
            ", dbo.vw_SupplierProducts.ProductDescription" & _
            " FROM dbo.vw_SupplierProducts"
        ' Computed before the Try, so errors here are not rewrapped by the Catch below.
        whereStr = CreateWhereFromArrayList(filterArgs)
        Try
            Using dCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                  mdbTransaction,
                                                                  filterArgs,
                                                                  sqlCommandStr,
                                                                  whereStr,
                                                                  orderByStr,
                                                                  groupByStr)
                result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs,
                                                          mdbTransaction,
                                                          dCmd)
            End Using
            Return result
        Catch ex As Exception
            ' Callers get a plain Exception holding only the original message, without its type or
            ' inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
