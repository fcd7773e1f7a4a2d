' Reads the vw_PalletExcludedMarkets view, where each row pairs a pallet id and number with one
' market description. Queries run under the system arguments and transaction given at
' construction. ListAsDataTable turns filter conditions, set through the nested FilterArguments
' class, into a where clause and runs the select through the Core data helpers. The two
' pallet-summary methods instead query the Pallet table and fold each pallet's excluded markets
' into one comma-separated string. FieldNames and ListAsDataTableColumnIndex give the column names
' and their positions, and the two lookup methods map caller names onto those columns.
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> _
Public Class vw_PalletExcludedMarkets

#Region "Construction and Destruction"

    ''' <summary>
    ''' Both are passed to every Core data call, so every query here shares the caller's arguments
    ''' and transaction.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region "Attributes"

    Public Const TABLE_NAME As String = "vw_PalletExcludedMarkets"

#End Region

#Region " Properties "

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Only the three view columns are accepted. Any other member name throws
    ''' NotSupportedException, so a filter on an unknown property fails before any SQL is built.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return "PalletId"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "MarketDescription"
                Return "MarketDescription"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' No group-by or order-by is set, so rows come back in whatever order the database returns
    ''' them. On failure, callers get a plain Exception that carries only the original message.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        Dim groupByClause As String = String.Empty
        Dim orderByClause As String = String.Empty
        Dim dt As DataTable
        Dim sql As String = "SELECT  dbo.vw_PalletExcludedMarkets.PalletId, dbo.vw_PalletExcludedMarkets.PalletNumber, dbo.vw_PalletExcludedMarkets.MarketDescription FROM dbo.vw_PalletExcludedMarkets"

        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, groupByClause, orderByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ExcludedMarketStringForPallets(ByVal palletIds As List(Of Integer)) As DataTable
        ' FOR XML PATH('') joins ", " plus each description into one string per pallet, and
        ' SUBSTRING from position 2 drops the leading comma. For example, markets A and B give ",
        ' A, B", which becomes " A, B", keeping a leading space. A pallet with no excluded markets
        ' gets NULL.
        Dim sql As String = "SELECT PalletId, (SELECT SUBSTRING((SELECT ', ' + PEM.MarketDescription FROM vw_PalletExcludedMarkets AS PEM WHERE PEM.PalletId = dbo.Pallet.PalletId FOR XML PATH('')),2,200000)) AS [Excluded Markets] FROM dbo.Pallet"
        ' The ids are written straight into the SQL, so {3, 7} gives " WHERE PalletId IN (3,7)".
        ' Callers must pass at least one id, because an empty list leaves the IN list empty.
        Dim whereClause As String = String.Format(" WHERE PalletId IN ({0})", String.Join(",", palletIds.ToArray()))

        Try
            Dim dt As DataTable
            ' No filter arguments are passed because the where clause is already complete, and the
            ' empty string fills the group-by slot.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, Nothing, sql, whereClause, "")
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ExcludedMarketCodesStringForPallets(ByVal palletIds As List(Of Integer)) As DataTable
        ' This is the same query as ExcludedMarketStringForPallets, but it joins MarketCode
        ' values. The result column keeps the name [Excluded Markets].
        Dim sql As String = "SELECT PalletId, (SELECT SUBSTRING((SELECT ', ' + PEM.MarketCode FROM vw_PalletExcludedMarkets AS PEM WHERE PEM.PalletId = dbo.Pallet.PalletId FOR XML PATH('')),2,200000)) AS [Excluded Markets] FROM dbo.Pallet"
        Dim whereClause As String = String.Format(" WHERE PalletId IN ({0})", String.Join(",", palletIds.ToArray()))

        Try
            Dim dt As DataTable
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, Nothing, sql, whereClause, "")
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Three spellings of the market name all map to MarketDescription, and GraderId maps to
    ''' itself. Names that are not recognised are left out of the result. Passing the same
    ''' recognised name twice makes Dictionary.Add throw.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnames As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim lookup As New Dictionary(Of String, String)
        For Each fieldname As String In fieldnames
            Select Case fieldname
                Case "Market", "Market Description", "MarketDescription"
                    lookup.Add(fieldname, "MarketDescription")
                Case "GraderId"
                    lookup.Add(fieldname, "GraderId")
            End Select
        Next
        Return lookup
    End Function

    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Tuple(Of String, String, Type)
        ' The caller's key name is always tied to this view's PalletId column, typed as Integer.
        Return New Tuple(Of String, String, Type)(keyFieldName, "PalletId", GetType(Integer))
    End Function

#End Region 'Methods

    ''' <summary>
    ''' Each property records a condition on the matching view column, using arithOperator, which
    ''' defaults to "=". Getters return 0 or "" when no condition has been read back.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")> _
        <RadPropertyKey("vw_PalletExcludedMarkets", "PalletId")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletExcludedMarkets.TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletExcludedMarkets.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This targets the same PalletId column as PalletId but takes a whole list under
                ' the name "PalletIds", so several pallets can be matched at once. It can only be
                ' set.
                SetFilter(vw_PalletExcludedMarkets.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletExcludedMarkets.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletExcludedMarkets.TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletExcludedMarkets.TABLE_NAME, "MarketDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletExcludedMarkets.TABLE_NAME, "MarketDescription", DbType.String, value, arithOperator)
            End Set
        End Property
    End Class

    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const MarketDescription As String = "MarketDescription"
        ''' <summary>
        ''' It selects the same three columns as ListAsDataTable, without the schema-qualified
        ''' names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, MarketDescription FROM dbo.vw_PalletExcludedMarkets"

        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, MarketDescription}
        End Function
    End Class

    ''' <summary>
    ''' These values match the column order of the SELECT in ListAsDataTable. If that select is
    ''' reordered, these indexes must change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        PalletNumber = 1
        MarketDescription = 2
    End Enum

End Class
