' Reads the receipted-waste batch summary view as a DataTable, summing units, TCEs and weight per
' product, grade, size and handling unit, optionally split by batch. Callers construct the object
' with system arguments and a transaction, fill a nested FilterArguments object whose setters
' record column filters through SetFilter, and pass it to ListAsDataTable. ListAsDataTable turns
' those filters into a WHERE clause and joins it with a fixed SELECT and GROUP BY. FieldNames
' holds the column names shared by the filters, the property-to-column mapping and the full select
' statement, and the column index enum numbers those columns in that same order.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.ComponentModel

''' <summary>
''' Each instance is bound to one set of system arguments and one transaction for its lifetime; both
''' fields are assigned only in the constructor.
''' </summary>
<DataContract()>
Public Class vw_BatchSummaryReceiptedWaste
#Region " Private Members "
    ' Primary system arguments
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to both CreateCommand and ExecuteDataTable in ListAsDataTable, so the query runs on
    ''' whatever transaction the caller gave the constructor.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Used as the table key in every SetFilter, SetDateRange and GetFilterValue call of
    ''' FilterArguments and returned by TableName; the SQL strings spell the view name out
    ''' separately, so a rename must change both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BatchSummaryReceiptedWaste"

    ''' <summary>
    ''' Translates a FilterArguments member to its view column so that filter expressions written
    ''' against properties can be turned into SQL. Only the 23 single-value property names are
    ''' mapped; the list setters BatchIds, ProductIds and PalletIds, like any other name, reach Case
    ''' Else and raise NotSupportedException. A member named TcEs yields "TCEs", the spelling the
    ''' view uses.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim s As String = ""
        Select Case m.Name
            Case "BatchId"
                s = FieldNames.BatchId
            Case "BatchCode"
                s = FieldNames.BatchCode
            Case "SupplierModuleCode"
                s = FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                s = FieldNames.SupplierModuleDescription
            Case "SupplierCode"
                s = FieldNames.SupplierCode
            Case "SupplierDescription"
                s = FieldNames.SupplierDescription
            Case "Units"
                s = FieldNames.Units
            Case "FruitPerPack"
                s = FieldNames.FruitPerPack
            Case "TcEs"
                s = FieldNames.TcEs
            Case "Weight"
                s = FieldNames.Weight
            Case "GradeCode"
                s = FieldNames.GradeCode
            Case "HandlingUnitCode"
                s = FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                s = FieldNames.HandlingUnitDescription
            Case "ProductSizeCode"
                s = FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                s = FieldNames.ProductSizeDescription
            Case "PlantingCode"
                s = FieldNames.PlantingCode
            Case "ProductDescription"
                s = FieldNames.ProductDescription
            Case "ProductId"
                s = FieldNames.ProductId
            Case "GradeDescription"
                s = FieldNames.GradeDescription
            Case "PalletId"
                s = FieldNames.PalletId
            Case "StartDateTime"
                s = FieldNames.StartDateTime
            Case "TippedPackrunStartDate"
                s = FieldNames.TippedPackrunStartDate
            Case "IsRetipped"
                s = FieldNames.IsRetipped
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        ' Assigning to the function name sets the return value; this line is reached only when a
        ' case matched, so the result is never the initial empty string.
        GetPropertysFieldName = s
    End Function

    ''' <summary>
    ''' Returns the runtime type's name rather than any row data, e.g.
    ''' "vw_BatchSummaryReceiptedWaste" for an instance of this class.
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
    ''' Runs the summary query and returns its rows. The WHERE clause comes from filterArgs, while
    ''' showBatchBreakdown picks one of two SELECT and GROUP BY pairs; the ORDER BY passed on is
    ''' empty, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, showBatchBreakdown As Boolean) As DataTable
        Dim whereClause As String = ""
        Dim orderByClause As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim sql = "SELECT  dbo.vw_BatchSummaryReceiptedWaste.BatchId, dbo.vw_BatchSummaryReceiptedWaste.BatchCode, dbo.vw_BatchSummaryReceiptedWaste.SupplierModuleCode, dbo.vw_BatchSummaryReceiptedWaste.SupplierModuleDescription, dbo.vw_BatchSummaryReceiptedWaste.SupplierCode, dbo.vw_BatchSummaryReceiptedWaste.SupplierDescription, dbo.vw_BatchSummaryReceiptedWaste.Units, dbo.vw_BatchSummaryReceiptedWaste.FruitPerPack, dbo.vw_BatchSummaryReceiptedWaste.TCEs, dbo.vw_BatchSummaryReceiptedWaste.Weight, dbo.vw_BatchSummaryReceiptedWaste.GradeCode, dbo.vw_BatchSummaryReceiptedWaste.HandlingUnitCode, dbo.vw_BatchSummaryReceiptedWaste.HandlingUnitDescription, dbo.vw_BatchSummaryReceiptedWaste.ProductSizeCode, dbo.vw_BatchSummaryReceiptedWaste.ProductSizeDescription, dbo.vw_BatchSummaryReceiptedWaste.PlantingCode, dbo.vw_BatchSummaryReceiptedWaste.ProductDescription, dbo.vw_BatchSummaryReceiptedWaste.ProductId, dbo.vw_BatchSummaryReceiptedWaste.GradeDescription, dbo.vw_BatchSummaryReceiptedWaste.PalletId, dbo.vw_BatchSummaryReceiptedWaste.StartDateTime, dbo.vw_BatchSummaryReceiptedWaste.TippedPackrunStartDate, dbo.vw_BatchSummaryReceiptedWaste.IsRetipped FROM dbo.vw_BatchSummaryReceiptedWaste"

        ' The same filterArgs object is also passed to CreateCommand together with this clause.
        whereClause = CreateWhereFromArrayList(filterArgs)
        If Not showBatchBreakdown Then
            ' Without breakdown, rows collapse to one per combination of fruit-per-pack, grade,
            ' handling unit, size and product columns, with Units, TCEs and Weight summed across
            ' batches; e.g. two batches holding 10 and 5 units of the same product and grade give
            ' one row with Units 15. Supplier, planting, pallet and date columns are not in the
            ' result, and ProductCode is selected although FieldNames has no entry for it.
            sql = "SELECT SUM([Units]) as Units,[FruitPerPack],SUM([TCEs]) AS TCEs,SUM([Weight]) as Weight,[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription] FROM [dbo].[vw_BatchSummaryReceiptedWaste]"
            groupBy = "GROUP BY [FruitPerPack],[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription]"
        Else
            ' With breakdown, BatchCode and BatchId join both the select list and the grouping, so
            ' the same two batches give two rows, Units 10 and 5. Any column added here that is
            ' not summed must also be added to the matching GROUP BY, or the database rejects the
            ' query.
            sql = "SELECT SUM([Units]) as Units,[FruitPerPack],SUM([TCEs]) AS TCEs,SUM([Weight]) as Weight,[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription], BatchCode,BatchId FROM [dbo].[vw_BatchSummaryReceiptedWaste]"
            groupBy = "GROUP BY [FruitPerPack],[GradeCode],[HandlingUnitCode],[HandlingUnitDescription],[ProductSizeCode],[ProductSizeDescription],[ProductDescription],[ProductCode],[ProductId],[GradeDescription],BatchCode,BatchId"
        End If


        Try
            ' The Using block disposes the command after the table has been filled;
            ' ExecuteDataTable runs with the same system arguments and transaction used to build
            ' the command.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupBy)
                Dim dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return dt
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the message, so callers
            ' cannot catch by the original exception type and the original stack trace is not
            ' attached as an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only stores the system arguments and transaction; nothing is validated or opened here, so
    ''' the object does no database work until ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region


#Region "Filter Properties"


    ''' <summary>
    ''' Filter builder consumed by ListAsDataTable. Each property keys its value on TABLE_NAME plus
    ''' a FieldNames column through the base class; the optional arithOperator index argument,
    ''' defaulting to "=", reaches SetFilter only, so a getter reads the stored value whatever
    ''' operator is named. Getters pass 0, vbNullString or Date.MinValue as the default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Usage example: filter.BatchId("&gt;=") = 100 stores a BatchId filter with operator
        ''' "&gt;="; reading filter.BatchId asks GetFilterValue for that column with 0 as the
        ''' default.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.BatchId)>
        <DisplayName("False")>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of the BatchId filter, keyed on the same column as BatchId; it is write-only,
        ''' so the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator,
                          "BatchIds", "BatchIds")
            End Set
        End Property
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Units, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Units, DbType.Int32, value, arithOperator)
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
        ''' <summary>
        ''' TCEs is filtered as Decimal, so a value such as 2.5 can be set here, while Units and
        ''' Weight take Int32 values only.
        ''' </summary>
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TcEs, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of the ProductId filter, keyed on the same column; PalletIds below follows the
        ''' same pattern for PalletId.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator,
                          "ProductIds", "ProductIds")
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, vbNullString)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator,
                          "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' Date.MinValue is supplied as the default when the StartDateTime filter value is read
        ''' back.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.StartDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on StartDateTime in one call through SetDateRange instead of a
        ''' single value with an operator.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub
        Public Property TippedPackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TippedPackrunStartDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.TippedPackrunStartDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper for TippedPackrunStartDate, again keyed on TABLE_NAME.
        ''' </summary>
        Public Sub TippedPackrunStartDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.TippedPackrunStartDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsRetipped is filtered as Int32, so callers pass a number such as 1; in VB a Boolean
        ''' True converts to -1, not 1.
        ''' </summary>
        Public Property IsRetipped(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.IsRetipped, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.IsRetipped, DbType.Int32, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region " Field Names "
    ''' <summary>
    ''' Column names of the view, used as filter keys, by GetPropertysFieldName and in
    ''' OpenRecordSelect and ToArray. Constant names follow the filter property names and values
    ''' follow the view; the two differ only for TcEs, whose value is "TCEs".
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
        Public Const TcEs As String = "TCEs"
        Public Const Weight As String = "Weight"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductId As String = "ProductId"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const PalletId As String = "PalletId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const TippedPackrunStartDate As String = "TippedPackrunStartDate"
        Public Const IsRetipped As String = "IsRetipped"

        ''' <summary>
        ''' Unfiltered select of all 23 columns in the same order as ToArray and
        ''' ListAsDataTableColumnIndex; unlike ListAsDataTable it neither sums nor groups.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  BatchId, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, Units, FruitPerPack, TCEs, Weight, GradeCode, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PlantingCode, ProductDescription, ProductId, GradeDescription, PalletId, StartDateTime, TippedPackrunStartDate, IsRetipped FROM dbo.vw_BatchSummaryReceiptedWaste"

        ''' <summary>
        ''' Builds a new array on each call, so a caller changing it affects no other caller; order
        ''' matches OpenRecordSelect, e.g. index 9 holds "Weight".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {BatchId, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, Units, FruitPerPack, TcEs, Weight, GradeCode, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PlantingCode, ProductDescription, ProductId, GradeDescription, PalletId, StartDateTime, TippedPackrunStartDate, IsRetipped}
        End Function

    End Class
#End Region

#Region " Column Indices For ListAsDataTable Method"
    ''' <summary>
    ''' Zero-based positions of each column in OpenRecordSelect and ToArray, e.g. TcEs = 8 is the
    ''' ninth column. The tables ListAsDataTable returns start with Units, FruitPerPack, TCEs and
    ''' Weight instead, so index 0 of its result is Units, not BatchId.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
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
        ProductId = 17
        GradeDescription = 18
        PalletId = 19
        StartDateTime = 20
        TippedPackrunStartDate = 21
        ''' <summary>
        ''' The last index is 22 for the 23 names in ToArray; a new column has to be added to
        ''' FieldNames, ToArray, OpenRecordSelect, this enum and GetPropertysFieldName together.
        ''' </summary>
        IsRetipped = 22
    End Enum
#End Region
End Class
