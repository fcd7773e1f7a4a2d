' Queries the dbo.vw_ProductIssuePallets view into a DataTable, filtered by criteria that a caller
' sets on the nested FilterArguments. A caller builds the class with system arguments and a
' transaction, fills a FilterArguments instance through its properties, and passes it to
' ListAsDataTable. That method turns the filters into WHERE text and runs a fixed SELECT under the
' stored arguments and transaction. FieldNames holds the column-name strings that the filter
' properties and GetPropertysFieldName share, and ListAsDataTableColumnIndex gives each column's
' ordinal in the returned table.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.Common

<DataContract()> _
Public Class vw_ProductIssuePallets

    ''' <summary>
    ''' System arguments stored by the constructor and passed to both CreateCommand and
    ''' ExecuteDataTable on every query; nothing in the class reassigns them.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction stored at construction and handed to both command creation and execution, so
    ''' every query on this instance runs under the same transaction object.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' View name shared by TableName and by every filter property, which key their conditions with
    ''' it.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductIssuePallets"

    ''' <summary>
    ''' Maps a member to its view column name, and each listed name maps to an identical string: a
    ''' member named Weight returns "Weight". Any other name throws NotSupportedException instead of
    ''' yielding an unknown column. That includes ProductIssuePackId, even though ListAsDataTable
    ''' selects it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ProductIssueId" : Return "ProductIssueId"
            Case "PalletId" : Return "PalletId"
            Case "PalletNumber" : Return "PalletNumber"
            Case "ProductDescription" : Return "ProductDescription"
            Case "Quantity" : Return "Quantity"
            Case "Weight" : Return "Weight"
            Case "ProductId" : Return "ProductId"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so an instance of a derived class reports that class's name
    ''' rather than the view name.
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
    ''' Runs the view query with WHERE text derived from filterArgs. No ORDER BY or HAVING is
    ''' applied, so row order is left to the database.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Dim orderBySql As String = String.Empty
        Dim havingSql As String = String.Empty
        ' Selects eight columns: the seven in FieldNames, in the order of
        ' ListAsDataTableColumnIndex, plus ProductIssuePackId at position 7, which has no
        ' FieldNames constant or enum member.
        Dim sqlCommand As String = "SELECT  dbo.vw_ProductIssuePallets.ProductIssueId, dbo.vw_ProductIssuePallets.PalletId, dbo.vw_ProductIssuePallets.PalletNumber, dbo.vw_ProductIssuePallets.ProductDescription, dbo.vw_ProductIssuePallets.Quantity, dbo.vw_ProductIssuePallets.Weight, dbo.vw_ProductIssuePallets.ProductId, dbo.vw_ProductIssuePallets.ProductIssuePackId FROM dbo.vw_ProductIssuePallets"
        Try
            ' The Using block disposes the command as the filled table is returned.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommand, whereSql, orderBySql, havingSql)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Failures while creating or executing the command are rethrown as a plain Exception
            ' holding only the original message, so callers lose the original exception type and
            ' inner exception. Errors from building whereSql occur before the Try and pass through
            ' unchanged.
            Throw New Exception("" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only stores the arguments for later queries; nothing is validated or opened here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filters for this view. Each setter records a condition keyed by TABLE_NAME, a
    ''' FieldNames column, a DbType and the operator passed as the property argument, which defaults
    ''' to "=". For example, Quantity("&gt;") = 5 sets a filter on Quantity with operator "&gt;" and
    ''' value 5 as Int32.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Usage: filterArgs.ProductIssueId(ArithmeticOperator) = value
        ''' ProductIssueId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "ProductIssueId")>
        <DisplayName("False")>
        Public Property ProductIssueId(Optional arithOperator As String = "=") As Integer
            Get
                ' Getters ignore arithOperator, so ProductIssueId("<") reads the same stored value
                ' as ProductIssueId().
                Return GetFilterValue(Of Integer)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductIssueId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductIssueId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.ProductIssueIds = List(of resource type)
        ''' ProductIssueId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property ProductIssueIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list setter filters the same ProductIssueId column by many values at once,
                ' passing ProductIssueIds as two extra name arguments.
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductIssueId, DbType.Int32, value, arithOperator, "ProductIssueIds", "ProductIssueIds")
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.PalletId(ArithmeticOperator) = value
        ''' PalletId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "PalletId")>
        <DisplayName("False")>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.PalletId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.PalletIds = List(of resource type)
        ''' PalletId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Usage: filterArgs.PalletNumber(ArithmeticOperator) = value
        ''' PalletNumber
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "PalletNumber")>
        <DisplayName("False")>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.PalletNumber, Nothing)
            End Get
            Set(value As String)
                ' PalletNumber is sent as DbType.AnsiString, a non-Unicode string parameter, and
                ' unlike the id columns it has no list setter.
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Usage: filterArgs.ProductDescription(ArithmeticOperator) = value
        ''' ProductDescription
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "ProductDescription")>
        <DisplayName("False")>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Usage: filterArgs.Quantity(ArithmeticOperator) = value
        ''' Quantity
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "Quantity")>
        <DisplayName("False")>
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Usage: filterArgs.Weight(ArithmeticOperator) = value
        ''' Weight
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "Weight")>
        <DisplayName("False")>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.Weight, Nothing)
            End Get
            Set(value As Decimal)
                ' Weight is the only Decimal filter and is passed as DbType.Decimal.
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Usage: filterArgs.ProductId(ArithmeticOperator) = value
        ''' ProductId
        ''' </summary>
        <RadPropertyKey("vw_ProductIssuePallets", "ProductId")>
        <DisplayName("False")>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Usage: filterArgs.ProductIds = List(of resource type)
        ''' ProductId
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_ProductIssuePallets.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Column-name constants used as filter keys. Each equals a name that GetPropertysFieldName
    ''' accepts, so both must change together.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>ProductIssueId</summary>
        Public Const ProductIssueId As String = "ProductIssueId"

        ''' <summary>PalletId</summary>
        Public Const PalletId As String = "PalletId"

        ''' <summary>PalletNumber</summary>
        Public Const PalletNumber As String = "PalletNumber"

        ''' <summary>ProductDescription</summary>
        Public Const ProductDescription As String = "ProductDescription"

        ''' <summary>Quantity</summary>
        Public Const Quantity As String = "Quantity"

        ''' <summary>Weight</summary>
        Public Const Weight As String = "Weight"

        ''' <summary>ProductId</summary>
        Public Const ProductId As String = "ProductId"

        ''' <summary>FieldNames Select String for SqlCommand</summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductIssueId, PalletId, PalletNumber, ProductDescription, Quantity, Weight, ProductId FROM dbo.vw_ProductIssuePallets"

        ''' <summary>FieldNames as Array.</summary>
        Public Shared Function ToArray() As String()
            ' Lists the seven names in ListAsDataTableColumnIndex order, so ToArray()(i) names
            ' column i of the ListAsDataTable result.
            Return {ProductIssueId, PalletId, PalletNumber, ProductDescription, Quantity, Weight, ProductId}
        End Function
    End Class

    ''' <summary>
    ''' Column ordinals of the ListAsDataTable result; for example, Weight = 5 is the sixth column.
    ''' They hold only while the SELECT text keeps this column order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ProductIssueId = 0
        PalletId = 1
        PalletNumber = 2
        ProductDescription = 3
        Quantity = 4
        Weight = 5
        ProductId = 6
    End Enum
End Class
