' Reads the database view vw_BatchSummaryPackout into DataTables, either as its 22 raw columns or
' as sums of units, TCEs and weight grouped by product, grade, size and handling unit. A caller
' fills a nested FilterArguments, where each typed property records a column, a DbType, a value
' and a comparison operator. The caller then constructs the class with system arguments and a
' transaction and calls one of the ListAsDataTable overloads. Each overload turns the filters into
' a WHERE clause with Data.CreateWhereFromArrayList, passes the SQL text, WHERE and GROUP BY to
' CreateCommand, and returns what ExecuteDataTable produces. FieldNames holds the column names
' shared by the filters, the property lookup and the SQL.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

<System.Runtime.Serialization.DataContract()> _
Public Class vw_BatchSummaryPackout

#Region "General Code"

    ''' <summary>
    ''' Maps a member name to its view column name, for example "TcEs" to "TCEs" and "PalletId" to
    ''' "PalletID". A property added to FilterArguments needs a matching case here, or filter
    ''' expressions that use it reach the NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "BatchId"
                Return FieldNames.BatchId
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "Units"
                Return FieldNames.Units
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "TcEs"
                Return FieldNames.TcEs
            Case "Weight"
                Return FieldNames.Weight
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductId"
                Return FieldNames.ProductId
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "PalletId"
                Return FieldNames.PalletId
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            ' Any member without a case throws, and the message names the member, so it is easy to
            ' see which case is missing.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type name, so a derived class reports its own name rather than
    ''' vw_BatchSummaryPackout.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    ''' <summary>
    ''' Gives instance access to the shared TABLE_NAME constant, which is also the table key used by
    ''' every FilterArguments property.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Const TABLE_NAME As String = "vw_BatchSummaryPackout"

    ''' <summary>
    ''' Ungrouped query that returns one row per view row, with no ordering and no grouping; only
    ''' the filters in filterArgs limit the result.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereString As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' The column order here is the order that ListAsDataTableColumnIndex and
        ' FieldNames.ToArray follow. Reordering or adding a column means updating both, or
        ' index-based reads pick up the wrong column.
        Dim strSql As String = "SELECT  dbo.vw_BatchSummaryPackout.BatchId, dbo.vw_BatchSummaryPackout.BatchCode, dbo.vw_BatchSummaryPackout.SupplierModuleCode, dbo.vw_BatchSummaryPackout.SupplierModuleDescription, dbo.vw_BatchSummaryPackout.SupplierCode, dbo.vw_BatchSummaryPackout.SupplierDescription, dbo.vw_BatchSummaryPackout.Units, dbo.vw_BatchSummaryPackout.FruitPerPack, dbo.vw_BatchSummaryPackout.TCEs, dbo.vw_BatchSummaryPackout.Weight, dbo.vw_BatchSummaryPackout.GradeCode, dbo.vw_BatchSummaryPackout.HandlingUnitCode, dbo.vw_BatchSummaryPackout.HandlingUnitDescription, dbo.vw_BatchSummaryPackout.ProductSizeCode, dbo.vw_BatchSummaryPackout.ProductSizeDescription, dbo.vw_BatchSummaryPackout.PlantingCode, dbo.vw_BatchSummaryPackout.ProductDescription, dbo.vw_BatchSummaryPackout.ProductCode, dbo.vw_BatchSummaryPackout.ProductId, dbo.vw_BatchSummaryPackout.GradeDescription, dbo.vw_BatchSummaryPackout.PalletID, dbo.vw_BatchSummaryPackout.StartDateTime FROM dbo.vw_BatchSummaryPackout"


        ' An empty string here means no filters were set. In that case the whole view is returned.
        whereString = Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The command is disposed by Using as soon as ExecuteDataTable returns or throws.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, whereString, orderBy, groupBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        

    End Function

    ''' <summary>
    ''' Set once in the constructor and handed to CreateCommand, ExecuteDataTable and
    ''' Registry.AppReg on every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged to each command built by this instance. Several calls made on one instance
    ''' therefore share the same transaction object.
    ''' </summary>
    Private mdbTransaction As DbTransaction


    ''' <summary>
    ''' Both arguments are stored as they are, with no checks, and are read by each later
    ''' ListAsDataTable call.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Aggregating query. With showBatchBreakdown False it returns one row per FruitPerPack, grade,
    ''' handling unit, size and product combination, summed across batches. With True it adds
    ''' BatchCode and BatchId to the SELECT and the GROUP BY, so it returns one row per combination
    ''' per batch. Example: two batches each holding 10 units of the same product and grade give one
    ''' row with Units 20, or two rows of 10 each with the breakdown.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, showBatchBreakdown As Boolean) As DataTable
        Dim whereString As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim strSql As String = "SELECT  dbo.vw_BatchSummaryPackout.BatchId, dbo.vw_BatchSummaryPackout.BatchCode, dbo.vw_BatchSummaryPackout.SupplierModuleCode, dbo.vw_BatchSummaryPackout.SupplierModuleDescription, dbo.vw_BatchSummaryPackout.SupplierCode, dbo.vw_BatchSummaryPackout.SupplierDescription, dbo.vw_BatchSummaryPackout.Units, dbo.vw_BatchSummaryPackout.FruitPerPack, dbo.vw_BatchSummaryPackout.TCEs, dbo.vw_BatchSummaryPackout.Weight, dbo.vw_BatchSummaryPackout.GradeCode, dbo.vw_BatchSummaryPackout.HandlingUnitCode, dbo.vw_BatchSummaryPackout.HandlingUnitDescription, dbo.vw_BatchSummaryPackout.ProductSizeCode, dbo.vw_BatchSummaryPackout.ProductSizeDescription, dbo.vw_BatchSummaryPackout.PlantingCode, dbo.vw_BatchSummaryPackout.ProductDescription, dbo.vw_BatchSummaryPackout.ProductCode, dbo.vw_BatchSummaryPackout.ProductId, dbo.vw_BatchSummaryPackout.GradeDescription FROM dbo.vw_BatchSummaryPackout"
        If Not showBatchBreakdown Then
            ' Every non-summed column in this SELECT must also appear in the GROUP BY, or the
            ' database rejects the query. Change both lists together.
            strSql = "SELECT SUM([Units]) as Units,[FruitPerPack],SUM([TCEs]) AS TCEs,SUM([Weight]) as Weight,[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription] FROM [dbo].[vw_BatchSummaryPackout]"
            groupBy = "GROUP BY [FruitPerPack],[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription]"
        Else
            ' The result columns here differ from the ungrouped query, so
            ' ListAsDataTableColumnIndex positions do not apply to this result; read its columns
            ' by name.
            strSql = "SELECT SUM([Units]) as Units,[FruitPerPack],SUM([TCEs]) AS TCEs,SUM([Weight]) as Weight,[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription], BatchCode,BatchId FROM [dbo].[vw_BatchSummaryPackout]"
            groupBy = "GROUP BY [FruitPerPack],[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription],BatchCode,BatchId"
        End If

        ' Application registry settings decide two extra conditions: a pallet filter and a rule
        ' that excludes retipped batches.
        Dim reg = Registry.AppReg(mSysArgs)
        If reg.PalletisedProductOnlyForReporting Then
            ' This adds a PalletID > 0 condition to the caller's own filter object, which keeps
            ' the condition after the call returns. The CType throws InvalidCastException if
            ' filterArgs is not this class's FilterArguments. It must run before the WHERE clause
            ' is built, or the condition is left out.
            CType(filterArgs, FilterArguments).PalletId(">") = 0
        End If

        ' Built after the registry pallet filter, so that filter is included in this WHERE clause.
        whereString = Data.CreateWhereFromArrayList(filterArgs)
        ' The retipped condition is added as raw text after the WHERE clause has been built,
        ' rather than as a filter argument.
        If reg.ExcludeRetippedFromBatchSummary Then
            ' Finds the StartDateTime filters already set on filterArgs. The sequence is lazy, so
            ' Count and First below each evaluate it again.
            Dim dateFilters = filterArgs.FilterParameters.Where(Function(x) x.FieldName = FieldNames.StartDateTime)

            ' The code assumes a non-empty whereString already starts a WHERE clause, so it either
            ' starts one or joins the new condition with AND.
            If whereString.Length = 0 Then
                whereString = " WHERE "
            Else
                whereString += " AND "
            End If

            ' Exactly two date filters are read as a date range. With zero, one or three or more,
            ' only unretipped rows are kept, and no retipped rows get through.
            If dateFilters.Count = 2 Then
                ' Takes the date filter whose parameter name contains "To" and reuses that
                ' parameter in the SQL instead of adding a new one. If neither of the two names
                ' contains "To", First throws InvalidOperationException. Example: with a range
                ' parameter named @StartDateTimeTo, retipped rows are kept only when
                ' TippedPackrunStartDate is on or after that value.
                Dim fromParam = dateFilters.First(Function(f) f.ParameterName.Contains("To"))
                whereString += String.Format("(IsRetipped = 0 OR TippedPackrunStartDate >= @{0})", fromParam.ParameterName)
            Else
                ' Keeps only rows whose IsRetipped is 0. IsRetipped and TippedPackrunStartDate are
                ' used only in this WHERE condition and are not among the selected columns.
                whereString += " (IsRetipped = 0)"
            End If

        End If
        Try
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, whereString, orderBy, groupBy)
                ' DbCommand.CommandTimeout is in seconds, so the grouped query may run for up to
                ' 10 minutes before the provider stops it.
                cmd.CommandTimeout = 600
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' As in the other overload, only the message survives this rethrow.
            Throw New Exception(ex.Message)
        End Try
        

    End Function

#End Region


#Region " Object Hydrator "

#End Region
#Region " Filter Arguments Object "

    ''' <summary>
    ''' Each property takes an optional comparison operator as an index, defaulting to "=". For
    ''' example, PalletId("&gt;") = 0 records a "greater than 0" filter on PalletID. Getters pass a
    ''' fallback value (0, "", Decimal.Zero or Date.MinValue) to GetFilterValue for use when no
    ''' value has been set.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        ''' <summary>
        ''' RadPropertyKey ties the property to TABLE_NAME and its FieldNames column, the same pair
        ''' passed to GetFilterValue and SetFilter.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.BatchId)> _
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list filter on the BatchId column. It passes "BatchIds" as two extra names to
        ''' SetFilter and has no getter and no RadPropertyKey.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.BatchCode)>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleCode)>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleDescription)>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierCode)>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierDescription)>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Units)>
        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Units, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Units, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.FruitPerPack)>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TCEs and Weight are filtered as DbType.Decimal, so values with fractions compare exactly
        ''' rather than being rounded to integers.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.TcEs)>
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TcEs, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Weight)>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.GradeCode)>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitCode)>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitDescription)>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeCode)>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeDescription)>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PlantingCode)>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductDescription)>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductCode)>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as BatchIds, applied to the ProductId column under the name
        ''' "ProductIds".
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.GradeDescription)>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is the property that ListAsDataTable sets with the "&gt;" operator when the
        ''' registry asks for palletised product only.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the PalletId filter. It writes to the same "PalletID" column under the name
        ''' "PalletIds".
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' StartDateTime filters are the ones the retipped rule looks for. Their parameter names
        ''' decide which value the TippedPackrunStartDate comparison uses.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.StartDateTime)>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.StartDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a StartDateTime range in one call through SetDateRange, on the same
        ''' column that the retipped rule inspects.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub


        
    End Class

#End Region

    ''' <summary>
    ''' Column names as the view spells them. Property names and these values differ in places, so
    ''' always go through these constants rather than the property names.
    ''' </summary>
    Public Class FieldNames
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const Units As String = "Units"
        Public Const FruitPerPack As String = "FruitPerPack"
        ''' <summary>
        ''' The view spells the column "TCEs", while the property and enum member use "TcEs".
        ''' </summary>
        Public Const TcEs As String = "TCEs"
        Public Const Weight As String = "Weight"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductId As String = "ProductId"
        Public Const GradeDescription As String = "GradeDescription"
        ''' <summary>
        ''' The view spells the column "PalletID", while the property uses "PalletId".
        ''' </summary>
        Public Const PalletId As String = "PalletID"
        Public Const StartDateTime As String = "StartDateTime"
        ''' <summary>
        ''' Lists the same 22 columns, in the same order, as the ungrouped query and ToArray, but
        ''' without the dbo.vw_BatchSummaryPackout prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  BatchId, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, Units, FruitPerPack, TCEs, Weight, GradeCode, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PlantingCode, ProductDescription, ProductCode, ProductId, GradeDescription, PalletID, StartDateTime FROM dbo.vw_BatchSummaryPackout"
        ''' <summary>
        ''' Returns a new array on each call, so callers may change it freely. Its order matches
        ''' ListAsDataTableColumnIndex, so an enum value can index into it.
        ''' </summary>
        Shared Function ToArray() As String()
            Return New String() _
                     {BatchId, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription,
                 Units, FruitPerPack, TcEs, Weight, GradeCode, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode,
                 ProductSizeDescription, PlantingCode, ProductDescription, ProductCode, ProductId, GradeDescription,
                 PalletId, StartDateTime}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based column positions, 0 to 21, in the DataTable returned by the one-argument
    ''' ListAsDataTable. They do not match the grouped overload's columns, which differ in number
    ''' and order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        BatchId = 0
        BatchCode = 1
        SupplierModuleCode = 2
        SupplierModuleDescription = 3
        SupplierCode = 4
        SupplierDescription = 5
        Units = 6
        FruitPerPack = 7
        TcEs = 8
        Weight = 9
        GradeCode = 10
        HandlingUnitCode = 11
        HandlingUnitDescription = 12
        ProductSizeCode = 13
        ProductSizeDescription = 14
        PlantingCode = 15
        ProductDescription = 16
        ProductCode = 17
        ProductId = 18
        GradeDescription = 19
        PalletId = 20
        StartDateTime = 21
    End Enum

End Class
