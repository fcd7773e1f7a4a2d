' Provides read-only report queries over the database view vw_AllocationMarshallingReport. The
' nested FilterArguments class records per-column conditions. ListAsDataTable turns those
' conditions into a WHERE clause, selects all fifteen view columns ordered by pallet number and
' returns the rows as a DataTable. The system arguments and transaction given to the constructor
' are passed to every command built, so they must be supplied before ListAsDataTable is called.
' FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex describe the same column list
' in the same order, as names, as a property-to-column mapping and as positions.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' No member carries DataMember, so under data contract serialization neither private field below
''' is written out.
''' </summary>
<DataContract()> _
Public Class vw_AllocationMarshallingReport


    ''' <summary>
    ''' Set only by the constructor and handed unchanged to CreateCommand and ExecuteDataTable, so
    ''' every query from this instance shares the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed alongside mSysArgs to both data calls, so the query runs under whatever transaction
    ''' the caller supplied at construction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Used as the table key in every SetFilter, GetFilterValue, SetDateRange and RadPropertyKey
    ''' call, and it matches the view name in the SQL text; renaming one without the others would
    ''' make filters refer to a table the query does not select from.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_AllocationMarshallingReport"

    ''' <summary>
    ''' Each property stores or reads a condition through the base class, keyed by table and column
    ''' name; arithOperator defaults to OpEquals, and a getter returns the given default (0,
    ''' String.Empty, Date.MinValue or Decimal.Zero) when no value has been set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' List form of the DespatchID filter: it targets the same column as DespatchId below but
        ''' is write-only and passes two extra name arguments to SetFilter that the single-value
        ''' setter does not.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = OpEquals) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = OpEquals) As Integer
            Get
                ' Returns 0 when no DespatchID condition has been stored.
                Return GetFilterValue(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString makes the parameter non-Unicode; every text filter in this
                ' class uses it.
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                ' The column key is "PONumber", not the property name, so the lookup matches the
                ' column casing used in the SQL.
                Return GetFilterValue(TABLE_NAME, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderDate(Optional ByVal arithOperator As String = OpEquals) As Date
            Get
                ' Date.MinValue is returned when no OrderDate condition exists, so callers cannot
                ' tell an unset filter from a stored Date.MinValue.
                Return GetFilterValue(TABLE_NAME, "OrderDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on OrderDate through SetDateRange instead of a single comparison
        ''' with one operator.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        Public Property RequiredDate(Optional ByVal arithOperator As String = OpEquals) As Date
            Get
                Return GetFilterValue(TABLE_NAME, "RequiredDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range form as OrderDateRangeSet, applied to RequiredDate.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub

        Public Property PalletNumber(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Packs(Optional ByVal arithOperator As String = OpEquals) As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "Packs", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Packs", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property UnitsPerPack(Optional ByVal arithOperator As String = OpEquals) As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "UnitsPerPack", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' UnitsPerPack is filtered as DbType.Decimal, matching its Decimal property type.
                SetFilter(TABLE_NAME, "UnitsPerPack", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CustomerDescription(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Comment(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "Comment", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnit(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnit", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnit", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Location(Optional ByVal arithOperator As String = OpEquals) As String
            Get
                Return GetFilterValue(TABLE_NAME, "Location", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Location", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names as spelled in the SQL; DespatchID and PONumber differ in casing from the
    ''' matching property names.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderDate As String = "OrderDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Packs As String = "Packs"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const UnitsPerPack As String = "UnitsPerPack"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const Comment As String = "Comment"
        Public Const HandlingUnit As String = "HandlingUnit"
        Public Const Location As String = "Location"

        Public Shared Function ToArray() As String()
            ' The order here matches OpenRecordSelect, the SELECT in ListAsDataTable and
            ' ListAsDataTableColumnIndex, so adding a column means updating all four together.
            Return New String() {DespatchId, DespatchRef, OrderNumber, PoNumber, OrderDate, RequiredDate, PalletNumber, Packs, ProductCode, ProductDescription, UnitsPerPack, CustomerDescription, Comment, vw_AllocationMarshallingReport.FieldNames.HandlingUnit, Location}
        End Function

        ''' <summary>
        ''' Unqualified column list with no WHERE or ORDER BY; ListAsDataTable builds its own fully
        ''' qualified SELECT and does not use this constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, OrderNumber, PONumber, OrderDate, RequiredDate, PalletNumber, Packs, ProductCode, ProductDescription, UnitsPerPack, CustomerDescription, Comment, HandlingUnit, Location FROM dbo.vw_AllocationMarshallingReport"
    End Class


    ''' <summary>
    ''' Maps a member name to its view column, for example "PoNumber" gives "PONumber" and
    ''' "DespatchId" gives "DespatchID"; any name outside the fifteen listed throws, which stops
    ''' that member from being used in a filter expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name

            Case "DespatchId"
                Return "DespatchID"

            Case "OrderNumber"
                Return "OrderNumber"

            Case "DespatchRef"
                Return "DespatchRef"

            Case "PoNumber"
                Return "PONumber"

            Case "OrderDate"
                Return "OrderDate"

            Case "RequiredDate"
                Return "RequiredDate"

            Case "PalletNumber"
                Return "PalletNumber"

            Case "Packs"
                Return "Packs"

            Case "ProductCode"
                Return "ProductCode"

            Case "ProductDescription"
                Return "ProductDescription"

            Case "UnitsPerPack"
                Return "UnitsPerPack"

            Case "CustomerDescription"
                Return "CustomerDescription"

            Case "Comment"
                Return "Comment"

            Case "HandlingUnit"
                Return "HandlingUnit"

            Case "Location"
                Return "Location"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Values run from 0 to 14 in the same order as the SELECT in ListAsDataTable, so they index
    ''' the returned DataTable's columns; for example Packs is 7, the eighth column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        DespatchRef
        OrderNumber
        PoNumber
        OrderDate
        RequiredDate
        PalletNumber
        Packs
        ProductCode
        ProductDescription
        UnitsPerPack
        CustomerDescription
        Comment
        HandlingUnit
        Location
    End Enum

    ''' <summary>
    ''' Returns the class name rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the SELECT over all fifteen columns, derives the WHERE clause from filterArgs, orders
    ''' by PalletNumber and executes through the shared data helpers with this instance's arguments
    ''' and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        ' No grouping is applied, but the empty string is still passed so CreateCommand receives
        ' its full argument list.
        Dim groupByClause As String = String.Empty

        ' Columns are qualified with dbo and the view name, and their order must stay in step with
        ' ListAsDataTableColumnIndex.
        Dim selectStr As String = "SELECT  dbo.vw_AllocationMarshallingReport.DespatchID, dbo.vw_AllocationMarshallingReport.DespatchRef, dbo.vw_AllocationMarshallingReport.OrderNumber, dbo.vw_AllocationMarshallingReport.PONumber, dbo.vw_AllocationMarshallingReport.OrderDate, dbo.vw_AllocationMarshallingReport.RequiredDate, dbo.vw_AllocationMarshallingReport.PalletNumber, dbo.vw_AllocationMarshallingReport.Packs, dbo.vw_AllocationMarshallingReport.ProductCode, dbo.vw_AllocationMarshallingReport.ProductDescription, dbo.vw_AllocationMarshallingReport.UnitsPerPack, dbo.vw_AllocationMarshallingReport.CustomerDescription, dbo.vw_AllocationMarshallingReport.Comment, dbo.vw_AllocationMarshallingReport.HandlingUnit, dbo.vw_AllocationMarshallingReport.Location FROM dbo.vw_AllocationMarshallingReport"
        ' filterArgs is passed again to CreateCommand together with the clause text produced from
        ' it here.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Rows come back sorted by PalletNumber only; rows sharing a pallet have no further
        ' ordering.
        orderByClause = " ORDER BY dbo.vw_AllocationMarshallingReport.PalletNumber"

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table.
            Using selectCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStr, whereClause, orderByClause, groupByClause)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
            End Using

        Catch ex As Exception
            ' Any failure reaches callers as a plain Exception carrying only the original message.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the arguments and transaction that every ListAsDataTable call on this instance will
    ''' use.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub


End Class
