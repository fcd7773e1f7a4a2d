' Gives read-only, filterable access to three database views: packrun summary rows, pallets tipped
' on a packrun, and the markets available to each pallet. Each view class is built with the
' caller's system arguments and transaction, which it keeps for its lifetime. Its ListAsDataTable
' method turns a filter object into WHERE text, builds a command around a fixed SELECT, and
' returns the DataTable from ExecuteDataTable. The nested FilterArguments class records per-column
' conditions through its base class. FieldNames holds the column names shared by filters and
' queries, ListAsDataTableColumnIndex gives each column's position, and GetPropertysFieldName maps
' member names to columns.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ServiceModel
Imports Microsoft.Practices.EnterpriseLibrary.Data


#Region " vw_PackrunSummaryData "

''' <summary>
''' Wraps the view dbo.vw_PackrunSummaryData, whose columns are a packrun, quantity, weight, TCEs,
''' product and pallet. An instance is tied to one system-arguments object and one transaction, and
''' every query it runs passes that same pair to the data helpers.
''' </summary>
<DataContractAttribute()> _
Public Class vw_PackrunSummaryData

    'The private variables used to contain the DataContract data.
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set once in the constructor and passed unchanged to CreateCommand and ExecuteDataTable, so
    ''' every query runs under the transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Maps a member to the view column used in filter expressions by looking only at
    ''' MemberInfo.Name, so any member kind with a listed name resolves the same way. The match is
    ''' on exact text: 'TcEs' gives the column 'TCEs', and 'PalletId' gives 'PalletID'.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Weight"
                Return FieldNames.Weight
            Case "TcEs"
                Return FieldNames.TcEs
            Case "ProductId"
                Return FieldNames.ProductId
            Case "PalletId"
                Return FieldNames.PalletId
            ' A member without a column here, such as TableName or ToString, throws instead of
            ' being skipped, so a caller building an expression learns at once that it cannot
            ' filter on that member.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime type name, e.g. 'vw_PackrunSummaryData', rather than any row data; a
    ''' derived class would report its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' The same text keys every SetFilter and GetFilterValue call and both attributes in
    ''' FilterArguments. The SELECT below spells the view separately with its dbo schema, so
    ''' renaming the view means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunSummaryData"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the view query with the conditions held in filterArgs and returns the result as a
    ''' DataTable. The same filterArgs object feeds both the WHERE text and CreateCommand.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both stay empty for this view, so the command is given no ORDER BY or GROUP BY text of
        ' its own.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' Built before the command so it can be handed to CreateCommand as finished text, together
        ' with filterArgs itself.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The columns here are PackrunId, Quantity, Weight, TCEs, ProductId and PalletID, in the
        ' same order as FieldNames.ToArray and ListAsDataTableColumnIndex. Adding or moving a
        ' column means changing all three together; otherwise an index read, such as column 3 for
        ' TCEs, picks the wrong field.
        Const selectCmd As String = "SELECT  dbo.vw_PackrunSummaryData.PackrunId, dbo.vw_PackrunSummaryData.Quantity, dbo.vw_PackrunSummaryData.Weight, dbo.vw_PackrunSummaryData.TCEs, " & _
"dbo.vw_PackrunSummaryData.ProductId, dbo.vw_PackrunSummaryData.PalletID FROM dbo.vw_PackrunSummaryData"


        Try


            ' The Using block disposes the command even though Return leaves from inside it, after
            ' ExecuteDataTable has produced the table.
            Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, whereClause, orderBy, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            ' Rewrapping keeps only the message. Callers get a plain System.Exception with no
            ' inner exception and a new stack trace, so a Catch on a specific type such as
            ' SqlException will not match here.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region " Construction "


    ''' <summary>
    ''' Both arguments are stored as given and used by every later ListAsDataTable call on this
    ''' instance; nothing is opened or queried here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region 'Construction

#Region " FilterArguments "

    ''' <summary>
    ''' Holds the conditions for this view. Each property writes through SetFilter and reads through
    ''' GetFilterValue on the base class, keyed by TABLE_NAME and the matching FieldNames constant.
    ''' The optional arithOperator is '=' when omitted; for example, setting Quantity("&gt;=") = 10
    ''' passes '&gt;=' and 10 to SetFilter for the Quantity column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region " PackrunId "

        ''' <summary>
        ''' The RadPropertyKey attribute tags the property with the view name and column constant,
        ''' the same key its accessors pass to the base class.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PackrunId)>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The getter reads back the value stored under the same table/column key that the
                ' setter writes; the arithOperator argument plays no part in the read.
                Return GetFilterValue(Of Int32)(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Multi-value form of PackrunId. It targets the same column but hands SetFilter the whole
        ''' list, plus the name 'PackrunIds' twice. It has no getter, so the list can be set but not
        ''' read back through this class.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

#End Region 'PackrunId

#Region " Quantity "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.Quantity)>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region 'Quantity

#Region " Weight "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.Weight)>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Weight and TcEs have no list form, unlike the id columns; only a single value
                ' with one operator can be set per call.
                Return GetFilterValue(Of Decimal)(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

#End Region 'Weight

#Region " TcEs "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.TcEs)>
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.TcEs, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

#End Region 'TCEs

#Region " ProductId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.ProductId)>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

#End Region 'ProductId

#Region " PalletId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PalletId)>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunSummaryData.TABLE_NAME, vw_PackrunSummaryData.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

#End Region 'PalletId


    End Class 'FilterArguments

#End Region 'FilterArguments

#Region " FieldNames "

    ''' <summary>
    ''' Column names as the view spells them, used for filter keys, GetPropertysFieldName results
    ''' and ToArray. The text keeps the view's capitals, 'TCEs' and 'PalletID', which differ from
    ''' the property names TcEs and PalletId.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const TcEs As String = "TCEs"
        Public Const ProductId As String = "ProductId"
        Public Const PalletId As String = "PalletID"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as the SELECT and
        ''' ListAsDataTableColumnIndex, so a caller may change its copy without affecting later
        ''' calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, Quantity, Weight, TcEs, ProductId, PalletId}
        End Function

        ''' <summary>
        ''' An unfiltered SELECT over the same six columns, with unqualified names and no WHERE,
        ''' ORDER BY or GROUP BY text.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackrunId, Quantity, Weight, TCEs, ProductId, PalletID FROM dbo.vw_PackrunSummaryData"

    End Class 'FieldNames

#End Region 'FieldNames

#Region " ListAsDataTableColumnIndex "

    ''' <summary>
    ''' Zero-based column positions in the DataTable from ListAsDataTable, valid only while the
    ''' SELECT keeps its order; e.g. row(ListAsDataTableColumnIndex.ProductId) reads column 4.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        Quantity = 1
        Weight = 2
        TcEs = 3
        ProductId = 4
        PalletId = 5
    End Enum

#End Region 'ListAsDataTableColumnIndex

End Class 'vw_PackrunSummaryData
#End Region 'vw_PackrunSummaryData

#Region " vw_PackrunTippedPallets "

''' <summary>
''' Wraps dbo.vw_PackrunTippedPallets, whose columns are a packrun, pallet, pallet number, inwards
''' receipt, purchase order, product code and price. Construction and query flow are the same as in
''' vw_PackrunSummaryData; only the view name and columns differ.
''' </summary>
<DataContractAttribute()> _
Public Class vw_PackrunTippedPallets

    'The private variables used to contain the DataContract data.
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Seven member names map to seven columns with identical spelling, so the lookup only checks
    ''' that the name is one of them. Any other name, such as 'TableName', throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "PurchaseOrderId"
                Return FieldNames.PurchaseOrderId
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "Price"
                Return FieldNames.Price
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public Const TABLE_NAME As String = "vw_PackrunTippedPallets"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Follows the same order of steps as the other views: WHERE text from filterArgs, then a
    ''' command around the fixed SELECT with empty ordering and grouping, then the DataTable from
    ''' ExecuteDataTable.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The seven columns follow the order of ListAsDataTableColumnIndex, so Price lands at
        ' index 6; keep FieldNames.ToArray in step with any change.
        Const selectCmd As String = "SELECT  dbo.vw_PackrunTippedPallets.PackrunId, dbo.vw_PackrunTippedPallets.PalletId, dbo.vw_PackrunTippedPallets.PalletNumber, " & _
"dbo.vw_PackrunTippedPallets.InwardsReceiptId, dbo.vw_PackrunTippedPallets.PurchaseOrderId, dbo.vw_PackrunTippedPallets.ProductCode, dbo.vw_PackrunTippedPallets.Price FROM " & _
"dbo.vw_PackrunTippedPallets"


        Try


            Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, whereClause, orderBy, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            ' As in the other views, only the message survives; the original exception type, stack
            ' and inner details are dropped.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region " Construction "


    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region 'Construction

#Region " FilterArguments "

    ''' <summary>
    ''' Id columns have both a single-value property and a write-only list property. PalletNumber,
    ''' ProductCode and Price accept only a single value per operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region " PackrunId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PackrunId)>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

#End Region 'PackrunId

#Region " PalletId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletId)>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

#End Region 'PalletId

#Region " PalletNumber "

        ''' <summary>
        ''' PalletNumber is a String property passed with DbType.String, unlike PalletId, which is
        ''' an Int32 passed with DbType.Int32.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletNumber)>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region 'PalletNumber

#Region " InwardsReceiptId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.InwardsReceiptId)>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

#End Region 'InwardsReceiptId

#Region " PurchaseOrderId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PurchaseOrderId)>
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PurchaseOrderId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

#End Region 'PurchaseOrderId

#Region " ProductCode "

        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.ProductCode)>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region 'ProductCode

#Region " Price "

        ''' <summary>
        ''' Price uses Decimal with DbType.Decimal and has no list form.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.Price)>
        Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.Price, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_PackrunTippedPallets.TABLE_NAME, vw_PackrunTippedPallets.FieldNames.Price, DbType.Decimal, value, arithOperator)
            End Set
        End Property

#End Region 'Price


    End Class 'FilterArguments

#End Region 'FilterArguments

#Region " FieldNames "

    ''' <summary>
    ''' Each constant here equals its property name letter for letter, so GetPropertysFieldName
    ''' returns the same text it receives, e.g. 'InwardsReceiptId' gives 'InwardsReceiptId'.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const ProductCode As String = "ProductCode"
        Public Const Price As String = "Price"

        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, PalletId, PalletNumber, InwardsReceiptId, PurchaseOrderId, ProductCode, Price}
        End Function

        ''' <summary>
        ''' Same columns and order as the SELECT in ListAsDataTable, but with unqualified names and
        ''' no filtering.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackrunId, PalletId, PalletNumber, InwardsReceiptId, PurchaseOrderId, ProductCode, Price FROM dbo.vw_PackrunTippedPallets"

    End Class 'FieldNames

#End Region 'FieldNames

#Region " ListAsDataTableColumnIndex "

    ''' <summary>
    ''' Indexes 0 to 6 for the seven columns, e.g. ProductCode at 5; valid only while the SELECT
    ''' order is unchanged.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        PalletId = 1
        PalletNumber = 2
        InwardsReceiptId = 3
        PurchaseOrderId = 4
        ProductCode = 5
        Price = 6
    End Enum

#End Region 'ListAsDataTableColumnIndex

End Class 'vw_PackrunTippedPallets
#End Region 'vw_PackrunTippedPallets

#Region " vw_PalletAvailableMarkets "

''' <summary>
''' Wraps dbo.vw_PalletAvailableMarkets, which pairs a pallet with a market's id, code and
''' description. It is built and queried like the two view classes above.
''' </summary>
<DataContractAttribute()> _
Public Class vw_PalletAvailableMarkets

    'The private variables used to contain the DataContract data.
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Only the four view columns resolve; a filter on any other member name stops with
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "MarketId"
                Return FieldNames.MarketId
            Case "MarketCode"
                Return FieldNames.MarketCode
            Case "MarketDescription"
                Return FieldNames.MarketDescription
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public Const TABLE_NAME As String = "vw_PalletAvailableMarkets"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' For a filterArgs holding PalletId = 7, the WHERE text and filterArgs both go to
    ''' CreateCommand. The resulting command then runs through ExecuteDataTable under the stored
    ''' transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Four columns, PalletId through MarketDescription, in the order that
        ' ListAsDataTableColumnIndex and FieldNames.ToArray expect.
        Const selectCmd As String = "SELECT  dbo.vw_PalletAvailableMarkets.PalletId, dbo.vw_PalletAvailableMarkets.MarketId, dbo.vw_PalletAvailableMarkets.MarketCode, " & _
"dbo.vw_PalletAvailableMarkets.MarketDescription FROM dbo.vw_PalletAvailableMarkets"


        Try


            Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, whereClause, orderBy, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region " Construction "


    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region 'Construction

#Region " FilterArguments "

    ''' <summary>
    ''' PalletId and MarketId accept single values or lists, while MarketCode and MarketDescription
    ''' are text filters that take single values only.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region " PalletId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.PalletId)>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

#End Region 'PalletId

#Region " MarketId "

        <DisplayName("False")>
        <RadPropertyKey(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketId)>
        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property MarketIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketId, DbType.Int32, value, arithOperator, "MarketIds", "MarketIds")
            End Set
        End Property

#End Region 'MarketId

#Region " MarketCode "

        ''' <summary>
        ''' The operator string is forwarded unchanged, so an argument such as '&lt;&gt;' is exactly
        ''' what SetFilter receives alongside the DbType.String value.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketCode)>
        Public Property MarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketCode, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region 'MarketCode

#Region " MarketDescription "

        <DisplayName("False")>
        <RadPropertyKey(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketDescription)>
        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletAvailableMarkets.TABLE_NAME, vw_PalletAvailableMarkets.FieldNames.MarketDescription, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region 'MarketDescription


    End Class 'FilterArguments

#End Region 'FilterArguments

#Region " FieldNames "

    ''' <summary>
    ''' The constants spell the columns exactly as the properties are named, so the name lookup is
    ''' an identity mapping for these four.
    ''' </summary>
    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        Public Const MarketId As String = "MarketId"
        Public Const MarketCode As String = "MarketCode"
        Public Const MarketDescription As String = "MarketDescription"

        Public Shared Function ToArray() As String()
            Return New String() {PalletId, MarketId, MarketCode, MarketDescription}
        End Function

        ''' <summary>
        ''' An unfiltered select over the four columns, in ToArray order.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PalletId, MarketId, MarketCode, MarketDescription FROM dbo.vw_PalletAvailableMarkets"

    End Class 'FieldNames

#End Region 'FieldNames

#Region " ListAsDataTableColumnIndex "

    ''' <summary>
    ''' Positions 0 to 3 in the returned DataTable; e.g. MarketCode is read from column 2.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        MarketId = 1
        MarketCode = 2
        MarketDescription = 3
    End Enum

#End Region 'ListAsDataTableColumnIndex

End Class 'vw_PalletAvailableMarkets
#End Region 'vw_PalletAvailableMarkets
