' Reads receipted-pack rows from the vw_BatchSummaryReceiptedPacks database view into DataTables,
' either as plain rows or as sums of units, TCEs and weight grouped by product, size, handling
' unit, grade and supplier, optionally split per batch or read from the tipped-product view
' instead. Callers fill a FilterArguments object whose properties each record a column filter
' keyed by TABLE_NAME and a FieldNames constant. ListAsDataTable turns those filters into a where
' clause, joins it with its own select and group-by text, and runs the command under the system
' arguments and transaction given to the constructor. FieldNames holds the column names, and
' GetPropertysFieldName maps a member name onto them for filter expressions. FieldNames,
' OpenRecordSelect and ListAsDataTableColumnIndex list the columns in one shared order, which
' index-based reads of the plain-row result depend on.
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()>
Public Class vw_BatchSummaryReceiptedPacks


    ''' <summary>
    ''' Maps a reflected member's name to its view column by matching the name against each case.
    ''' Only TcEs changes its text, becoming "TCEs"; every other name maps to an identical string.
    ''' Any name without a case, including GradeDescription, which the summary overload selects,
    ''' throws NotSupportedException with the member name in the message. A new filterable column
    ''' therefore needs both a FieldNames constant and a case here.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim au As String
        Select Case m.Name
            Case "Units"
                au = FieldNames.Units
            Case "TcEs"
                au = FieldNames.TcEs
            Case "Weight"
                au = FieldNames.Weight
            Case "ProductSizeId"
                au = FieldNames.ProductSizeId
            Case "HandlingUnitId"
                au = FieldNames.HandlingUnitId
            Case "GradeId"
                au = FieldNames.GradeId
            Case "InwardsReceiptId"
                au = FieldNames.InwardsReceiptId
            Case "ProductCode"
                au = FieldNames.ProductCode
            Case "ProductDescription"
                au = FieldNames.ProductDescription
            Case "HandlingUnitDescription"
                au = FieldNames.HandlingUnitDescription
            Case "ProductSizeCode"
                au = FieldNames.ProductSizeCode
            Case "FruitPerPack"
                au = FieldNames.FruitPerPack
            Case "BatchId"
                au = FieldNames.BatchId
            Case "BatchCode"
                au = FieldNames.BatchCode
            Case "SupplierCode"
                au = FieldNames.SupplierCode
            Case "SupplierDescription"
                au = FieldNames.SupplierDescription
            Case "PlantingCode"
                au = FieldNames.PlantingCode
            Case "ReceiptedDate"
                au = FieldNames.ReceiptedDate
            Case "InwardsProduct"
                au = FieldNames.InwardsProduct
            Case "SupplierModuleCode"
                au = FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                au = FieldNames.SupplierModuleDescription
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return au
    End Function

    ''' <summary>
    ''' Returns the class name "vw_BatchSummaryReceiptedPacks", which matches TABLE_NAME; no
    ''' instance data is included.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Gives callers holding an instance the same text as the shared TABLE_NAME constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per view row, with no grouping and no ordering, because both of those
    ''' clauses are passed to CreateCommand as empty strings.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable


        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim selectClause As String

        ' The 21 columns are selected in the same order as OpenRecordSelect and
        ' ListAsDataTableColumnIndex, so enum values can serve as column ordinals in the returned
        ' table. Example: column 6 is InwardsReceiptId, matching
        ' ListAsDataTableColumnIndex.InwardsReceiptId = 6.
        selectClause = "SELECT " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.Units, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.TCEs, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.Weight, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductSizeId, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.HandlingUnitId," _
                       & " dbo.vw_BatchSummaryReceiptedPacks.GradeId," _
                       & " dbo.vw_BatchSummaryReceiptedPacks.InwardsReceiptId," _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductDescription, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.HandlingUnitDescription, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductSizeCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.FruitPerPack, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.BatchId, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.BatchCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierDescription, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.PlantingCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ReceiptedDate, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.InwardsProduct, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierModuleCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierModuleDescription" _
                       & " FROM dbo.vw_BatchSummaryReceiptedPacks"

        ' Every filter property records its condition under TABLE_NAME, so the where clause built
        ' here refers to the same view named in the FROM text.
        whereClause = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' The Using block disposes the command once the table is filled, and also when
            ' execution throws. The table is assigned inside the block and returned after it.
            Using command As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, orderByClause, groupByClause)

                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)

            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message. The
            ' original exception type, stack trace and inner exception are not attached.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are kept for the object's lifetime and are passed to every CreateCommand and
    ''' ExecuteDataTable call, so each query from one instance runs under the same transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

    ''' <summary>
    ''' Used as the FROM source, as the table key of every filter, and as the text that the
    ''' tipped-product option searches for and replaces.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BatchSummaryReceiptedPacks"

    ''' <summary>
    ''' Holds the system arguments given to the constructor and passes them to command creation and
    ''' execution.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Holds the transaction given to the constructor, which each command of this instance is
    ''' created and executed under.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction


    ''' <summary>
    ''' Returns totals of Units, TCEs and Weight rather than raw rows. The grouping level depends on
    ''' showBatchBreakdown, and the source view depends on tippedProductOnly. Column order differs
    ''' from ListAsDataTableColumnIndex, and InwardsReceiptId, PlantingCode and ReceiptedDate are
    ''' not returned.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal showBatchBreakdown As Boolean, ByVal tippedProductOnly As Boolean) As DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty


        Dim selectClause As String

        selectClause = "SELECT " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.Units, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.TCEs, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.Weight, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductSizeId, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.HandlingUnitId," _
                       & " dbo.vw_BatchSummaryReceiptedPacks.GradeId," _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductDescription, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.HandlingUnitDescription, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.ProductSizeCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.FruitPerPack, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.BatchId, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.BatchCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierDescription, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.PlantingCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.InwardsProduct, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierModuleCode, " _
                       & " dbo.vw_BatchSummaryReceiptedPacks.SupplierModuleDescription, " _
                        & " dbo.vw_BatchSummaryReceiptedPacks.GradeDescription" _
                       & " FROM dbo.vw_BatchSummaryReceiptedPacks"
        ' Without a batch breakdown, batches are merged: rows are grouped on every non-summed
        ' column except BatchCode and BatchId. Example: two batches of one product, size, handling
        ' unit, grade and supplier with 10 and 5 units give a single row with Units = 15.
        If Not showBatchBreakdown Then
            selectClause = "SELECT       SUM(Units) as Units,SUM(TCEs) as TCEs,SUM(Weight) as Weight, ProductSizeId, HandlingUnitId,GradeId, ProductCode, ProductDescription, HandlingUnitDescription,  ProductSizeCode, FruitPerPack, InwardsProduct, SupplierModuleCode,SupplierModuleDescription,SupplierCode,SupplierDescription, dbo.vw_BatchSummaryReceiptedPacks.GradeDescription FROM vw_BatchSummaryReceiptedPacks"
            groupByClause = "GROUP BY ProductSizeId, HandlingUnitId,GradeId, ProductCode, ProductDescription, HandlingUnitDescription, ProductSizeCode, FruitPerPack, InwardsProduct,SupplierModuleCode,SupplierModuleDescription,SupplierCode,SupplierDescription, dbo.vw_BatchSummaryReceiptedPacks.GradeDescription"
        Else
            ' With a batch breakdown, BatchCode and BatchId are added to both the select list and
            ' the GROUP BY list. The same two batches then give two rows, with Units 10 and 5.
            ' Each non-aggregated column in the select must also appear in the GROUP BY, or the
            ' SQL is rejected.
            selectClause = "SELECT       SUM(Units) as Units,SUM(TCEs) as TCEs,SUM(Weight) as Weight, ProductSizeId, HandlingUnitId,GradeId, ProductCode, ProductDescription, HandlingUnitDescription,  ProductSizeCode, FruitPerPack, InwardsProduct, SupplierModuleCode,SupplierModuleDescription,SupplierCode,SupplierDescription, BatchCode,BatchId, dbo.vw_BatchSummaryReceiptedPacks.GradeDescription FROM vw_BatchSummaryReceiptedPacks"
            groupByClause = "GROUP BY BatchCode, ProductSizeId, HandlingUnitId,GradeId, ProductCode, ProductDescription, HandlingUnitDescription, ProductSizeCode, FruitPerPack, InwardsProduct,SupplierModuleCode,SupplierModuleDescription,SupplierCode,SupplierDescription,BatchId, dbo.vw_BatchSummaryReceiptedPacks.GradeDescription"
        End If
        ' The where clause is built after the grouping is chosen but before the view swap, because
        ' the swap below must also rewrite any table names the filters produced.
        whereClause = CreateWhereFromArrayList(filterArgs)

        ' String.Replace changes every occurrence of the view name. This includes the
        ' dbo.vw_BatchSummaryReceiptedPacks.GradeDescription qualifier in the select and group-by
        ' text, so the qualifier keeps naming the same view as the FROM clause. If only one clause
        ' were rewritten, the query would refer to two different views.
        If tippedProductOnly = True Then
            selectClause = selectClause.Replace(TABLE_NAME, "vw_BatchSummaryReceiptedPacksTipped")
            whereClause = whereClause.Replace(TABLE_NAME, "vw_BatchSummaryReceiptedPacksTipped")
            groupByClause = groupByClause.Replace(TABLE_NAME, "vw_BatchSummaryReceiptedPacksTipped")
        End If


        Dim dt As DataTable
        Try
            Using command As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, orderByClause, groupByClause)
                ' CommandTimeout is in seconds, so these grouped queries may run for up to ten
                ' minutes. The plain-row overload leaves the provider's default timeout unchanged.
                command.CommandTimeout = 600
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)

            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Collects column filters for ListAsDataTable. Each property's optional arithOperator, "=" by
    ''' default, is stored with the value. Example: args.Weight("&gt;=") = 100D records Weight &gt;=
    ''' 100 against TABLE_NAME.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments




        ''' <summary>
        ''' Units is the only property carrying the RadPropertyKey and DisplayName attributes. The
        ''' key pairs TABLE_NAME with the column name, the same pair its getter and setter use.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.Units)>
        <System.ComponentModel.DisplayName("False")>
        Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value recorded for this column. If none was set, it returns the
                ' default passed as the last argument: 0 here, and "" for the string properties.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Units, 0)
            End Get
            Set(value As Integer)
                ' The setter records the DbType along with the value, and this must match the view
                ' column's type: Int32 for ids and counts, Decimal for TCEs and weight, String for
                ' codes and descriptions.
                SetFilter(TABLE_NAME, FieldNames.Units, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TcEs, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a filter on the same ProductSizeId column from a list of ids. It also passes the
        ''' name "ProductSizeIds" twice. It is write-only, so the single-value getter does not
        ''' return the list. The HandlingUnitIds, GradeIds, InwardsReceiptIds and BatchIds
        ''' properties follow the same pattern for their own columns.
        ''' </summary>
        WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' For a DateTime, Nothing is the type's default value, DateTime.MinValue, so an
                ' unset date filter reads back as that value rather than as an empty reference.
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ReceiptedDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from and to pair on ReceiptedDate through SetDateRange, instead of a single
        ''' value and operator. Note that the summary overload does not return ReceiptedDate,
        ''' although the filter is still passed into its where clause.
        ''' </summary>
        Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub


        Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' For a Boolean, Nothing is False, so reading an unset InwardsProduct filter gives
                ' the same result as one explicitly set to False.
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.InwardsProduct, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.InwardsProduct, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Holds the view's column names as constants. Both the filter properties and
    ''' GetPropertysFieldName use these names, so renaming a view column means changing only the
    ''' constant's value.
    ''' </summary>
    Class FieldNames

        Public Const Units As String = "Units"
        ''' <summary>
        ''' This is the only constant whose text differs from its member name, differing in case
        ''' only: TcEs holds "TCEs", which is how the view column is spelt in every select.
        ''' </summary>
        Public Const TcEs As String = "TCEs"
        Public Const Weight As String = "Weight"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const GradeId As String = "GradeId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"

        ''' <summary>
        ''' Lists the same 21 columns in the same order as the plain-row ListAsDataTable, but
        ''' without the dbo.vw_BatchSummaryReceiptedPacks qualifier on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
                       & " Units, " _
                       & " TCEs, " _
                       & " Weight, " _
                       & " ProductSizeId, " _
                       & " HandlingUnitId," _
                       & " GradeId," _
                       & " InwardsReceiptId," _
                       & " ProductCode, " _
                       & " ProductDescription, " _
                       & " HandlingUnitDescription, " _
                       & " ProductSizeCode, " _
                       & " FruitPerPack, " _
                       & " BatchId, " _
                       & " BatchCode, " _
                       & " SupplierCode, " _
                       & " SupplierDescription, " _
                       & " PlantingCode, " _
                       & " ReceiptedDate, " _
                       & " InwardsProduct, " _
                       & " SupplierModuleCode, " _
                       & " SupplierModuleDescription" _
                       & " FROM dbo.vw_BatchSummaryReceiptedPacks"


        ''' <summary>
        ''' Returns a new array of the 21 column names on each call, in ListAsDataTableColumnIndex
        ''' order. For example, ToArray()(2) is "Weight". GradeDescription is not included.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {Units, TcEs, Weight, ProductSizeId, HandlingUnitId, GradeId, InwardsReceiptId, ProductCode, ProductDescription, HandlingUnitDescription, ProductSizeCode, FruitPerPack, BatchId, BatchCode, SupplierCode, SupplierDescription, PlantingCode, ReceiptedDate, InwardsProduct, SupplierModuleCode, SupplierModuleDescription}
        End Function
    End Class

    'Assumes Open Records fieldnames with the index shown below
    Enum ListAsDataTableColumnIndex

        ''' <summary>
        ''' The members take the values 0 to 20 in declaration order. These match column ordinals in
        ''' the plain-row result and in OpenRecordSelect, but not in the summary result: at ordinal
        ''' 6 the summary select returns ProductCode, while the enum names InwardsReceiptId.
        ''' </summary>
        Units
        TcEs
        Weight
        ProductSizeId
        HandlingUnitId
        GradeId
        InwardsReceiptId
        ProductCode
        ProductDescription
        HandlingUnitDescription
        ProductSizeCode
        FruitPerPack
        BatchId
        BatchCode
        SupplierCode
        SupplierDescription
        PlantingCode
        ReceiptedDate
        InwardsProduct
        SupplierModuleCode
        SupplierModuleDescription

    End Enum

End Class
