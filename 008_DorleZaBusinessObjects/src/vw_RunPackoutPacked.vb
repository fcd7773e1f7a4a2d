' Lists per-run packout totals from the vw_RunPackoutPacked database view and provides a typed
' filter object for narrowing that list. A caller fills a FilterArguments instance, where each
' property setter records a condition against a view column, and passes it to ListAsDataTable.
' That method turns the filter into a where clause and runs a summing, grouping query through
' Torvovia.Core.Data, using the system arguments and transaction captured by the constructor.
' GetPropertysFieldName and FieldNames map property names to the view's column names, which differ
' only in casing for TcEs ("TCEs") and PalletId ("PalletID").
Imports Torvovia.Core
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_RunPackoutPacked

    ''' <summary>
    ''' Context handed to every Torvovia.Core.Data call in ListAsDataTable. It is set once in the
    ''' constructor and never replaced, so one instance always queries through the same context.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed alongside mSysArgs to both CreateCommand and ExecuteDataTable, so the query runs
    ''' inside whatever transaction the caller supplied when constructing this object.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_RunPackoutPacked"

    ''' <summary>
    ''' Takes the context and transaction that every later query on this instance uses; neither
    ''' argument is checked here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per distinct combination of the grouped columns, with PackedWeight,
    ''' PackedQuantity and TCEs summed across the view rows that share that combination. PalletID is
    ''' neither selected nor grouped, so rows for different pallets of the same run, grade, size and
    ''' product collapse into one total. For example, two view rows with PackedQuantity 40 and 60
    ''' that differ only by pallet come back as a single row with PackedQuantity 100.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim dt As DataTable
        Dim sql As String

        ' The filter arguments are used twice: here to produce the where text, and again in
        ' CreateCommand below, which receives filterArgs together with that text.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The summed columns come last and are aliased back to their view column names, so the
        ' returned DataTable exposes them as PackedWeight, PackedQuantity and TCEs just like the
        ' unsummed view.
        sql = "SELECT  PackrunId, PackrunCode, RunStartDate, RunEndDate, PackrunTypeDescription, FacilityCode, FacilityDescription, GradeId, HandlingUnitId, ProductSizeId, FruitPerPack, ProductCode, ProductDescription, ProductId, SUM(PackedWeight) AS PackedWeight, SUM(PackedQuantity) AS PackedQuantity, SUM(TCEs) AS TCEs FROM dbo.vw_RunPackoutPacked"
        ' Must list exactly the non-aggregated columns of the SELECT above, because standard SQL
        ' requires every selected non-aggregate to appear in GROUP BY. Adding a column to one list
        ' without the other makes the query fail.
        groupBy = "GROUP BY  PackrunId, PackrunCode, RunStartDate, RunEndDate, PackrunTypeDescription, FacilityCode, FacilityDescription, GradeId, HandlingUnitId, ProductSizeId, FruitPerPack, ProductCode, ProductDescription, ProductId"

        Try
            ' The Using block disposes the command once ExecuteDataTable returns; a DataTable is a
            ' disconnected object, so the returned table stays usable after that.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, groupBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the original message.
            ' Callers therefore cannot catch a specific exception type from here, and the original
            ' exception is not attached as an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

#Region "Filter Properties"
    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Each property is keyed by TABLE_NAME plus a
    ''' column name, and its optional arithOperator argument, "=" by default, goes to SetFilter with
    ''' the value. A caller writes args.PackrunId("&gt;=") = 100 to record a comparison other than
    ''' equality. Getters read back the value stored under the same key through GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False"), RadPropertyKey(TABLE_NAME, "PackrunId")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Only this getter passes an explicit default of 0 to GetFilterValue; the other
                ' getters use the call without a default.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the PackrunId condition, set on the same column as the singular
        ''' property. GradeIds, HandlingUnitIds, ProductSizeIds, ProductIds and PalletIds follow the
        ''' same pattern for their own columns.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property RunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "RunStartDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "RunStartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records both bounds in one SetDateRange call on RunStartDate rather than through two
        ''' operator settings; RunEndDateRangeSet does the same for RunEndDate.
        ''' </summary>
        Public Sub RunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "RunStartDate", fromDate, toDate)
        End Sub

        Public Property RunEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "RunEndDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "RunEndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub RunEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "RunEndDate", fromDate, toDate)
        End Sub

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ListAsDataTable sums this column, so a condition placed in its where clause is tested
        ''' against each unsummed view row before grouping, not against the total. The same holds
        ''' for PackedQuantity and TcEs.
        ''' </summary>
        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackedWeight")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackedQuantity")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled TcEs, but the stored key and column are "TCEs", matching
        ''' FieldNames.TcEs.
        ''' </summary>
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TCEs")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TCEs", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        ''' <summary>
        ''' PalletID is not in ListAsDataTable's SELECT, but a where condition on it still restricts
        ''' the view rows before they are grouped and summed.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletID")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
    End Class
#End Region

    'what columns do we want returned in a datatable format?
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Values run from 0 to 17 in the same order as FieldNames.ToArray and the columns of
        ''' FieldNames.OpenRecordSelect. For example, TcEs is 9, and ToArray()(9) is "TCEs".
        ''' </summary>
        PackrunId
        PackrunCode
        RunStartDate
        RunEndDate
        PackrunTypeDescription
        FacilityCode
        FacilityDescription
        PackedWeight
        PackedQuantity
        TcEs
        GradeId
        HandlingUnitId
        ProductSizeId
        FruitPerPack
        ProductCode
        ProductDescription
        ProductId
        PalletId
    End Enum

    'check each of the filter property names and return the column name for the where statement.
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Matching is on the member's exact name, so only the 18 singular property names resolve.
        ' A plural list property such as PackrunIds, or any other name, falls through to the
        ' NotSupportedException.
        Select Case m.Name
            Case "PackrunId" : Return FieldNames.PackrunId
            Case "PackrunCode" : Return FieldNames.PackrunCode
            Case "RunStartDate" : Return FieldNames.RunStartDate
            Case "RunEndDate" : Return FieldNames.RunEndDate
            Case "PackrunTypeDescription" : Return FieldNames.PackrunTypeDescription
            Case "FacilityCode" : Return FieldNames.FacilityCode
            Case "FacilityDescription" : Return FieldNames.FacilityDescription
            Case "PackedWeight" : Return FieldNames.PackedWeight
            Case "PackedQuantity" : Return FieldNames.PackedQuantity
            ' Example: a member named "TcEs" returns "TCEs", the view's own spelling.
            Case "TcEs" : Return FieldNames.TcEs
            Case "GradeId" : Return FieldNames.GradeId
            Case "HandlingUnitId" : Return FieldNames.HandlingUnitId
            Case "ProductSizeId" : Return FieldNames.ProductSizeId
            Case "FruitPerPack" : Return FieldNames.FruitPerPack
            Case "ProductCode" : Return FieldNames.ProductCode
            Case "ProductDescription" : Return FieldNames.ProductDescription
            Case "ProductId" : Return FieldNames.ProductId
            Case "PalletId" : Return FieldNames.PalletId
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    'For performance we will just specify the columns needed
    Public Class FieldNames

        ''' <summary>
        ''' These constants hold the view's column names exactly as written in SQL, which is why
        ''' TcEs and PalletId differ in case from their property names.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const RunStartDate As String = "RunStartDate"
        Public Const RunEndDate As String = "RunEndDate"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackedWeight As String = "PackedWeight"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const TcEs As String = "TCEs"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductId As String = "ProductId"
        Public Const PalletId As String = "PalletID"

        ''' <summary>
        ''' Builds a new 18-element array on every call, so callers may change the result without
        ''' affecting the constants or other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, PackrunCode, RunStartDate, RunEndDate, PackrunTypeDescription, FacilityCode, FacilityDescription, PackedWeight, PackedQuantity, TcEs, GradeId, HandlingUnitId, ProductSizeId, FruitPerPack, ProductCode, ProductDescription, ProductId, PalletId}
        End Function

        ''' <summary>
        ''' Unlike ListAsDataTable, this text selects all 18 view columns, including PalletID, with
        ''' no summing or grouping, so it yields one row per view row.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunCode, RunStartDate, RunEndDate, PackrunTypeDescription, FacilityCode, FacilityDescription, PackedWeight, PackedQuantity, TCEs, GradeId, HandlingUnitId, ProductSizeId, FruitPerPack, ProductCode, ProductDescription, ProductId, PalletID FROM dbo.vw_RunPackoutPacked"
    End Class

    Public Overrides Function ToString() As String
        ' Returns the runtime type name: "vw_RunPackoutPacked" for this class, or the derived
        ' type's name for any subclass.
        Return Me.GetType.Name
    End Function

End Class
