' Reads the vw_BatchSummaryReworkReport view as summed report rows, either per product grouping or
' split further by batch. A caller fills a FilterArguments object, setting properties with an
' optional comparison operator, and passes it to ListAsDataTable on an instance built with system
' arguments and a transaction. Those three values go to the Torvovia.Core.Data helpers, which
' build the WHERE text, create the command and fill the DataTable. FieldNames holds the view's
' column names used as filter keys. ListAsDataTableColumnIndex gives the position of each column
' in the returned table.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.ComponentModel

<DataContract()> Partial Public Class vw_BatchSummaryReworkReport

    ''' <summary>
    ''' The system arguments and transaction supplied at construction are both passed to each
    ''' Torvovia.Core.Data call in ListAsDataTable, so the query runs inside whatever transaction
    ''' the caller handed in.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The view name is the table key for every filter in FilterArguments and is returned by
    ''' TableName. It has to match the FROM clause used in ListAsDataTable.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BatchSummaryReworkReport"

    ''' <summary>
    ''' Nothing is opened here; the arguments are only stored until ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region "ListAsDataTable method"

    ''' <summary>
    ''' Query the vw_BatchSummaryReworkReport view and return the results in a datatable.
    ''' </summary>
    ''' <param name="filterArgs">Return only the records described in the IFilterArguments object</param>
    ''' <returns>DataTable containing the results</returns>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, showBatchBreakdown As Boolean) As DataTable

        Dim whereStatement As String
        Dim orderByStatement As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim sql As String = "SELECT  dbo.vw_BatchSummaryReworkReport.Weight, dbo.vw_BatchSummaryReworkReport.Count, dbo.vw_BatchSummaryReworkReport.TCEs, dbo.vw_BatchSummaryReworkReport.PlantingCode, dbo.vw_BatchSummaryReworkReport.SupplierModuleCode, dbo.vw_BatchSummaryReworkReport.SupplierModuleDescription, dbo.vw_BatchSummaryReworkReport.BatchCode, dbo.vw_BatchSummaryReworkReport.BatchId, dbo.vw_BatchSummaryReworkReport.ReworkResultDescription, dbo.vw_BatchSummaryReworkReport.GradeCode, dbo.vw_BatchSummaryReworkReport.GradeDescription, dbo.vw_BatchSummaryReworkReport.HandlingUnitCode, dbo.vw_BatchSummaryReworkReport.HandlingUnitDescription, dbo.vw_BatchSummaryReworkReport.ProductSizeCode, dbo.vw_BatchSummaryReworkReport.ProductSizeDescription, dbo.vw_BatchSummaryReworkReport.ProductDescription, dbo.vw_BatchSummaryReworkReport.ProductCode, dbo.vw_BatchSummaryReworkReport.FruitPerPack FROM dbo.vw_BatchSummaryReworkReport"
        ' Both branches replace the SQL, sum Weight, Count and TCEs, and group by the ten
        ' descriptive columns. PlantingCode and the two SupplierModule columns are not selected in
        ' either branch, which is why their enum indexes are -1.
        If showBatchBreakdown = False Then
            sql = "SELECT SUM( [Weight]) as Weight,SUM([Count]) as Count,SUM([TCEs]) AS TCEs,[ReworkResultDescription],[GradeCode],[GradeDescription],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[FruitPerPack] FROM [dbo].[vw_BatchSummaryReworkReport]"
            ' Every non-summed column in the SELECT must also appear in the GROUP BY, or the
            ' database rejects the query. Change both strings together and update
            ' ListAsDataTableColumnIndex to match.
            groupBy = "GROUP BY [ReworkResultDescription],[GradeCode],[GradeDescription],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[FruitPerPack]"
        Else
            ' Adding BatchCode and BatchId to both lists splits each summed row by batch. For
            ' example, two view rows with weights 100 and 50, the same product and grade but
            ' different batches, give one row of 150 without the breakdown and two rows (100 and
            ' 50) with it. The batch columns land at positions 13 and 14.
            sql = "SELECT SUM( [Weight]) as Weight,SUM([Count]) as Count,SUM([TCEs]) AS TCEs,[ReworkResultDescription],[GradeCode],[GradeDescription],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[FruitPerPack],BatchCode,BatchId FROM [dbo].[vw_BatchSummaryReworkReport]"
            groupBy = "GROUP BY [ReworkResultDescription],[GradeCode],[GradeDescription],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[FruitPerPack],BatchCode,BatchId"
        End If

        ' The WHERE text is built from the filter values and restricts individual view rows before
        ' grouping. A Weight filter therefore compares each row's own weight, not the summed
        ' total.
        whereStatement = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' filterArgs is passed again alongside the WHERE text built from it, and the empty
            ' ORDER BY leaves row order to the database. The Using block disposes the command
            ' after ExecuteDataTable has returned the filled table.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereStatement, orderByStatement, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception holding only the original
            ' message. The original exception type and stack are not carried, so callers can only
            ' catch Exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region "FilterArguments sub class"

    ''' <summary>
    ''' Collects per-field filters for ListAsDataTable. Each property takes an optional comparison
    ''' operator that defaults to "=", so f.Weight("&gt;=") = 10D stores a filter on Weight with
    ''' operator &gt;=. The getters ignore the operator and read back by table and field name only.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey("vw_BatchSummaryReworkReport", "Weight")>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                ' Each setter passes the DbType that matches the property's type (Decimal, Int32
                ' or String); keep them in step if a column type changes.
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Count, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Count, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled TcEs but targets the view column TCEs through FieldNames.
        ''' </summary>
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TcEs, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This targets the same BatchId column as the BatchId property, but passes a list plus two
        ''' extra name arguments. It has no getter, so the list cannot be read back through this
        ''' class.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Property ReworkResultDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReworkResultDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ReworkResultDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "FieldNames sub class"

    ''' <summary>
    ''' These values must match the view's column names exactly as the SQL in ListAsDataTable spells
    ''' them. They serve as filter keys for FilterArguments and as the results of
    ''' GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames

        Public Const Weight As String = "Weight"
        Public Const Count As String = "Count"
        Public Const TcEs As String = "TCEs"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const BatchId As String = "BatchId"
        Public Const ReworkResultDescription As String = "ReworkResultDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const FruitPerPack As String = "FruitPerPack"
        ''' <summary>
        ''' An unaggregated SELECT of all 18 view columns, in the same order ToArray returns them,
        ''' with no WHERE, GROUP BY or ORDER BY.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Weight, Count, TCEs, PlantingCode, SupplierModuleCode, SupplierModuleDescription, BatchCode, BatchId, ReworkResultDescription, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, ProductDescription, ProductCode, FruitPerPack FROM dbo.vw_BatchSummaryReworkReport"


        ''' <summary>
        ''' A new array is built on each call, so callers may change it without affecting later
        ''' calls. Its order matches OpenRecordSelect, not ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Weight, Count, TcEs, PlantingCode, SupplierModuleCode, SupplierModuleDescription, BatchCode, BatchId, ReworkResultDescription, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, ProductDescription, ProductCode, FruitPerPack}
        End Function


    End Class

#End Region
    ''' <summary>
    ''' Column indexes which are returned by ListAsDataTable. PlantingCode, SupplierModuleCode and
    ''' SupplierModuleDescription are not returned and are -1. BatchCode and BatchId are returned
    ''' only when showBatchBreakdown is True.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Positions follow the SELECT order in ListAsDataTable: the three sums first, then the ten
        ''' grouped columns, then the batch columns. Without the breakdown the table has 13 columns
        ''' (0 to 12), so reading index 13 or 14 fails. The three members at -1 share one value, so
        ''' they compare equal and a -1 cannot be turned back into a single name.
        ''' </summary>
        Weight = 0
        Count = 1
        TcEs = 2
        PlantingCode = -1
        SupplierModuleCode = -1
        SupplierModuleDescription = -1
        BatchCode = 13
        BatchId = 14
        ReworkResultDescription = 3
        GradeCode = 4
        GradeDescription = 5
        HandlingUnitCode = 6
        HandlingUnitDescription = 7
        ProductSizeCode = 8
        ProductSizeDescription = 9
        ProductDescription = 10
        ProductCode = 11
        FruitPerPack = 12
    End Enum

    ''' <summary>
    ''' Returns the runtime type name, not any of the view's data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

End Class
