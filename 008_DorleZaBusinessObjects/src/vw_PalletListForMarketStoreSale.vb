' Reads pallets from two database views with the same column layout,
' vw_PalletListForMarketStoreSale and vw_RolledUpPalletListForMarketStoreSale, and returns them as
' one DataTable. A caller fills the nested FilterArguments through single-value, list and
' date-range members. It then hands that object to ListAsDataTable on an instance built with
' system arguments and a transaction. ListAsDataTable builds the filter text once and queries the
' first view. It then rewrites the view name inside that text, queries the second view and merges
' the rows into the first result. FieldNames holds the column names shared by the filters, the
' SELECT lists and GetPropertysFieldName, and several differ from the member names in case or
' spacing.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces.SeltaRenPropertyDefinitions
Imports System.Linq.Expressions
Imports Torvovia.Core.Data

<DataContract()>
Public Class vw_PalletListForMarketStoreSale

    ''' <summary>
    ''' Maps a member name used in a filter expression to the view's column name, and the two are
    ''' not always equal. For example, "PalletType" returns "Pallet Type" with a space, while
    ''' "PalletTypeId", "PalletStatusId" and "OrderUnitTypeId" return names ending in "ID". Any name
    ''' outside these fourteen raises NotSupportedException quoting that name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId

            Case "PalletNumber"
                Return FieldNames.PalletNumber

            Case "FacilityId"
                Return FieldNames.FacilityId

            Case "PalletTypeId"
                Return FieldNames.PalletTypeId

            Case "PalletType"
                Return FieldNames.PalletType

            Case "PalletStatusId"
                Return FieldNames.PalletStatusId

            Case "Units"
                Return FieldNames.Units

            Case "PackedDate"
                Return FieldNames.PackedDate

            Case "PackWeight"
                Return FieldNames.PackWeight

            Case "CountUnitsAtPalletLevel"
                Return FieldNames.CountUnitsAtPalletLevel

            Case "ProductId"
                Return FieldNames.ProductId

            Case "SupplierId"
                Return FieldNames.SupplierId

            Case "ProductWeight"
                Return FieldNames.ProductWeight

            Case "OrderUnitTypeId"
                Return FieldNames.OrderUnitTypeId

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Set once by the constructor and passed to every command in ListAsDataTable, so both view
    ''' queries run under the same system arguments and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' This name is the key that every FilterArguments member stores its filter under.
    ''' ListAsDataTable also searches the filter text for it when retargeting the second query, so
    ''' both uses change together if it is changed.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletListForMarketStoreSale"

    ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each member stores a filter keyed by TABLE_NAME and a FieldNames column. ListAsDataTable
    ''' passes the same object to both of its queries, so every filter set here applies to the view
    ''' and to the rolled-up view alike.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        ''' <summary>
        ''' The same filter as PackDates, under the name callers use.
        ''' </summary>
        Public WriteOnly Property PackDate(Optional ByVal arithOperator As String = "=") As List(Of Date)
            Set(ByVal value As List(Of Date))
                PackDates(arithOperator) = value
            End Set
        End Property

        ''' <summary>
        ''' Writes a list filter on the PackedDate column, which the single-value PackedDate
        ''' property and PackedDateRangeSet also target. The member name differs from the column
        ''' name, and GetPropertysFieldName only recognizes "PackedDate".
        ''' </summary>
        Public WriteOnly Property PackDates(Optional ByVal arithOperator As String = "=") As List(Of Date)
            Set(ByVal value As List(Of Date))
                SetFilter(TABLE_NAME, FieldNames.PackedDate, DbType.DateTime, value, arithOperator, NameOf(PackDates), NameOf(PackDates))
            End Set
        End Property

        ''' <summary>
        ''' Parameterized property: for example, args.PalletId("&gt;") = 500 filters on PalletId
        ''' &gt; 500, and leaving out the operator compares with "=".
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, NameOf(PalletIds), NameOf(PalletIds))
            End Set
        End Property

        ''' <summary>
        ''' String filter sent as DbType.String; PalletType below works the same way but targets the
        ''' column "Pallet Type", which contains a space.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, NameOf(FacilityIds), NameOf(FacilityIds))
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator, NameOf(PalletTypeIds), NameOf(PalletTypeIds))
            End Set
        End Property

        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletType, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, NameOf(PalletStatusIds), NameOf(PalletStatusIds))
            End Set
        End Property

        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Units, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Units, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-date filter on PackedDate, sent as DbType.DateTime; the getter passes
        ''' Date.MinValue as its default argument.
        ''' </summary>
        Public Property PackedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PackedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of a range on PackedDate in one call through SetDateRange; this method
        ''' does not check the two dates against each other.
        ''' </summary>
        Public Sub PackedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Weights go to the command as DbType.Decimal, and CountUnitsAtPalletLevel as
        ''' DbType.Boolean.
        ''' </summary>
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PackWeight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PackWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, NameOf(ProductIds), NameOf(ProductIds))
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, NameOf(SupplierIds), NameOf(SupplierIds))
            End Set
        End Property

        Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ProductWeight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ProductWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, NameOf(OrderUnitTypeIds), NameOf(OrderUnitTypeIds))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Runs the same filters against two views and returns one table. Only the first view's table
    ''' is returned, with the second view's rows merged into it when there are any. A failure in
    ''' either query throws, and no partial result is returned.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim filterString As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim rsltDataTable As DataTable

        Dim resultsDataTable As DataTable
        Dim otherResultsDataTable As DataTable


        ' Columns are fully qualified with the view name, which matches the qualifier the later
        ' Replace rewrites. [Pallet Type] needs brackets because of its space, and the column
        ' order matches ListAsDataTableColumnIndex.
        Dim SqlString As String = "SELECT  dbo.vw_PalletListForMarketStoreSale.PalletId, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.PalletNumber, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.FacilityId, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.PalletTypeID, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.[Pallet Type], " &
                                                     "dbo.vw_PalletListForMarketStoreSale.PalletStatusID, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.Units, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.PackedDate, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.PackWeight, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.CountUnitsAtPalletLevel, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.ProductId, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.SupplierId, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.ProductWeight, " &
                                                     "dbo.vw_PalletListForMarketStoreSale.OrderUnitTypeID " &
                                                     "FROM dbo.vw_PalletListForMarketStoreSale"

        ' Built once from filterArgs against this view's name, then reused for the rolled-up view
        ' after the view name inside it is replaced.
        filterString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlString, filterString, groupBy, orderBy)
                resultsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using


            '   also get the rolled up result and merge them

            SqlString = "SELECT  dbo.vw_RolledUpPalletListForMarketStoreSale.PalletId, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.PalletNumber, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.FacilityId, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.PalletTypeID, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.[Pallet Type], " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.PalletStatusID, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.Units, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.PackedDate, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.PackWeight, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.CountUnitsAtPalletLevel, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.ProductId, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.SupplierId, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.ProductWeight, " &
                       "dbo.vw_RolledUpPalletListForMarketStoreSale.OrderUnitTypeID " &
                       "FROM dbo.vw_RolledUpPalletListForMarketStoreSale"

            ' Replace swaps every occurrence of this view's name in the filter text for the
            ' rolled-up view's name. A condition written against
            ' vw_PalletListForMarketStoreSale.PalletId therefore applies to the view this second
            ' query reads.
            filterString = filterString.Replace(TABLE_NAME, "vw_RolledUpPalletListForMarketStoreSale")

            ' The same filterArgs object is passed again, so whatever CreateCommand takes from it
            ' applies to this query as well.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlString, filterString, groupBy, orderBy)
                otherResultsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            'and merge the two results since the structure of the two DB views will be identical
            If otherResultsDataTable.Rows.Count > 0 Then 'will not be if no rolled up on pallet
                ' DataTable.Merge matches columns by name, and both SELECT lists name the same
                ' fourteen columns. How rows sharing key values combine depends on whether the
                ' first table has a primary key; without one, rows are appended.
                resultsDataTable.Merge(otherResultsDataTable)
            End If


            rsltDataTable = resultsDataTable


        Catch ex As System.Exception
            ' Callers get a plain Exception carrying only the original message, whichever of the
            ' two queries failed.
            Throw New System.Exception(ex.Message)
        End Try
        Return rsltDataTable
    End Function

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' The constant values are the view's actual column names, so they can differ from the
    ''' identifiers. For example, PalletTypeId holds "PalletTypeID" and PalletType holds "Pallet
    ''' Type".
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const FacilityId As String = "FacilityId"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletType As String = "Pallet Type"
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const Units As String = "Units"
        Public Const PackedDate As String = "PackedDate"
        Public Const PackWeight As String = "PackWeight"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const ProductId As String = "ProductId"
        Public Const SupplierId As String = "SupplierId"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"


        ''' <summary>
        ''' Reads only the first view, unlike ListAsDataTable, which also reads the rolled-up view.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PalletId, PalletNumber, FacilityId, PalletTypeID, [Pallet Type], PalletStatusID, Units, PackedDate, PackWeight, CountUnitsAtPalletLevel, ProductId, SupplierId, ProductWeight, OrderUnitTypeID FROM dbo.vw_PalletListForMarketStoreSale"
        Public Shared Function ToArray As String()
            Dim ar As String()
            ' ReDim ar(13) creates indexes 0 to 13, one for each of the fourteen columns, in
            ' SELECT order.
            ReDim ar(13)
            ar(0) = PalletId
            ar(1) = PalletNumber
            ar(2) = FacilityId
            ar(3) = PalletTypeId
            ar(4) = PalletType
            ar(5) = PalletStatusId
            ar(6) = Units
            ar(7) = PackedDate
            ar(8) = PackWeight
            ar(9) = CountUnitsAtPalletLevel
            ar(10) = ProductId
            ar(11) = SupplierId
            ar(12) = ProductWeight
            ar(13) = OrderUnitTypeId
            Return ar
        End Function

    End Class

#Region "Column Index Enums"

    ''' <summary>
    ''' Ordinals follow the SELECT column order, from PalletId = 0 to OrderUnitTypeId = 13 (for
    ''' example, PackedDate = 7). The merged table keeps the first table's column order, so these
    ''' indexes also fit ListAsDataTable's result.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId
        PalletNumber
        FacilityId
        PalletTypeId
        PalletType
        PalletStatusId
        Units
        PackedDate
        PackWeight
        CountUnitsAtPalletLevel
        ProductId
        SupplierId
        ProductWeight
        OrderUnitTypeId
    End Enum


#End Region

End Class
