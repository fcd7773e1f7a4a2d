' Reads the database view vw_ALRATRADataExport into a DataTable sorted by PackedOnDate, then puts
' Weight in Trays on rows whose SendAsKgsToALRATRA flag is true. Callers fill a FilterArguments
' object through its property setters and pass it to ListAsDataTable. Torvovia.Core.Data turns
' those stored conditions into the WHERE text, builds the command and runs it. FieldNames holds
' the column names shared by the filter setters, GetPropertysFieldName and the row lookups, so a
' name changed there changes all of them. The system arguments and transaction given to the
' constructor are kept in two fields and reused by each query.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Enums
Imports Torvovia.Interfaces.Enums.DB
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Gives read access to vw_ALRATRADataExport. The view's own columns are returned except Trays, which
''' ListAsDataTable replaces with Weight on lines sent as kilograms.
''' </summary>
<DataContractAttribute()> _
Public Class vw_ALRATRADataExport
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed together with mSysArgs to both data calls, so the query runs under whatever
    ''' transaction the constructor received.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_ALRATRADataExport"
    ''' <summary>
    ''' Maps a member name to its column name in FieldNames. For example, a member named
    ''' GradeAlratraCode gives "GradeALRATRACode". Any member not listed here, such as PackerIds,
    ''' SeasonIds or TableName, ends in the NotSupportedException below.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyResult As String
        Select Case m.Name
            Case "SupplierCode"
                propertyResult = FieldNames.SupplierCode
            Case "GrowingMethodCode"
                propertyResult = FieldNames.GrowingMethodCode
            Case "PackedOnDate"
                propertyResult = FieldNames.PackedOnDate
            Case "ProductSizeCode"
                propertyResult = FieldNames.ProductSizeCode
            Case "Tag"
                propertyResult = FieldNames.Tag
            Case "Trays"
                propertyResult = FieldNames.Trays
            Case "PackerCode"
                propertyResult = FieldNames.PackerCode
            Case "PackerId"
                propertyResult = FieldNames.PackerId
            Case "ProduceId"
                propertyResult = FieldNames.ProduceId
            Case "VarietyCode"
                propertyResult = FieldNames.VarietyCode
            Case "GradeAlratraCode"
                propertyResult = FieldNames.GradeAlratraCode
            Case "InwardsProduct"
                propertyResult = FieldNames.InwardsProduct
            Case "Season"
                propertyResult = FieldNames.Season
            Case "SendAsKgsToAlratra"
                propertyResult = FieldNames.SendAsKgsToAlratra
            Case "Weight"
                propertyResult = FieldNames.Weight
            Case "SeasonId"
                propertyResult = FieldNames.SeasonId
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        ' Each listed case assigns propertyResult and Case Else throws, so this line is reached
        ' only with an assigned name.
        Return propertyResult
    End Function
    ''' <summary>
    ''' Returns the class name "vw_ALRATRADataExport", not any row data.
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
    ''' The members follow the column order of commandStored, so a member's integer value is that
    ''' column's position in the SELECT list: Trays is 5 and Weight is 14. The two lists must be
    ''' changed together.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        SupplierCode
        GrowingMethodCode
        PackedOnDate
        ProductSizeCode
        Tag
        Trays
        PackerCode
        PackerId
        ProduceId
        VarietyCode
        GradeAlratraCode
        InwardsProduct
        Season
        SendAsKgsToAlratra
        Weight
        SeasonId
    End Enum
    ''' <summary>
    ''' Builds the WHERE text from filterArgs and runs the fixed SELECT with it, sorted by
    ''' PackedOnDate. It then walks the rows and copies Weight into Trays where SendAsKgsToALRATRA
    ''' is true.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim preFilter As String = String.Empty
        Dim postFilter As String = String.Empty
        Dim queryCommand As String
        ' Selects the same 16 columns as FieldNames.ToArray, in the same order, each qualified
        ' with the view name.
        Dim commandStored As String = "SELECT  dbo.vw_ALRATRADataExport.SupplierCode, dbo.vw_ALRATRADataExport.GrowingMethodCode, dbo.vw_ALRATRADataExport.PackedOnDate, dbo.vw_ALRATRADataExport.ProductSizeCode, dbo.vw_ALRATRADataExport.Tag, dbo.vw_ALRATRADataExport.Trays, dbo.vw_ALRATRADataExport.PackerCode, dbo.vw_ALRATRADataExport.PackerId, dbo.vw_ALRATRADataExport.ProduceId, dbo.vw_ALRATRADataExport.VarietyCode, dbo.vw_ALRATRADataExport.GradeALRATRACode, dbo.vw_ALRATRADataExport.InwardsProduct, dbo.vw_ALRATRADataExport.Season, dbo.vw_ALRATRADataExport.SendAsKgsToALRATRA, dbo.vw_ALRATRADataExport.Weight, dbo.vw_ALRATRADataExport.SeasonId FROM dbo.vw_ALRATRADataExport"
        ' The WHERE text comes only from the conditions stored in filterArgs. filterArgs is also
        ' passed to CreateCommand below.
        queryCommand = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The ORDER BY text goes to CreateCommand in the preFilter position, and postFilter stays
        ' empty.
        preFilter = " ORDER BY PackedOnDate"
        Dim returnData As DataTable
        Try
            ' The command is disposed as soon as the table is filled. The returned DataTable stays
            ' usable after that.
            Using sqlCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, _
                                                              commandStored, _
                                                              queryCommand, _
                                                              preFilter, _
                                                              postFilter)
                returnData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using

            ' An empty result skips this loop, and an empty table is returned.
            For Each dataRow As DataRow In returnData.Rows
                ' SendAsKgsToALRATRA must be non-null in every row. CBool on a DBNull value throws,
                ' and the whole call then fails.
                If CBool(dataRow("SendAsKgsToALRATRA")) Then
                    ' Example: a row with the flag true, Trays 12 and Weight 250.5 ends up with
                    ' Trays 250.5. Rows with the flag false keep their tray count. The change is
                    ' made only in the returned table, not in the database.
                    dataRow("Trays") = dataRow("Weight")
                End If
            Next

            Return returnData
        Catch ex As Exception
            ' Only the message is kept. The original exception type and stack trace are replaced,
            ' so callers catch a plain Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Each setter records one condition through SetFilter: the view name, a FieldNames column, the
    ''' DbType, the value and arithOperator, which defaults to "=". Each getter reads the stored
    ''' value back through GetFilterValue, with "" as the fallback for strings and Nothing for value
    ''' types. Nothing is zero, False or DateTime.MinValue depending on the type.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        <DisplayName("False"), RadPropertyKey("vw_ALRATRADataExport", "SupplierCode")> _
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingMethodCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingMethodCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on PackedOnDate through SetDateRange instead of a single operator
        ''' comparison.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub
        Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        Property Tag(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Tag, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Tag, DbType.String, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This compares the view's own Trays column. The Weight rewrite happens after the query,
        ''' so a Trays filter never sees kilogram values.
        ''' </summary>
        Property Trays(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Trays, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Trays, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Property PackerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        Property PackerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackerId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackerId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only: it takes a list of ids for the PackerId column and passes "PackerIds" twice
        ''' as extra SetFilter arguments. There is no getter to read the list back.
        ''' </summary>
        WriteOnly Property PackerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackerId, DbType.Int32, Value, arithOperator, "PackerIds", "PackerIds")
            End Set
        End Property
        Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Works like PackerIds, but against the ProduceId column.
        ''' </summary>
        WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        Property GradeAlratraCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeAlratraCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeAlratraCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A Boolean filter whose getter falls back to Nothing, which is False.
        ''' </summary>
        Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.InwardsProduct, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.InwardsProduct, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Property Season(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Season, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Season, DbType.String, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This filters on the flag that ListAsDataTable later reads to decide which rows get
        ''' Weight in place of Trays.
        ''' </summary>
        Property SendAsKgsToAlratra(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SendAsKgsToAlratra, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SendAsKgsToAlratra, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Compares the view's Weight column, which is the value copied into Trays on rows sent as
        ''' kilograms.
        ''' </summary>
        Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeasonId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Works like PackerIds, but against the SeasonId column.
        ''' </summary>
        WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, Value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property
        ''' <summary>
        ''' A parameterless constructor, so callers can create an empty filter and set only the
        ''' properties they need.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Constants shared by GetPropertysFieldName, the filter setters and ToArray. Their values must
    ''' match the view's real column names, including the "ALRATRA" capitalisation.
    ''' </summary>
    Public Class FieldNames
        Public Const SupplierCode As String = "SupplierCode"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const Tag As String = "Tag"
        Public Const Trays As String = "Trays"
        Public Const PackerCode As String = "PackerCode"
        Public Const PackerId As String = "PackerId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyCode As String = "VarietyCode"
        ''' <summary>
        ''' The column spelling is "ALRATRA", unlike the property name "Alratra". Row lookups in
        ''' ListAsDataTable use this column spelling.
        ''' </summary>
        Public Const GradeAlratraCode As String = "GradeALRATRACode"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const Season As String = "Season"
        ''' <summary>
        ''' The spelling here differs from the property name in the same way; ListAsDataTable reads
        ''' the row by "SendAsKgsToALRATRA".
        ''' </summary>
        Public Const SendAsKgsToAlratra As String = "SendAsKgsToALRATRA"
        Public Const Weight As String = "Weight"
        Public Const SeasonId As String = "SeasonId"
        ''' <summary>
        ''' Lists the same columns as commandStored, without the view name in front of each column.
        ''' A column added to one string must be added to the other.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierCode, GrowingMethodCode, PackedOnDate, ProductSizeCode, Tag, Trays, PackerCode, PackerId, ProduceId, VarietyCode, GradeALRATRACode, InwardsProduct, Season, SendAsKgsToALRATRA, Weight, SeasonId FROM dbo.vw_ALRATRADataExport"
        ''' <summary>
        ''' Returns the 16 column names in the same order as ListAsDataTableColumnIndex. The two
        ''' ALRATRA columns use their database spelling.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {SupplierCode, GrowingMethodCode, PackedOnDate, ProductSizeCode, _
                    Tag, Trays, PackerCode, PackerId, _
                    ProduceId, VarietyCode, GradeAlratraCode, InwardsProduct, _
                    FieldNames.Season, SendAsKgsToAlratra, Weight, SeasonId}
        End Function
    End Class
    ''' <summary>
    ''' Stores the system arguments and transaction that ListAsDataTable passes to each
    ''' Torvovia.Core.Data call. Nothing is checked or opened here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
