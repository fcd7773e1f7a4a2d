' Queries the SQL view dbo.vw_UnPricedOrdersForPayPool for rows that can be narrowed by filters.
' FilterArguments records each condition under the view name and a column name from FieldNames.
' ListAsDataTable and AnyUnPricedOrders both pass those arguments to Torvovia.Core.Data, which
' builds the WHERE text and the command. Both methods run with the system arguments and
' transaction that the constructor stored, so the constructor must be called first.
' ListAsDataTable returns Units Instore totals per distinct combination of the other ten columns,
' and AnyUnPricedOrders only reports whether the filtered total is above zero.
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data.SqlClient



''' <summary>
''' vw_UnPricedOrdersForPayPool
''' </summary>
<DataContract>
Public Class vw_UnPricedOrdersForPayPool

#Region "Private Objects"

        ''' <summary>
        ''' Set only by the constructor and passed to every Torvovia.Core.Data call in this class.
        ''' </summary>
        Private mSysArgs As Torvovia.Interfaces.ISystemArguments
        ''' <summary>
        ''' Passed to CreateCommand and ExecuteDataTable, so both queries run inside whatever
        ''' transaction the caller supplied when constructing the object.
        ''' </summary>
        Private mdbTransaction As System.Data.Common.DbTransaction
#End Region

#Region "Public Constants"

    ''' <summary>
    ''' Sql Table Name
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_UnPricedOrdersForPayPool"
#End Region

#Region "Property Mapping Methods"

    ''' <summary>
    ''' Gets the target fieldname for a class property
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Maps a property name to its real view column, which does not always match the property
        ' name. UnitsInstore maps to "Units Instore" with a space, and PaymentRunId and OrderId
        ' map to the upper-case "ID" spellings.
        Select Case m.Name
            Case "UnitsInstore"
                Return FieldNames.UnitsInstore
            Case "PaymentRunId"
                Return FieldNames.PaymentRunId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "GrowingRegionId"
                Return FieldNames.GrowingRegionId
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "OrderId"
                Return FieldNames.OrderId
            Case "PalletId"
                Return FieldNames.PalletId
            Case Else
                ' Any other member falls through to this exception, including TableName and the
                ' list-valued properties such as PaymentRunIds.
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Strongly Typed Filters"

    ''' <summary>
    ''' Each property stores its condition in the base class, keyed by TABLE_NAME and a FieldNames
    ''' column, together with the operator argument, which defaults to "=". A getter reads back the
    ''' stored value for that same key.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Units Instore
        ''' </summary>
    <DisplayName("False")>
    <RadPropertyKey(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.UnitsInstore)>
    Public Property UnitsInstore(Optional ByVal arithOperator As String = "=") As Integer
        Get
            ' 0 is the fallback passed to GetFilterValue, so a result of 0 does not by itself show
            ' whether a filter was set.
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.UnitsInstore, 0)
        End Get
        Set(ByVal Value As Integer)
            ' The value is typed as DbType.Int32 so the base class can bind it as an integer
            ' parameter.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.UnitsInstore, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' PaymentRunID
    ''' </summary>
    Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PaymentRunId, 0)
        End Get
        Set(ByVal Value As Integer)
            ' Uses the same PaymentRunID key that the getter above reads back.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PaymentRunId, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' IN Search for PaymentRunId
    ''' </summary>
    Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set (ByVal Value As List(Of Integer))
            ' Targets the same PaymentRunID column as the scalar property but passes a list and
            ' the extra name "PaymentRunIds" twice. It is write-only, so the list cannot be read
            ' back through this class.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PaymentRunId, System.Data.DbType.Int32, Value, arithOperator, "PaymentRunIds", "PaymentRunIds")
        End Set
    End Property

    ''' <summary>
    ''' VarietyId
    ''' </summary>
    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.VarietyId, 0)
        End Get
        Set(ByVal Value As Integer)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.VarietyId, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' IN Search for VarietyId
    ''' </summary>
    Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set (ByVal Value As List(Of Integer))
            ' Same list pattern as PaymentRunIds, aimed at the VarietyId column.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.VarietyId, System.Data.DbType.Int32, Value, arithOperator, "VarietyIds", "VarietyIds")
        End Set
    End Property

    ''' <summary>
    ''' SupplierId
    ''' </summary>
    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.SupplierId, 0)
        End Get
        Set(ByVal Value As Integer)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.SupplierId, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' IN Search for SupplierId
    ''' </summary>
    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set (ByVal Value As List(Of Integer))
            ' Same list pattern, aimed at SupplierId.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.SupplierId, System.Data.DbType.Int32, Value, arithOperator, "SupplierIds", "SupplierIds")
        End Set
    End Property

    ''' <summary>
    ''' GrowingRegionId
    ''' </summary>
    Public Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.GrowingRegionId, 0)
        End Get
        Set(ByVal Value As Integer)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.GrowingRegionId, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' IN Search for GrowingRegionId
    ''' </summary>
    Public WriteOnly Property GrowingRegionIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set (ByVal Value As List(Of Integer))
            ' Same list pattern, aimed at GrowingRegionId.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.GrowingRegionId, System.Data.DbType.Int32, Value, arithOperator, "GrowingRegionIds", "GrowingRegionIds")
        End Set
    End Property

    ''' <summary>
    ''' OrderNumber
    ''' </summary>
    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            ' Text filters fall back to "" instead of 0 when read.
            Return GetFilterValue(Of String)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.OrderNumber, "")
        End Get
        Set(ByVal Value As String)
            ' Text filters are typed as DbType.String rather than Int32.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.OrderNumber, System.Data.DbType.String, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' PalletNumber
    ''' </summary>
    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PalletNumber, "")
        End Get
        Set(ByVal Value As String)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PalletNumber, System.Data.DbType.String, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' SupplierCode
    ''' </summary>
    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.SupplierCode, "")
        End Get
        Set(ByVal Value As String)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.SupplierCode, System.Data.DbType.String, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' ProductDescription
    ''' </summary>
    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.ProductDescription, "")
        End Get
        Set(ByVal Value As String)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.ProductDescription, System.Data.DbType.String, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' OrderID
    ''' </summary>
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.OrderId, 0)
        End Get
        Set(ByVal Value As Integer)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.OrderId, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' IN Search for OrderId
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set (ByVal Value As List(Of Integer))
            ' Same list pattern, aimed at the OrderID column, whose name differs in case from the
            ' property.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.OrderId, System.Data.DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
        End Set
    End Property

    ''' <summary>
    ''' PalletId
    ''' </summary>
    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PalletId, 0)
        End Get
        Set(ByVal Value As Integer)
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PalletId, System.Data.DbType.Int32, Value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' IN Search for PalletId
    ''' </summary>
    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set (ByVal Value As List(Of Integer))
            ' Same list pattern, aimed at PalletId.
            SetFilter(vw_UnPricedOrdersForPayPool.TABLE_NAME, vw_UnPricedOrdersForPayPool.FieldNames.PalletId, System.Data.DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
        End Set
    End Property

    End Class
#End Region

#Region "Overrides"

    ''' <summary>
    '''  Override the ToString method
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Returns the class name only, regardless of the loaded data or filters.
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Sql Table Name
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Returns the unqualified view name used as the filter key, while the SQL in this
            ' class uses the dbo-qualified name.
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region "Base Loader"
    ''' <summary>
    ''' Loads a list of items from vw_UnPricedOrdersForPayPool into a DataTable
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        ' Four SQL parts are handed to CreateCommand separately. OrderBySql is never filled in
        ' this method, so row order is left to the database.
        Dim SelectSql As String = string.Empty
        Dim WhereSql As String = String.Empty
        Dim OrderBySql As String = String.Empty
        Dim GroupBySql As String = String.Empty

        ' Begin SelectSql
        SelectSql &= "SELECT  " & _
            "dbo.vw_UnPricedOrdersForPayPool.[Units Instore], " & _
            "dbo.vw_UnPricedOrdersForPayPool.PaymentRunID, " & _
            "dbo.vw_UnPricedOrdersForPayPool.VarietyId, " & _
            "dbo.vw_UnPricedOrdersForPayPool.SupplierId, " & _
            "dbo.vw_UnPricedOrdersForPayPool.GrowingRegionId, " & _
            "dbo.vw_UnPricedOrdersForPayPool.OrderNumber, " & _
            "dbo.vw_UnPricedOrdersForPayPool.PalletNumber, " & _
            "dbo.vw_UnPricedOrdersForPayPool.SupplierCode, " & _
            "dbo.vw_UnPricedOrdersForPayPool.ProductDescription, " & _
            "dbo.vw_UnPricedOrdersForPayPool.OrderID, " & _
            "dbo.vw_UnPricedOrdersForPayPool.PalletId" & _
            " FROM dbo.vw_UnPricedOrdersForPayPool"

        ' Begin WhereSql
        WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        'Begin group by 

        SelectSql = "SELECT  " & _
            "SUM([Units Instore]) AS [Units Instore], " & _
            "PaymentRunID, " & _
            "VarietyId, " & _
            "SupplierId, " & _
            "GrowingRegionId, " & _
            "OrderNumber, " & _
            "PalletNumber, " & _
            "SupplierCode, " & _
            "ProductDescription, " & _
            "OrderID, " & _
            "PalletId" & _
            " FROM dbo.vw_UnPricedOrdersForPayPool"

        ' The first SELECT built above is overwritten before use, so only the summed select
        ' reaches the command. Every selected column except Units Instore is grouped here, so rows
        ' that agree on the other ten values merge into one. For example, two rows for the same
        ' pallet and order with 5 and 7 units come back as one row with 12.
        GroupBySql = "GROUP BY  " & _
            "PaymentRunID, " & _
            "VarietyId, " & _
            "SupplierId, " & _
            "GrowingRegionId, " & _
            "OrderNumber, " & _
            "PalletNumber, " & _
            "SupplierCode, " & _
            "ProductDescription, " & _
            "OrderID, " & _
            "PalletId"
        ' Any failure in building or running the command is caught below.
        Try
            ' The filter arguments are passed along with the WHERE text, presumably so their
            ' values can be bound to the command.
            Using Command = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SelectSql, WhereSql, OrderBySql, GroupBySql)
                ' The DataTable is returned from inside the Using block, so the command is
                ' disposed after the query has run. The columns arrive in the order given by
                ' ListAsDataTableColumnIndex.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, Command)
            End Using
        Catch ex As Exception
            ' Only the message is carried over, so callers receive a plain Exception without the
            ' original exception type or inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    
    ''' <summary>
    '''  Creates the object for the given system arguments and transaction
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        ' Both values are stored without checks. Each query later passes them straight to the data
        ' helpers.
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#End Region

    ''' <summary>
    ''' Checks whether any unpriced orders match the filter
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Function AnyUnPricedOrders(filterArgs As IFilterArguments) As Boolean

        ' Only SelectSql and WhereSql are filled here. OrderBySql and GroupBySql stay empty, so
        ' the query returns a single scalar.
        Dim SelectSql As String = string.Empty
        Dim WhereSql As String = String.Empty
        Dim OrderBySql As String = String.Empty
        Dim GroupBySql As String = String.Empty

        ' Begin SelectSql
        SelectSql = "SELECT Isnull(Sum([Units Instore]),0) " & _
            " FROM dbo.vw_UnPricedOrdersForPayPool"

        ' Begin WhereSql
        WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' ISNULL turns the SUM of zero matching rows into 0, so an empty match gives False instead
        ' of a null scalar.
        Try
            ' Built the same way as in ListAsDataTable, so the transaction reaches the query
            ' through this command.
            Using Command = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SelectSql, WhereSql, OrderBySql, GroupBySql)
                ' The result depends on units, not row count. Matching rows with 3 and 0 units
                ' give 3 > 0 and return True, while matching rows whose units are all 0 return
                ' False. The 0 argument is the fallback passed to ExecuteScalar.
                Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, Command, 0) > 0
            End Using
        Catch ex As Exception
            ' Rethrown in the same way as in ListAsDataTable, keeping only the message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Holds the exact view column names. These strings are the keys shared by
    ''' GetPropertysFieldName and every FilterArguments property, so renaming one must change all of
    ''' its uses together.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Units Instore
        ''' </summary>
        Public Const UnitsInstore As String = "Units Instore"

        ''' <summary>
        ''' PaymentRunID
        ''' </summary>
        Public Const PaymentRunId As String = "PaymentRunID"

        ''' <summary>
        ''' VarietyId
        ''' </summary>
        Public Const VarietyId As String = "VarietyId"

        ''' <summary>
        ''' SupplierId
        ''' </summary>
        Public Const SupplierId As String = "SupplierId"

        ''' <summary>
        ''' GrowingRegionId
        ''' </summary>
        Public Const GrowingRegionId As String = "GrowingRegionId"

        ''' <summary>
        ''' OrderNumber
        ''' </summary>
        Public Const OrderNumber As String = "OrderNumber"

        ''' <summary>
        ''' PalletNumber
        ''' </summary>
        Public Const PalletNumber As String = "PalletNumber"

        ''' <summary>
        ''' SupplierCode
        ''' </summary>
        Public Const SupplierCode As String = "SupplierCode"

        ''' <summary>
        ''' ProductDescription
        ''' </summary>
        Public Const ProductDescription As String = "ProductDescription"

        ''' <summary>
        ''' OrderID
        ''' </summary>
        Public Const OrderId As String = "OrderID"

        ''' <summary>
        ''' PalletId
        ''' </summary>
        Public Const PalletId As String = "PalletId"


            ''' <summary>
            ''' Lists the same eleven columns in the same order as ToArray and
            ''' ListAsDataTableColumnIndex.
            ''' </summary>
            Public Const OpenRecordSelect As String = _
                "SELECT  " & _
                 "Units Instore, " & _
                 "PaymentRunID, " & _
                 "VarietyId, " & _
                 "SupplierId, " & _
                 "GrowingRegionId, " & _
                 "OrderNumber, " & _
                 "PalletNumber, " & _
                 "SupplierCode, " & _
                 "ProductDescription, " & _
                 "OrderID, " & _
                 "PalletId " & _
                 "FROM dbo.vw_UnPricedOrdersForPayPool"

        ''' <summary>
        ''' Returns the eleven column names in the SELECT order that ListAsDataTable uses, so an
        ''' array position matches the enum value for that column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {UnitsInstore, PaymentRunId, VarietyId, SupplierId, GrowingRegionId, OrderNumber, PalletNumber, SupplierCode, ProductDescription, OrderId, PalletId}
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.OrderId) reads column 9, OrderID, and index 0 holds the
    ''' summed Units Instore, not a single row's value.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
    '''<summary>UnitsInstore</summary>
    UnitsInstore = 0
    '''<summary>PaymentRunId</summary>
    PaymentRunId = 1
    '''<summary>VarietyId</summary>
    VarietyId = 2
    '''<summary>SupplierId</summary>
    SupplierId = 3
    '''<summary>GrowingRegionId</summary>
    GrowingRegionId = 4
    '''<summary>OrderNumber</summary>
    OrderNumber = 5
    '''<summary>PalletNumber</summary>
    PalletNumber = 6
    '''<summary>SupplierCode</summary>
    SupplierCode = 7
    '''<summary>ProductDescription</summary>
    ProductDescription = 8
    '''<summary>OrderId</summary>
    OrderId = 9
    '''<summary>PalletId</summary>
    PalletId = 10
    End Enum

End Class
