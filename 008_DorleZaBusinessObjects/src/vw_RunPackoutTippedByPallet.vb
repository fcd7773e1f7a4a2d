' Runs read-only aggregate queries against the database view dbo.vw_RunPackoutTippedByPallet and
' describes that view's columns for filtering. A caller builds the class with system arguments and
' a transaction, fills a nested FilterArguments object through its per-column properties, and
' passes it to one of the ListAs methods. Each of those methods joins its own SELECT and GROUP BY
' text with a WHERE clause built from the filters. It then hands the pieces to CreateCommand and
' ExecuteDataTable, together with the stored arguments and transaction. Column names appear both
' in FieldNames and as literal text inside the SQL strings, so renaming a view column means
' changing both.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_RunPackoutTippedByPallet 

    ''' <summary>
    ''' System arguments captured by the constructor and passed unchanged to CreateCommand and
    ''' ExecuteDataTable by all three query methods.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction captured by the constructor and given to every command this instance builds, so
    ''' all of its queries run inside whatever transaction the caller supplied.
    ''' </summary>
    Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' Name of the view, used by TableName and as the table key in every RadPropertyKey attribute
    ''' and every SetFilter and GetFilterValue call; the SQL strings spell out the view name
    ''' separately with its dbo schema.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutTippedByPallet"


    ''' <summary>
    ''' Maps a property reached through reflection to the view column it filters on. Every
    ''' FieldNames constant holds the same text as its property name, so a supported name comes back
    ''' unchanged; for example "TippedWeight" yields "TippedWeight". The Select Case decides which
    ''' names are allowed.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim result As String
        Select Case m.Name
            Case "PackrunId"
                result = FieldNames.PackrunId
            Case "StartDateTime"
                result = FieldNames.StartDateTime
            Case "EndDateTime"
                result = FieldNames.EndDateTime
            Case "FacilityCode"
                result = FieldNames.FacilityCode
            Case "FacilityDescription"
                result = FieldNames.FacilityDescription
            Case "PackrunTypeDescription"
                result = FieldNames.PackrunTypeDescription
            Case "RequiresInwardsWeights"
                result = FieldNames.RequiresInwardsWeights
            Case "Units"
                result = FieldNames.Units
            Case "TippedWeight"
                result = FieldNames.TippedWeight
            Case "ProductCode"
                result = FieldNames.ProductCode
            Case "ProductDescription"
                result = FieldNames.ProductDescription
            Case "ProductSizeDescription"
                result = FieldNames.ProductSizeDescription
            Case "PackCount"
                result = FieldNames.PackCount
            Case "InwardsReceiptNumber"
                result = FieldNames.InwardsReceiptNumber
            Case "ExternalLoadNumber"
                result = FieldNames.ExternalLoadNumber
            Case "PalletNumber"
                result = FieldNames.PalletNumber
            Case "HandlingUnitDescription"
                result = FieldNames.HandlingUnitDescription
            Case "ProduceId"
                result = FieldNames.ProduceId
            Case "ExternalLoadRef"
                result = FieldNames.ExternalLoadRef
            Case "Bins"
                result = FieldNames.Bins
            Case "Crates"
                result = FieldNames.Crates
            ' Any other member throws NotSupportedException, including the list setters PackrunIds
            ' and ProduceIds and the TableName property, since none of them has a case here.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return result
    End Function


    ''' <summary>
    ''' Returns the class name rather than any row data, because an instance holds no row values.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per inwards receipt number, with Units, TippedWeight, Bins and Crates summed
    ''' across all view rows that pass the filters. Only these five columns come back, so
    ''' ListAsDataTableColumnIndex positions do not line up with this result.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSelect As String = String.Empty

        ' The CASE turns the literal receipt number 'N/A' into -1 and casts any other value to
        ' int, so each receipt number in the filtered rows must be 'N/A' or text convertible to
        ' int. For example, receipt '1234' with two view rows of 10 and 5 units gives one row with
        ' InwardsReceiptNumber 1234 and Units 15.
        strSelect = "SELECT " & _
            " SUM(dbo.vw_RunPackoutTippedByPallet.Units) AS Units, SUM(dbo.vw_RunPackoutTippedByPallet.TippedWeight) AS TippedWeight, CASE WHEN dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber = 'N/A' THEN -1 ELSE CAST(dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber AS Int) END AS InwardsReceiptNumber, SUM(dbo.vw_RunPackoutTippedByPallet.Bins) AS Bins, SUM(dbo.vw_RunPackoutTippedByPallet.Crates) AS Crates " & _
            "FROM dbo.vw_RunPackoutTippedByPallet"

        ' Filters act on view rows before grouping, so a filter on PalletNumber or ProductCode
        ' narrows which rows are summed rather than splitting the output.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        ' Left empty, so no ORDER BY is passed and row order is whatever the database returns.
        Dim strOrderBy As String = String.Empty
        Dim strGroupBy As String = String.Empty

        ' Grouping is on the raw column while the select list shows the CASE expression over it,
        ' which SQL accepts because that expression uses only the grouped column.
        strGroupBy = _
           "GROUP BY dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber"


        Try

            ' The Using disposes the command once ExecuteDataTable has returned; the filled
            ' DataTable is returned to the caller.
            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
                Return dt
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message; the
            ' original exception's type and inner details are not passed on.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both arguments are stored without checks and reused by every query call, so one instance
    ''' runs all its queries with the same system arguments and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Typed filter builder for this view. Each property setter records a condition on one column
    ''' through SetFilter, and each getter reads it back through GetFilterValue with a default that
    ''' suits its type. arithOperator defaults to "=", so a plain assignment means equality, while
    ''' Units("&gt;=") = 10 stores a condition on Units with operator &gt;= and value 10.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, "PackrunId")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PackrunId filter. It targets the same column but passes the
        ''' whole list plus the extra name "PackrunIds" twice to SetFilter, so several run ids can
        ''' be given at once. It has no getter and no RadPropertyKey attribute.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property


        ''' <summary>
        ''' DateTime.MinValue is passed as the getter's default, in step with the 0 and "" defaults
        ''' used by the numeric and text filters.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "StartDateTime")> _
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.StartDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on StartDateTime through SetDateRange instead of a single operator
        ''' condition; EndDateTimeRangeSet below does the same for EndDateTime.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "EndDateTime")> _
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.EndDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.EndDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Text filters pass DbType.String and use an empty string as the getter's default.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "FacilityCode")> _
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "FacilityDescription")> _
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "PackrunTypeDescription")> _
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackrunTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "RequiresInwardsWeights")> _
        Public Property RequiresInwardsWeights(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' CBool(0) is False, so False is the default passed for this Boolean filter.
                Return GetFilterValue(TABLE_NAME, FieldNames.RequiresInwardsWeights, CBool(0))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.RequiresInwardsWeights, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This compares the view's per-row Units before any SUM in the query methods, so
        ''' Units("&gt;") = 5 keeps the rows with more than 5 units, which are then summed.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Units")> _
        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Units, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Units, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "TippedWeight")> _
        Public Property TippedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' CDec(0) gives a Decimal zero so the default matches the Decimal property type,
                ' unlike the Integer zero used by the other numeric filters.
                Return GetFilterValue(TABLE_NAME, FieldNames.TippedWeight, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TippedWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ProductCode")> _
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ProductDescription")> _
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ProductSizeDescription")> _
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "PackCount")> _
        Public Property PackCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackCount, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackCount, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the raw string column, so the value must be the text stored in the view, such
        ''' as 'N/A', and not the -1 that ListAsDataTable outputs for it.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "InwardsReceiptNumber")> _
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ExternalLoadNumber")> _
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "PalletNumber")> _
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "HandlingUnitDescription")> _
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ProduceId")> _
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProduceId filter, built the same way as PackrunIds but with the name
        ''' "ProduceIds".
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ExternalLoadRef")> _
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalLoadRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalLoadRef, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "Bins")> _
        Public Property Bins(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Bins, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Bins, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "Crates")> _
        Public Property Crates(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Crates, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Crates, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view as constants, each holding the same text as its own name.
    ''' FilterArguments, GetPropertysFieldName and ToArray all read from here.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const RequiresInwardsWeights As String = "RequiresInwardsWeights"
        Public Const Units As String = "Units"
        Public Const TippedWeight As String = "TippedWeight"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PackCount As String = "PackCount"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const Bins As String = "Bins"
        Public Const Crates As String = "Crates"

        ''' <summary>
        ''' Plain select of all 21 columns without aggregation, in the same order as ToArray and
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT " & _
            " PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, TippedWeight, ProductCode, ProductDescription, ProductSizeDescription, PackCount, InwardsReceiptNumber, ExternalLoadNumber, PalletNumber, HandlingUnitDescription, ProduceId, ExternalLoadRef, Bins, Crates " & _
            "FROM dbo.vw_RunPackoutTippedByPallet"

        ''' <summary>
        ''' Builds a new array of the 21 column names on each call, in the same order as
        ''' OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, TippedWeight, ProductCode, ProductDescription, ProductSizeDescription, PackCount, InwardsReceiptNumber, ExternalLoadNumber, PalletNumber, HandlingUnitDescription, ProduceId, ExternalLoadRef, Bins, Crates}
        End Function
    End Class


    ''' <summary>
    ''' Returns one row per distinct combination of run, facility, product, handling unit, receipt
    ''' and external load, with Units, PackCount and TippedWeight summed. ProductSizeDescription,
    ''' PalletNumber, ProduceId, ExternalLoadRef, Bins and Crates are not selected, so view rows
    ''' that differ only in those collapse into one row.
    ''' </summary>
    Public Function ListAsDataTableForQUAVEDEXPackout(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSelect As String = String.Empty

        ' InwardsReceiptId and ReceiptedDate are read from the view here but have no FieldNames
        ' constant or FilterArguments property, so they can be returned but not filtered through
        ' this class.
        strSelect = "SELECT " & _
            " dbo.vw_RunPackoutTippedByPallet.PackrunId, dbo.vw_RunPackoutTippedByPallet.StartDateTime, dbo.vw_RunPackoutTippedByPallet.EndDateTime, dbo.vw_RunPackoutTippedByPallet.FacilityCode, dbo.vw_RunPackoutTippedByPallet.FacilityDescription, dbo.vw_RunPackoutTippedByPallet.PackrunTypeDescription, dbo.vw_RunPackoutTippedByPallet.RequiresInwardsWeights, SUM(dbo.vw_RunPackoutTippedByPallet.Units) Units, SUM(dbo.vw_RunPackoutTippedByPallet.PackCount) AS PackCount, SUM(dbo.vw_RunPackoutTippedByPallet.TippedWeight) AS TippedWeight, dbo.vw_RunPackoutTippedByPallet.ProductCode, dbo.vw_RunPackoutTippedByPallet.ProductDescription, dbo.vw_RunPackoutTippedByPallet.HandlingUnitDescription, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptId, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber, dbo.vw_RunPackoutTippedByPallet.ReceiptedDate, dbo.vw_RunPackoutTippedByPallet.ExternalLoadNumber " & _
            "FROM dbo.vw_RunPackoutTippedByPallet"

        ' Built the same way as in ListAsDataTable; the filters apply before the summing.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim strOrderBy As String = String.Empty
        Dim strGroupBy As String = String.Empty

        ' Must list every non-aggregated column of the select list above; adding a plain column to
        ' the select without adding it here makes the database reject the query.
        strGroupBy = _
           "GROUP BY dbo.vw_RunPackoutTippedByPallet.PackrunId, dbo.vw_RunPackoutTippedByPallet.StartDateTime, " & _
           "dbo.vw_RunPackoutTippedByPallet.EndDateTime, dbo.vw_RunPackoutTippedByPallet.FacilityCode, " & _
           "dbo.vw_RunPackoutTippedByPallet.FacilityDescription, dbo.vw_RunPackoutTippedByPallet.PackrunTypeDescription, " & _
           "dbo.vw_RunPackoutTippedByPallet.RequiresInwardsWeights, " & _
           "dbo.vw_RunPackoutTippedByPallet.ProductCode, dbo.vw_RunPackoutTippedByPallet.ProductDescription, " & _
           "dbo.vw_RunPackoutTippedByPallet.HandlingUnitDescription, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptId, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber, " & _
           "dbo.vw_RunPackoutTippedByPallet.ReceiptedDate, dbo.vw_RunPackoutTippedByPallet.ExternalLoadNumber"

        Try

            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
                Return dt
            End Using

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataTable of per-pallet sums. Filters, command creation, execution and error
    ''' handling follow the same path as the other two query methods.
    ''' </summary>
    Public Function ListAsDataTableForQUAVEDEXPackoutByPallets(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSelect As String = String.Empty

        ' Same as ListAsDataTableForQUAVEDEXPackout but split by PalletNumber, and without
        ' ExternalLoadNumber. For example, two pallets of the same product and receipt in one
        ' run give two rows here instead of one summed row.
        strSelect = "SELECT " & _
            " dbo.vw_RunPackoutTippedByPallet.PackrunId, dbo.vw_RunPackoutTippedByPallet.PalletNumber, dbo.vw_RunPackoutTippedByPallet.StartDateTime, dbo.vw_RunPackoutTippedByPallet.EndDateTime, dbo.vw_RunPackoutTippedByPallet.FacilityCode, dbo.vw_RunPackoutTippedByPallet.FacilityDescription, dbo.vw_RunPackoutTippedByPallet.PackrunTypeDescription, dbo.vw_RunPackoutTippedByPallet.RequiresInwardsWeights, SUM(dbo.vw_RunPackoutTippedByPallet.Units) Units, SUM(dbo.vw_RunPackoutTippedByPallet.PackCount) AS PackCount, SUM(dbo.vw_RunPackoutTippedByPallet.TippedWeight) AS TippedWeight, dbo.vw_RunPackoutTippedByPallet.ProductCode, dbo.vw_RunPackoutTippedByPallet.ProductDescription, dbo.vw_RunPackoutTippedByPallet.HandlingUnitDescription, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptId, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber, dbo.vw_RunPackoutTippedByPallet.ReceiptedDate " & _
            "FROM dbo.vw_RunPackoutTippedByPallet"

        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim strOrderBy As String = String.Empty
        Dim strGroupBy As String = String.Empty

        ' Every plain column in the select above is repeated here; the summed Units, PackCount and
        ' TippedWeight are the only ones left out.
        strGroupBy = _
           "GROUP BY dbo.vw_RunPackoutTippedByPallet.PackrunId, dbo.vw_RunPackoutTippedByPallet.PalletNumber, dbo.vw_RunPackoutTippedByPallet.StartDateTime, " & _
           "dbo.vw_RunPackoutTippedByPallet.EndDateTime, dbo.vw_RunPackoutTippedByPallet.FacilityCode, " & _
           "dbo.vw_RunPackoutTippedByPallet.FacilityDescription, dbo.vw_RunPackoutTippedByPallet.PackrunTypeDescription, " & _
           "dbo.vw_RunPackoutTippedByPallet.RequiresInwardsWeights, " & _
           "dbo.vw_RunPackoutTippedByPallet.ProductCode, dbo.vw_RunPackoutTippedByPallet.ProductDescription, " & _
           "dbo.vw_RunPackoutTippedByPallet.HandlingUnitDescription, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptId, dbo.vw_RunPackoutTippedByPallet.InwardsReceiptNumber, " & _
           "dbo.vw_RunPackoutTippedByPallet.ReceiptedDate"

        Try

            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
                Return dt
            End Using

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Zero-based positions that follow the column order of OpenRecordSelect and
    ''' FieldNames.ToArray. The three grouped queries return other column sets and orders, so these
    ''' positions line up with a result laid out like OpenRecordSelect, not with their output.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        StartDateTime = 1
        EndDateTime = 2
        FacilityCode = 3
        FacilityDescription = 4
        PackrunTypeDescription = 5
        RequiresInwardsWeights = 6
        Units = 7
        TippedWeight = 8
        ProductCode = 9
        ProductDescription = 10
        ProductSizeDescription = 11
        PackCount = 12
        InwardsReceiptNumber = 13
        ExternalLoadNumber = 14
        PalletNumber = 15
        HandlingUnitDescription = 16
        ProduceId = 17
        ExternalLoadRef = 18
        Bins = 19
        Crates = 20
    End Enum

End Class
