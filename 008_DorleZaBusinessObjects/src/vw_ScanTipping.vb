' Reads rows from the vw_ScanTipping database view and collapses them into one row per pallet,
' with pack counts and a tipped weight. A caller fills the nested FilterArguments, whose setters
' record a column, a database type, a value and an operator. ListAsDataTable turns those filters
' into a WHERE clause and runs the query with the system arguments and transaction given to the
' constructor. It then groups the rows by pallet. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName map property names to the view's column names and positions.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core

<System.Runtime.Serialization.DataContract()> _
Public Class vw_ScanTipping

#Region "Public Constants"

    Public Const TABLE_NAME As String = "vw_ScanTipping"


    ''' <summary>
    ''' Returns the database column name for a property used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim result As String
        ' Only PackStatusId maps to a differently cased column, "PackStatusID". Any other member
        ' name throws, including PalletStatusDescription, even though ListAsDataTable selects that
        ' column.
        Select Case m.Name
            Case "PalletNumber"
                result = "PalletNumber"
            Case "TippedPackrunId"
                result = "TippedPackrunId"
            Case "ProductDescription"
                result = "ProductDescription"
            Case "PalletTypeDescription"
                result = "PalletTypeDescription"
            Case "Weight"
                result = "Weight"
            Case "PackStatusId"
                result = "PackStatusID"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        Return result
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "List As DataTable"
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim theBaseSelect As String
        Dim theWhere As String
        Dim queryOrderBy As String = String.Empty
        Dim groupBy As String = String.Empty


        theBaseSelect = "SELECT " _
                & " dbo.vw_ScanTipping.PalletNumber," _
                & " dbo.vw_ScanTipping.TippedPackrunId," _
                & " dbo.vw_ScanTipping.ProductDescription," _
                & " dbo.vw_ScanTipping.PalletTypeDescription," _
                & " dbo.vw_ScanTipping.Weight," _
                & " dbo.vw_ScanTipping.PackStatusID," _
                & " dbo.vw_ScanTipping.PalletStatusDescription" _
                & " FROM dbo.vw_ScanTipping"
        ' The WHERE text is built from filterArgs, and filterArgs is also passed to CreateCommand
        ' together with the empty order-by and group-by strings.
        theWhere = Data.CreateWhereFromArrayList(filterArgs)


        Try
            Dim dt As DataTable
            ' The Using block disposes the command once the table has been filled. The DataTable
            ' itself is kept.
            Using theSelectQuery As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, theBaseSelect, theWhere, queryOrderBy, groupBy)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, theSelectQuery)
            End Using

            'Add extra columns
            dt.Columns.Add(New DataColumn("TotalPacks", GetType(Int32)))
            ' Both count columns are added before Clone, so the grouped table dt2 inherits them.
            ' Their values in the source rows stay empty.
            dt.Columns.Add(New DataColumn("TippedPacks", GetType(Int32)))

            'Group pallets
            Dim dt2 = dt.Clone()
            ' Groups on the PalletNumber value, and dt2 rows follow the order in which each pallet
            ' first appears. For example, a pallet with three rows, two of them with PackStatusID
            ' 7 and weights 10 and 12.5, yields TotalPacks 3, TippedPacks 2 and Weight 22.5.
            For Each g In dt.AsEnumerable().GroupBy(Function(dr) dr("PalletNumber"))
                ' Every other column, such as TippedPackrunId or ProductDescription, is copied
                ' from the first row of the group only. The row is loaded with its changes
                ' accepted.
                Dim dr3 = dt2.LoadDataRow(g.First().ItemArray, True)
                dr3("TotalPacks") = g.Count()
                ' Counts only the rows whose PackStatusID is 7. TotalPacks counts every row of the
                ' pallet.
                dr3("TippedPacks") = g.Where(Function(dr) dr.NzInt("PackStatusID") = 7).Count()
                ' Overwrites the copied first-row weight with the sum over the status-7 rows only,
                ' so a pallet with no such rows gets a weight of 0.
                dr3("Weight") = g.Where(Function(dr) dr.NzInt("PackStatusID") = 7).Sum(Function(dr) dr.NzDec("Weight"))
            Next

            Return dt2
        Catch ex As Exception
            ' Callers receive a plain Exception carrying just the message text. The original
            ' exception type and its stack trace are not kept.
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region

#Region "Constructor"


    ''' <summary>
    ''' Both values are stored and passed to every Data call made by ListAsDataTable.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "Filter arguments should NOT be used in 'Business' code"
    ''' <summary>
    ''' Each getter returns the stored filter value for its column, or a default when none is set.
    ''' Each setter records the value with the given operator, which defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Constructor"

        Sub New()
            MyBase.New()
        End Sub

#End Region

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "PalletNumber")>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "TippedPackrunId")>
        Public Property TippedPackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TippedPackrunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only, so the list cannot be read back. It records a filter on the same
        ''' TippedPackrunId column, passing "TippedPackrunIds" as the two extra arguments.
        ''' </summary>
        Public WriteOnly Property TippedPackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrunIds", "TippedPackrunIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ProductDescription")>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "PalletTypeDescription")>
        Public Property PalletTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "Weight")>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter key is "PackStatusID", matching the view column's casing, not the property
        ''' name.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PackStatusID")>
        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like TippedPackrunIds, this sets a list filter on the single PackStatusID column.
        ''' </summary>
        Public WriteOnly Property PackStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property

    End Class
#End Region

    ''' <summary>
    ''' These are the column names of six view columns; the casing of PackStatusID matters.
    ''' OpenRecordSelect and ToArray both leave out PalletStatusDescription.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletNumber As String = "PalletNumber"
        Public Const TippedPackrunId As String = "TippedPackrunId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const Weight As String = "Weight"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const OpenRecordSelect As String = "SELECT " _
                & " PalletNumber," _
                & " TippedPackrunId," _
                & " ProductDescription," _
                & " PalletTypeDescription," _
                & " Weight," _
                & " PackStatusID" _
                & " FROM dbo.vw_ScanTipping"

        Public Shared Function ToArray() As String()
            Return New String() {PalletNumber, TippedPackrunId, ProductDescription, PalletTypeDescription, Weight, PackStatusId}
        End Function
    End Class

    ''' <summary>
    ''' The positions match the first six columns of ListAsDataTable's select list.
    ''' PalletStatusDescription at 6 and the added TotalPacks and TippedPacks at 7 and 8 have no
    ''' entry.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletNumber = 0
        TippedPackrunId = 1
        ProductDescription = 2
        PalletTypeDescription = 3
        Weight = 4
        PackStatusId = 5
    End Enum

#Region "Instance Variables"
    ''' <summary>
    ''' Set only by the constructor and shared by every query this instance runs.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
#End Region

End Class
