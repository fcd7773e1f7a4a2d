' Reads rows from the database view dbo.vw_RunPackoutSummaryReport into DataTables, with optional
' filters. A caller fills a nested FilterArguments object, whose setters record a column, a DbType
' and a comparison operator for each filter. ListAsDataTable turns those filters into a WHERE
' string with CreateWhereFromArrayList, then runs a fixed 61-column SELECT through CreateCommand
' and ExecuteDataTable. FetchBatchSummaryData takes the same path but builds its own filters and
' selects 27 columns. Both queries use the ISystemArguments and optional DbTransaction given to
' the constructor; FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName describe the
' view's column names, their positions and the property-to-column mapping.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core.DataObjectGenerator

''' <summary>
''' DataContract is set on the class, but no member carries DataMember, so DataContractSerializer
''' writes none of the private fields below; the serialized form of an instance has no connection or
''' transaction state.
''' </summary>
<DataContract()>
Public Class vw_RunPackoutSummaryReport
    ''' <summary>
    ''' Set once by the constructor and passed unchanged to CreateCommand and ExecuteDataTable by
    ''' both query methods. Nothing in this class checks it for Nothing before use.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Nothing unless the caller passes a transaction to the constructor. Each query hands this
    ''' same object to both CreateCommand and ExecuteDataTable, so every query an instance runs gets
    ''' the same transaction value.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Every FilterArguments setter, getter and date-range call passes this as its table argument.
    ''' The SELECT strings in ListAsDataTable, FetchBatchSummaryData and FieldNames.OpenRecordSelect
    ''' spell out the view name themselves, so changing this constant does not change the queried
    ''' view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutSummaryReport"

    ''' <summary>
    ''' Maps a property's member name to the view column it filters, matching on MemberInfo.Name
    ''' only; the member's declaring type is never checked. Most of the 61 cases return the name
    ''' unchanged. Seven differ only in letter case, for example "MmCountMax" gives "MMCountMax" and
    ''' "PackrunTypeId" gives "PackrunTypeID", matching the column strings used in FilterArguments
    ''' and FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId" : Return "PackrunId"
            Case "StartDateTime" : Return "StartDateTime"
            Case "EndDateTime" : Return "EndDateTime"
            Case "TotalPackedQuantity" : Return "TotalPackedQuantity"
            Case "TotalPackedWeight" : Return "TotalPackedWeight"
            ' The property spells the suffix "TcEs" and the column spells it "TCEs". The same
            ' pattern holds for TcEs and ProductTcEs below.
            Case "TotalTcEs" : Return "TotalTCEs"
            Case "PackrunCode" : Return "PackrunCode"
            Case "PackrunTypeDescription" : Return "PackrunTypeDescription"
            Case "FacilityCode" : Return "FacilityCode"
            Case "FacilityDescription" : Return "FacilityDescription"
            Case "GradeId" : Return "GradeId"
            Case "GradeCode" : Return "GradeCode"
            Case "GradeDescription" : Return "GradeDescription"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "HandlingUnitDescription" : Return "HandlingUnitDescription"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "ProductSizeDescription" : Return "ProductSizeDescription"
            Case "PackedWeight" : Return "PackedWeight"
            Case "PackedQuantity" : Return "PackedQuantity"
            Case "Packout" : Return "Packout"
            Case "PlantingCode" : Return "PlantingCode"
            Case "BatchCode" : Return "BatchCode"
            Case "SupplierModuleCode" : Return "SupplierModuleCode"
            Case "SupplierCode" : Return "SupplierCode"
            Case "SupplierDescription" : Return "SupplierDescription"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "Marketable" : Return "Marketable"
            Case "IsRegrade" : Return "IsRegrade"
            ' MmCount, MmCountMax and MmCountMin all map to columns that start with an upper-case
            ' "MM".
            Case "MmCount" : Return "MMCount"
            Case "MmCountMax" : Return "MMCountMax"
            Case "MmCountMin" : Return "MMCountMin"
            Case "IncludeInSizeProfile" : Return "IncludeInSizeProfile"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "ProduceDescription" : Return "ProduceDescription"
            ' The column ends in "ID" in capitals, unlike PackrunChargeTypeId, which keeps its
            ' name as written.
            Case "PackrunTypeId" : Return "PackrunTypeID"
            Case "PackrunChargeTypeDescription" : Return "PackrunChargeTypeDescription"
            Case "PackrunChargeTypeId" : Return "PackrunChargeTypeId"
            Case "MailingAddress1" : Return "MailingAddress1"
            Case "MailingAddress2" : Return "MailingAddress2"
            Case "IsWaste" : Return "IsWaste"
            Case "EntityName" : Return "EntityName"
            Case "Tag" : Return "Tag"
            Case "ProductGroupCode" : Return "ProductGroupCode"
            Case "ProductGroupDescription" : Return "ProductGroupDescription"
            Case "Inweight" : Return "Inweight"
            Case "TippedQuantity" : Return "TippedQuantity"
            Case "TcEs" : Return "TCEs"
            Case "ProductTcEs" : Return "ProductTCEs"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "HarvestDate" : Return "HarvestDate"
            Case "Comments" : Return "Comments"
            Case "PlantingId" : Return "PlantingId"
            Case "FillByWeight" : Return "FillByWeight"
            Case "SeasonId" : Return "SeasonId"
            Case "ReportingCode" : Return "ReportingCode"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "SupplierId" : Return "SupplierId"
            Case "PackoutReportComments" : Return "PackoutReportComments"
            Case "HandlingUnitTypeCode" : Return "HandlingUnitTypeCode"
            Case "HandlingUnitTypeDescription" : Return "HandlingUnitTypeDescription"
            ' Any member name outside the list, including the list-valued filter properties such
            ' as "BatchCodes" or "PackrunIds", throws NotSupportedException naming the member. Add
            ' a case here when a new column is added to the view, or filters on it will throw.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so a subclass would report its own name rather than
    ''' "vw_RunPackoutSummaryReport".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to the shared TABLE_NAME constant, for callers that hold an object rather
    ''' than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every row of the view that matches filterArgs. All 61 columns are selected, in the
    ''' order given by ListAsDataTableColumnIndex and FieldNames.ToArray. filterArgs reaches
    ''' CreateCommand as well as CreateWhereFromArrayList, so both helpers see the same filter set.
    ''' This method ignores all state except the two fields set by the constructor.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim strCommand As String
        Dim strWhere As String = String.Empty
        ' The WHERE text is built before the SELECT string. It is passed to CreateCommand
        ' separately, not joined onto strCommand here.
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Both strings stay empty and reach CreateCommand as they are. The SELECT text itself has
        ' no ORDER BY clause.
        Dim strOrderBy As String = String.Empty
        Dim strRays As String = String.Empty
        Dim dt As System.Data.DataTable
        ' Each column is prefixed with the view name. The list order must stay in step with
        ' ListAsDataTableColumnIndex, FieldNames.ToArray and FieldNames.OpenRecordSelect, because
        ' callers that read by position rely on it.
        strCommand = "SELECT  " +
            "dbo.vw_RunPackoutSummaryReport.PackrunId, " +
            "dbo.vw_RunPackoutSummaryReport.StartDateTime, " +
            "dbo.vw_RunPackoutSummaryReport.EndDateTime, " +
            "dbo.vw_RunPackoutSummaryReport.TotalPackedQuantity, " +
            "dbo.vw_RunPackoutSummaryReport.TotalPackedWeight, " +
            "dbo.vw_RunPackoutSummaryReport.TotalTCEs, " +
            "dbo.vw_RunPackoutSummaryReport.PackrunCode, " +
            "dbo.vw_RunPackoutSummaryReport.PackrunTypeDescription, " +
            "dbo.vw_RunPackoutSummaryReport.FacilityCode, " +
            "dbo.vw_RunPackoutSummaryReport.FacilityDescription, " +
            "dbo.vw_RunPackoutSummaryReport.GradeId, " +
            "dbo.vw_RunPackoutSummaryReport.GradeCode, " +
            "dbo.vw_RunPackoutSummaryReport.GradeDescription, " +
            "dbo.vw_RunPackoutSummaryReport.HandlingUnitCode, " +
            "dbo.vw_RunPackoutSummaryReport.HandlingUnitDescription, " +
            "dbo.vw_RunPackoutSummaryReport.ProductSizeCode, " +
            "dbo.vw_RunPackoutSummaryReport.ProductSizeDescription, " +
            "dbo.vw_RunPackoutSummaryReport.PackedWeight, " +
            "dbo.vw_RunPackoutSummaryReport.PackedQuantity, " +
            "dbo.vw_RunPackoutSummaryReport.Packout, " +
            "dbo.vw_RunPackoutSummaryReport.PlantingCode, " +
            "dbo.vw_RunPackoutSummaryReport.BatchCode, " +
            "dbo.vw_RunPackoutSummaryReport.SupplierModuleCode, " +
            "dbo.vw_RunPackoutSummaryReport.SupplierCode, " +
            "dbo.vw_RunPackoutSummaryReport.SupplierDescription, " +
            "dbo.vw_RunPackoutSummaryReport.FruitPerPack, " +
            "dbo.vw_RunPackoutSummaryReport.Marketable, " +
            "dbo.vw_RunPackoutSummaryReport.IsRegrade, " +
            "dbo.vw_RunPackoutSummaryReport.MMCount, " +
            "dbo.vw_RunPackoutSummaryReport.MMCountMax, " +
            "dbo.vw_RunPackoutSummaryReport.MMCountMin, " +
            "dbo.vw_RunPackoutSummaryReport.IncludeInSizeProfile, " +
            "dbo.vw_RunPackoutSummaryReport.VarietyDescription, " +
            "dbo.vw_RunPackoutSummaryReport.ProduceDescription, " +
            "dbo.vw_RunPackoutSummaryReport.PackrunTypeID, " +
            "dbo.vw_RunPackoutSummaryReport.PackrunChargeTypeDescription, " +
            "dbo.vw_RunPackoutSummaryReport.PackrunChargeTypeId, " +
            "dbo.vw_RunPackoutSummaryReport.MailingAddress1, " +
            "dbo.vw_RunPackoutSummaryReport.MailingAddress2, " +
            "dbo.vw_RunPackoutSummaryReport.IsWaste, " +
            "dbo.vw_RunPackoutSummaryReport.EntityName, " +
            "dbo.vw_RunPackoutSummaryReport.Tag, " +
            "dbo.vw_RunPackoutSummaryReport.ProductGroupCode, " +
            "dbo.vw_RunPackoutSummaryReport.ProductGroupDescription, " +
            "dbo.vw_RunPackoutSummaryReport.Inweight, " +
            "dbo.vw_RunPackoutSummaryReport.TippedQuantity, " +
            "dbo.vw_RunPackoutSummaryReport.TCEs, " +
            "dbo.vw_RunPackoutSummaryReport.ProductTCEs, " +
            "dbo.vw_RunPackoutSummaryReport.ProductCode, " +
            "dbo.vw_RunPackoutSummaryReport.ProductDescription, " +
            "dbo.vw_RunPackoutSummaryReport.HarvestDate, " +
            "dbo.vw_RunPackoutSummaryReport.Comments, " +
            "dbo.vw_RunPackoutSummaryReport.PlantingId, " +
            "dbo.vw_RunPackoutSummaryReport.FillByWeight, " +
            "dbo.vw_RunPackoutSummaryReport.SeasonId, " +
            "dbo.vw_RunPackoutSummaryReport.ReportingCode, " +
            "dbo.vw_RunPackoutSummaryReport.HandlingUnitId, " +
            "dbo.vw_RunPackoutSummaryReport.SupplierId, " +
            "dbo.vw_RunPackoutSummaryReport.PackoutReportComments, " +
            "dbo.vw_RunPackoutSummaryReport.HandlingUnitTypeCode, " +
            "dbo.vw_RunPackoutSummaryReport.HandlingUnitTypeDescription FROM dbo.vw_RunPackoutSummaryReport"
        ' CreateCommand, ExecuteDataTable and the Using disposal all run inside this Try, so a
        ' failure in any of them ends up in the Catch below.
        Try
            ' The command is disposed when the Using block ends. The filled DataTable is a
            ' disconnected object, so it stays usable after disposal and is returned below.
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strCommand, strWhere, strOrderBy, strRays)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            ' dt is assigned only inside the Using block. If ExecuteDataTable throws, control goes
            ' to the Catch and this Return is never reached.
            Return dt
        Catch ex As Exception
            ' The rethrown exception is a plain System.Exception carrying only the message text.
            ' The original exception type, inner exception and stack trace are not attached, so
            ' callers can only catch it as Exception.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Initialise this class.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As System.Data.Common.DbTransaction = Nothing)
        ' The constructor only stores these two values. No database call happens until a query
        ' method runs.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Collects the filters for a query on this view. Every scalar property pairs a view column
    ''' with a DbType and an operator string through SetFilter, and its getter reads back through
    ''' GetFilterValue. The operator parameter defaults to "=", so args.PackrunId = 5 sets an
    ''' equality filter, while args.StartDateTime("&lt;=") = d sets an upper bound.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' BatchCodes is the only property that carries IndexerName; the name it gives is the
        ''' property's own name.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("BatchCodes")>
        Public WriteOnly Property BatchCodes(Optional arithOperator As String = "=") As List(Of String)
            Set(value As List(Of String))
                ' This list filter sends its values as DbType.String, while the scalar BatchCode
                ' property sends DbType.AnsiString. Filtering the same column through the two
                ' properties therefore binds parameters of different types. The two trailing
                ' "BatchCodes" arguments are the extra names that SetFilter takes for list
                ' filters.
                SetFilter(TABLE_NAME, "BatchCode", System.Data.DbType.String, value, arithOperator, "BatchCodes", "BatchCodes")
            End Set
        End Property

        ''' <summary>
        ''' The getter takes no part in the operator: it looks up by table and column only and
        ''' passes 0 as the default. Reading args.PackrunId("&lt;") returns the same value as
        ''' args.PackrunId.
        ''' </summary>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Integer)
                ' Integer columns are bound as DbType.Int32. The operator string is forwarded to
                ' SetFilter as given, without any check here.
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List properties are write-only and have no getter. PackrunIds targets the same
        ''' "PackrunId" column as the scalar property above and adds the two "PackrunIds" names as
        ''' SetFilter's extra arguments.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Date getters pass DateTime.MinValue as the default, and setters bind DbType.DateTime.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "StartDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a date range on StartDateTime through the base class's SetDateRange,
        ''' with no operator argument. fromDate and toDate are forwarded in that order, and nothing
        ''' here checks that fromDate is not later than toDate.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "EndDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same as StartDateTimeRangeSet, but for the EndDateTime column. Only StartDateTime,
        ''' EndDateTime and HarvestDate have these range helpers.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        Public Property TotalPackedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TotalPackedQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TotalPackedQuantity", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal columns use Decimal.Zero as the getter default and bind as DbType.Decimal.
        ''' </summary>
        Public Property TotalPackedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TotalPackedWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TotalPackedWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property name uses "TcEs", but both calls pass the column spelling "TotalTCEs",
        ''' matching the case in GetPropertysFieldName.
        ''' </summary>
        Public Property TotalTcEs(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TotalTCEs", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TotalTCEs", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text columns use "" as the getter default and bind as DbType.AnsiString. BatchCodes is
        ''' the one string-valued filter in this class bound as DbType.String.
        ''' </summary>
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A write-only list filter on the GradeId column, with "GradeIds" as both extra names. It
        ''' follows the same shape as PackrunIds.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PackedWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PackedWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackedQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackedQuantity", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Packout is filtered as a Decimal, the same type as PackedWeight and Inweight, unlike the
        ''' Integer quantities next to it.
        ''' </summary>
        Public Property Packout(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Packout", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Packout", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PlantingCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The scalar form of the BatchCode filter, bound as AnsiString. FetchBatchSummaryData uses
        ''' the BatchCodes list form instead.
        ''' </summary>
        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Booleans use False as the getter default and bind as DbType.Boolean. IsRegrade,
        ''' IncludeInSizeProfile, IsWaste and FillByWeight follow the same shape.
        ''' </summary>
        Public Property Marketable(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Marketable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Marketable", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsRegrade(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsRegrade", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsRegrade", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MmCount is a String property bound as AnsiString, while MmCountMax and MmCountMin below
        ''' are Integer properties bound as Int32. A range filter on this column therefore uses
        ''' string comparison.
        ''' </summary>
        Public Property MmCount(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "MMCount", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MMCount", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name is "MMCountMax", upper-case MM, matching FieldNames.MmCountMax.
        ''' </summary>
        Public Property MmCountMax(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "MMCountMax", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MMCountMax", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MmCountMin(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "MMCountMin", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MMCountMin", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IncludeInSizeProfile(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInSizeProfile", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInSizeProfile", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both calls pass "PackrunTypeID" with capital ID. A lookup with "PackrunTypeId" would
        ''' name a different key in the base class.
        ''' </summary>
        Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on "PackrunTypeID", using the same capitalised column name as the scalar
        ''' property above.
        ''' </summary>
        Public WriteOnly Property PackrunTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property

        Public Property PackrunChargeTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunChargeTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunChargeTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunChargeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on "PackrunChargeTypeId". This column keeps the lower-case "Id" spelling,
        ''' unlike PackrunTypeID.
        ''' </summary>
        Public WriteOnly Property PackrunChargeTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", System.Data.DbType.Int32, value, arithOperator, "PackrunChargeTypeIds", "PackrunChargeTypeIds")
            End Set
        End Property

        Public Property MailingAddress1(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "MailingAddress1", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MailingAddress1", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MailingAddress2(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "MailingAddress2", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MailingAddress2", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property IsWaste(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsWaste", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsWaste", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property EntityName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "EntityName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "EntityName", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Tag(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Tag", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Tag", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductGroupCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Inweight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Inweight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Inweight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TippedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TippedQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TippedQuantity", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TcEs is an Integer filter on the "TCEs" column, while ProductTcEs below is a Decimal
        ''' filter on "ProductTCEs".
        ''' </summary>
        Public Property TcEs(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TCEs", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TCEs", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Bound as DbType.Decimal, so fractional values can be compared here, unlike the Integer
        ''' TCEs and TotalTCEs filters.
        ''' </summary>
        Public Property ProductTcEs(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "ProductTCEs", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ProductTCEs", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate has both a single-value filter with an operator and the HarvestDateRangeSet
        ''' helper below.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Calls SetDateRange on the HarvestDate column with fromDate and toDate in that order. The
        ''' helper has no operator argument.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property Comments(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Comments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Comments", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on PlantingId. SeasonIds, HandlingUnitIds and SupplierIds below have the
        ''' same shape, each targeting the column named without the trailing "s".
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property FillByWeight(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "FillByWeight", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "FillByWeight", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SeasonId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SeasonId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A write-only list filter on SeasonId. There is no getter, so the values set cannot be
        ''' read back through this property.
        ''' </summary>
        Public WriteOnly Property SeasonIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SeasonId", System.Data.DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        Public Property ReportingCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ReportingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReportingCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A write-only list filter on HandlingUnitId, with "HandlingUnitIds" as both extra names
        ''' for SetFilter.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A write-only list filter on SupplierId. Like the other list properties, it has no entry
        ''' in GetPropertysFieldName.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property PackoutReportComments(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackoutReportComments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackoutReportComments", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitTypeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is the last column in the view's list and matches index 60 of
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Property HandlingUnitTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants for the view, so callers can read DataTable columns by name without
    ''' repeating string literals. Each constant's value is the database spelling; the seven case
    ''' differences from the constant names are TotalTCEs, MMCount, MMCountMax, MMCountMin,
    ''' PackrunTypeID, TCEs and ProductTCEs.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const TotalPackedQuantity As String = "TotalPackedQuantity"
        Public Const TotalPackedWeight As String = "TotalPackedWeight"
        ''' <summary>
        ''' The constant is named TotalTcEs, but its value is the column spelling "TotalTCEs".
        ''' </summary>
        Public Const TotalTcEs As String = "TotalTCEs"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PackedWeight As String = "PackedWeight"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const Packout As String = "Packout"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Marketable As String = "Marketable"
        Public Const IsRegrade As String = "IsRegrade"
        Public Const MmCount As String = "MMCount"
        Public Const MmCountMax As String = "MMCountMax"
        Public Const MmCountMin As String = "MMCountMin"
        Public Const IncludeInSizeProfile As String = "IncludeInSizeProfile"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>
        ''' The value ends in "ID" to match the view column. Comparing it against the property name
        ''' "PackrunTypeId" with a case-sensitive compare would fail.
        ''' </summary>
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const MailingAddress1 As String = "MailingAddress1"
        Public Const MailingAddress2 As String = "MailingAddress2"
        Public Const IsWaste As String = "IsWaste"
        Public Const EntityName As String = "EntityName"
        Public Const Tag As String = "Tag"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const Inweight As String = "Inweight"
        Public Const TippedQuantity As String = "TippedQuantity"
        Public Const TcEs As String = "TCEs"
        Public Const ProductTcEs As String = "ProductTCEs"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Comments As String = "Comments"
        Public Const PlantingId As String = "PlantingId"
        Public Const FillByWeight As String = "FillByWeight"
        Public Const SeasonId As String = "SeasonId"
        Public Const ReportingCode As String = "ReportingCode"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const SupplierId As String = "SupplierId"
        Public Const PackoutReportComments As String = "PackoutReportComments"
        Public Const HandlingUnitTypeCode As String = "HandlingUnitTypeCode"
        Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"
        ''' <summary>
        ''' Lists the same 61 columns as ListAsDataTable, in the same order, but without the
        ''' view-name prefix on each column. Neither method in this class uses it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, StartDateTime, EndDateTime, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, PackrunCode, PackrunTypeDescription, FacilityCode, FacilityDescription, GradeId, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PackedWeight, PackedQuantity, Packout, PlantingCode, BatchCode, SupplierModuleCode, SupplierCode, SupplierDescription, FruitPerPack, Marketable, IsRegrade, MMCount, MMCountMax, MMCountMin, IncludeInSizeProfile, VarietyDescription, ProduceDescription, PackrunTypeID, PackrunChargeTypeDescription, PackrunChargeTypeId, MailingAddress1, MailingAddress2, IsWaste, EntityName, Tag, ProductGroupCode, ProductGroupDescription, Inweight, TippedQuantity, TCEs, ProductTCEs, ProductCode, ProductDescription, HarvestDate, Comments, PlantingId, FillByWeight, SeasonId, ReportingCode, HandlingUnitId, SupplierId, PackoutReportComments, HandlingUnitTypeCode, HandlingUnitTypeDescription FROM dbo.vw_RunPackoutSummaryReport"

        ''' <summary>
        ''' Builds a new array on every call, so callers may change the result freely. Its order
        ''' matches the enum, so ToArray()(ListAsDataTableColumnIndex.MmCount), at index 28, gives
        ''' "MMCount".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, StartDateTime, EndDateTime, TotalPackedQuantity, TotalPackedWeight, TotalTcEs, PackrunCode, PackrunTypeDescription, FacilityCode, FacilityDescription, GradeId, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PackedWeight, PackedQuantity, Packout, PlantingCode, BatchCode, SupplierModuleCode, SupplierCode, SupplierDescription, FruitPerPack, Marketable, IsRegrade, MmCount, MmCountMax, MmCountMin, IncludeInSizeProfile, VarietyDescription, ProduceDescription, PackrunTypeId, PackrunChargeTypeDescription, PackrunChargeTypeId, MailingAddress1, MailingAddress2, IsWaste, EntityName, Tag, ProductGroupCode, ProductGroupDescription, Inweight, TippedQuantity, TcEs, ProductTcEs, ProductCode, ProductDescription, HarvestDate, Comments, PlantingId, FillByWeight, SeasonId, ReportingCode, HandlingUnitId, SupplierId, PackoutReportComments, HandlingUnitTypeCode, HandlingUnitTypeDescription}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable, following
    ''' its SELECT list. The positions do not apply to FetchBatchSummaryData, which selects a
    ''' different set of columns in a different order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        StartDateTime = 1
        EndDateTime = 2
        TotalPackedQuantity = 3
        TotalPackedWeight = 4
        TotalTcEs = 5
        PackrunCode = 6
        PackrunTypeDescription = 7
        FacilityCode = 8
        FacilityDescription = 9
        GradeId = 10
        GradeCode = 11
        GradeDescription = 12
        HandlingUnitCode = 13
        HandlingUnitDescription = 14
        ProductSizeCode = 15
        ProductSizeDescription = 16
        PackedWeight = 17
        PackedQuantity = 18
        Packout = 19
        PlantingCode = 20
        BatchCode = 21
        SupplierModuleCode = 22
        SupplierCode = 23
        SupplierDescription = 24
        FruitPerPack = 25
        Marketable = 26
        IsRegrade = 27
        ''' <summary>
        ''' Position 28 counts PackrunId as 0. The SELECT list puts MMCount right after IsRegrade at
        ''' 27.
        ''' </summary>
        MmCount = 28
        MmCountMax = 29
        MmCountMin = 30
        IncludeInSizeProfile = 31
        VarietyDescription = 32
        ProduceDescription = 33
        PackrunTypeId = 34
        PackrunChargeTypeDescription = 35
        PackrunChargeTypeId = 36
        MailingAddress1 = 37
        MailingAddress2 = 38
        IsWaste = 39
        EntityName = 40
        Tag = 41
        ProductGroupCode = 42
        ProductGroupDescription = 43
        Inweight = 44
        TippedQuantity = 45
        TcEs = 46
        ProductTcEs = 47
        ProductCode = 48
        ProductDescription = 49
        HarvestDate = 50
        Comments = 51
        PlantingId = 52
        FillByWeight = 53
        SeasonId = 54
        ReportingCode = 55
        HandlingUnitId = 56
        SupplierId = 57
        PackoutReportComments = 58
        HandlingUnitTypeCode = 59
        ''' <summary>
        ''' The last value is 60, so the enum covers 61 columns, as many as the SELECT in
        ''' ListAsDataTable and the array from FieldNames.ToArray.
        ''' </summary>
        HandlingUnitTypeDescription = 60
    End Enum

    ''' <summary>
    ''' Returns the 27 columns the batch summary needs for rows whose BatchCode is in batchCodes and
    ''' whose StartDateTime is at or before ytdStartDate. When excludeRegrade is True, rows with
    ''' IsRegrade set are also left out. The caller cannot add other filters, because this method
    ''' builds its own FilterArguments.
    ''' </summary>
    Public Function FetchBatchSummaryData(ByVal batchCodes As List(Of String), ByVal excludeRegrade As Boolean, ByVal ytdStartDate As DateTime) As System.Data.DataTable

        ' A fresh filter set is built on each call, so filters from an earlier call or from
        ' ListAsDataTable never carry over.
        Dim args As New vw_RunPackoutSummaryReport.FilterArguments

        ' The list goes through the write-only BatchCodes filter, so values bind as DbType.String
        ' on the BatchCode column.
        args.BatchCodes = batchCodes

        ' IsRegrade is filtered only when excludeRegrade is True. When it is False, no IsRegrade
        ' filter is added, so regrade and non-regrade rows both come back, not regrade rows alone.
        If excludeRegrade = True Then
            args.IsRegrade = False
        End If
        ' An upper bound, not a lower one: with ytdStartDate at midnight on some day, a run
        ' starting at 00:00 that day is included and one starting at 00:01 is not.
        args.StartDateTime("<=") = ytdStartDate

        Dim strCommand As String
        ' The WHERE text comes from the local args, not from any caller's filter set. The same
        ' args object is passed to CreateCommand below.
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        Dim strOrderBy As String = String.Empty
        Dim strRays As String = String.Empty
        Dim dt As System.Data.DataTable
        ' This SELECT lists 27 columns in its own order, starting PackrunId, TotalPackedQuantity,
        ' TotalPackedWeight. Read the result by column name rather than by
        ' ListAsDataTableColumnIndex, whose positions fit only the full list.
        strCommand = "SELECT  " +
                     "dbo.vw_RunPackoutSummaryReport.PackrunId, " +
                     "dbo.vw_RunPackoutSummaryReport.TotalPackedQuantity, " +
                     "dbo.vw_RunPackoutSummaryReport.TotalPackedWeight, " +
                     "dbo.vw_RunPackoutSummaryReport.TotalTCEs, " +
                     "dbo.vw_RunPackoutSummaryReport.PackrunCode, " +
                     "dbo.vw_RunPackoutSummaryReport.PackrunTypeDescription, " +
                     "dbo.vw_RunPackoutSummaryReport.GradeId, " +
                     "dbo.vw_RunPackoutSummaryReport.GradeCode, " +
                     "dbo.vw_RunPackoutSummaryReport.GradeDescription, " +
                     "dbo.vw_RunPackoutSummaryReport.PackedWeight, " +
                     "dbo.vw_RunPackoutSummaryReport.PackedQuantity, " +
                     "dbo.vw_RunPackoutSummaryReport.Packout, " +
                     "dbo.vw_RunPackoutSummaryReport.TCEs, " +
                     "dbo.vw_RunPackoutSummaryReport.PlantingCode, " +
                     "dbo.vw_RunPackoutSummaryReport.BatchCode, " +
                     "dbo.vw_RunPackoutSummaryReport.Marketable, " +
                     "dbo.vw_RunPackoutSummaryReport.IsWaste, " +
                     "dbo.vw_RunPackoutSummaryReport.Tag, " +
                     "dbo.vw_RunPackoutSummaryReport.InWeight, " +
                     "dbo.vw_RunPackoutSummaryReport.TippedQuantity, " +
                     "dbo.vw_RunPackoutSummaryReport.ProductTCEs, " +
                     "dbo.vw_RunPackoutSummaryReport.IncludeInSizeProfile, " +
                     "dbo.vw_RunPackoutSummaryReport.ProductSIzeCode, " +
                     "dbo.vw_RunPackoutSummaryReport.MMCountMin, " +
                     "dbo.vw_RunPackoutSummaryReport.FillByWeight, " +
                     "dbo.vw_RunPackoutSummaryReport.StartDateTime, " +
                     "dbo.vw_RunPackoutSummaryReport.ReportingCode " +
                     "FROM dbo.vw_RunPackoutSummaryReport"
        Try
            ' Uses the same CreateCommand and ExecuteDataTable pair as ListAsDataTable, with the
            ' instance's stored system arguments and transaction and empty ORDER BY and extra
            ' strings.
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, args, strCommand, strWhere, strOrderBy, strRays)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dt
        Catch ex As Exception
            ' As in ListAsDataTable, only the message text of a failure reaches the caller, inside
            ' a new System.Exception.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

End Class
