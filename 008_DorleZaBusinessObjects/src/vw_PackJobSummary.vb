' Wraps the database view dbo.vw_PackJobSummary for querying. A caller fills a FilterArguments
' instance through its typed properties and passes it to ListAsDataTable, which joins a fixed
' 40-column SELECT with a WHERE clause built from those filters and returns the rows as a
' DataTable. Each instance keeps the system arguments and transaction given to its constructor and
' hands both to every command it creates and runs. FieldNames holds the column names as the view
' spells them, and the filter properties and GetPropertysFieldName both go through it. The SELECT,
' FieldNames.ToArray, OpenRecordSelect and ListAsDataTableColumnIndex list the columns in the same
' order, so the enum can address result columns by position.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces


<DataContract>
Public Partial Class vw_PackJobSummary

    ''' <summary>
    ''' System arguments from the constructor. ListAsDataTable passes them unchanged to both
    ''' CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor. It is assigned only there and reused for every query this
    ''' instance runs, so one instance always queries under the same transaction.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' View name. TableName returns it, and it is the table argument of every filter get and set in
    ''' FilterArguments, so all of those filters are keyed to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackJobSummary"

    ''' <summary>
    ''' Maps a property of this class, given as a reflected member, to the view column it reads, for
    ''' use in filter expressions. Most names map to identical text, but PackJobId, LabelTypeId and
    ''' PackedCrates map to "PackJobID", "LabelTypeID" and "Packed Crates". Any member not listed
    ''' throws. That includes TableName and the list filters such as PackrunIds, so a new column
    ''' needs a Case here as well.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name

            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "TargetCrates"
                Return FieldNames.TargetCrates
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "Weight"
                Return FieldNames.Weight
            Case "LabelTypeDescription"
                Return FieldNames.LabelTypeDescription
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PackJobId"
                Return FieldNames.PackJobId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "ProduceImage"
                Return FieldNames.ProduceImage
            Case "PackedCrates"
                Return FieldNames.PackedCrates
            Case "Drops"
                Return FieldNames.Drops
            Case "SortOrder"
                Return FieldNames.SortOrder
            Case "LabelTypeId"
                Return FieldNames.LabelTypeId
            Case "NoPackingAllowed"
                Return FieldNames.NoPackingAllowed
            Case "Count"
                Return FieldNames.Count
            Case "DisplayUntilDate"
                Return FieldNames.DisplayUntilDate
            Case "GraderDescription"
                Return FieldNames.GraderDescription
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PalletPacks"
                Return FieldNames.PalletPacks
            Case "PalletiseModeDescription"
                Return FieldNames.PalletiseModeDescription
            Case "Paused"
                Return FieldNames.Paused
            Case "ContinuousPacking"
                Return FieldNames.ContinuousPacking
            Case "RequiredPallets"
                Return FieldNames.RequiredPallets
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "PackjobColour"
                Return FieldNames.PackjobColour
            Case "CustomerGroupDescription"
                Return FieldNames.CustomerGroupDescription
            Case "PalletCardFormatCode"
                Return FieldNames.PalletCardFormatCode
            Case "MarketId"
                Return FieldNames.MarketId
            Case "MarketCode"
                Return FieldNames.MarketCode
            Case "MarketDescription"
                Return FieldNames.MarketDescription
            Case "ProductId"
                Return FieldNames.ProductId
            Case "DistancePerBin"
                Return FieldNames.DistancePerBin
            Case "Expr1"
                Return FieldNames.Expr1
            ' For example, passing the member for MarketIds ends up here because only
            ' single-column properties are listed. The message includes the member name so the
            ' caller can see which one was rejected.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name rather than any row data, so a derived type reports its own
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME. It always returns the same text whatever the instance's
    ''' state.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one query against the view and returns its rows as a DataTable. The column list is
    ''' fixed, nothing here asks for sorting or grouping, and the only caller-controlled input is
    ''' filterArgs. That object supplies the WHERE text and is also handed to CreateCommand.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Both strings stay empty and are passed to CreateCommand as is, so this method requests
        ' no ORDER BY or GROUP BY fields.
        Dim sortFields As String = String.Empty
        Dim groupByFields As String = String.Empty

        ' Columns appear in the same order as ListAsDataTableColumnIndex, so Weight is the sixth
        ' column at index 5. "Packed Crates" is bracketed because its name contains a space.
        ' Adding, removing or reordering a column here shifts every later index, so the enum,
        ' FieldNames.ToArray, FieldNames.OpenRecordSelect and GetPropertysFieldName must change
        ' with it.
        Dim selectStatement As String = "SELECT  dbo.vw_PackJobSummary.PackedOnDate, dbo.vw_PackJobSummary.BestBeforeDate, dbo.vw_PackJobSummary.TargetCrates, dbo.vw_PackJobSummary.ProductCode, dbo.vw_PackJobSummary.ProductDescription, dbo.vw_PackJobSummary.Weight, dbo.vw_PackJobSummary.LabelTypeDescription, dbo.vw_PackJobSummary.PackTypeCode, dbo.vw_PackJobSummary.HandlingUnitCode, dbo.vw_PackJobSummary.ProductSizeCode, dbo.vw_PackJobSummary.PackrunId, dbo.vw_PackJobSummary.PackJobID, dbo.vw_PackJobSummary.DeletedDate, dbo.vw_PackJobSummary.ProduceImage, dbo.vw_PackJobSummary.[Packed Crates], dbo.vw_PackJobSummary.Drops, dbo.vw_PackJobSummary.SortOrder, dbo.vw_PackJobSummary.LabelTypeID, dbo.vw_PackJobSummary.NoPackingAllowed, dbo.vw_PackJobSummary.Count, dbo.vw_PackJobSummary.DisplayUntilDate, dbo.vw_PackJobSummary.GraderDescription, dbo.vw_PackJobSummary.GradeDescription, dbo.vw_PackJobSummary.BrandDescription, dbo.vw_PackJobSummary.PalletNumber, dbo.vw_PackJobSummary.PalletPacks, dbo.vw_PackJobSummary.PalletiseModeDescription, dbo.vw_PackJobSummary.Paused, dbo.vw_PackJobSummary.ContinuousPacking, dbo.vw_PackJobSummary.RequiredPallets, dbo.vw_PackJobSummary.HarvestDate, dbo.vw_PackJobSummary.PackjobColour, dbo.vw_PackJobSummary.CustomerGroupDescription, dbo.vw_PackJobSummary.PalletCardFormatCode, dbo.vw_PackJobSummary.MarketId, dbo.vw_PackJobSummary.MarketCode, dbo.vw_PackJobSummary.MarketDescription, dbo.vw_PackJobSummary.ProductId, dbo.vw_PackJobSummary.DistancePerBin, dbo.vw_PackJobSummary.Expr1 FROM dbo.vw_PackJobSummary"
        ' The WHERE text is built before the Try. Any exception thrown while building it therefore
        ' reaches the caller as is and is not rewrapped by the Catch below.
        Dim whereStatement = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command on every exit, including the Return below. By
            ' then ExecuteDataTable has already filled the table, so the returned DataTable stays
            ' usable.
            Using cmd As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, sortFields, groupByFields)

                Dim dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

                Return dt
            End Using

        Catch ex As Exception
            ' Whatever fails while creating or running the command, the caller receives a plain
            ' System.Exception carrying the original message text. Code that calls this method has
            ' to catch Exception rather than a provider-specific type.
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Only stores its arguments. Neither is checked here, so a problem with either one shows up
    ''' only when ListAsDataTable runs a query.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    <Reflection.DefaultMember("PackedOnDate")>
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every filter property below follows one pattern. It is a VB parameterized property whose
        ''' optional argument is the comparison operator: args.PackedOnDate("&gt;=") = someDate
        ''' stores a filter with "&gt;=", while args.PackedOnDate = someDate uses "=". The setter
        ''' passes TABLE_NAME, the column name from FieldNames, a DbType matching the property type,
        ''' the value and the operator to SetFilter. The getter passes the same table and column to
        ''' GetFilterValue, with a fallback matching the type. Only this property carries these two
        ''' attributes.
        ''' </summary>
        <ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_PackJobSummary", "PackedOnDate")>
        Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback handed to GetFilterValue, the same one the other
                ' date filters use.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                ' All five date columns (PackedOnDate, BestBeforeDate, DeletedDate,
                ' DisplayUntilDate, HarvestDate) are filtered as DbType.DateTime.
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sends both bounds to SetDateRange for this column in one call, instead of the
        ''' single-value SetFilter path. Each of the five date columns has a matching RangeSet
        ''' method.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same shape as PackedOnDate, on the BestBeforeDate column.
        ''' </summary>
        Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.BestBeforeDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for BestBeforeDate. Both dates go to SetDateRange unchanged.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Integer columns use DbType.Int32 with fallback 0. For example, args.TargetCrates("&gt;")
        ''' = 0 hands SetFilter the operator "&gt;", DbType.Int32 and the value 0.
        ''' </summary>
        Property TargetCrates(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TargetCrates, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TargetCrates, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every text column in this class is sent as DbType.AnsiString, a non-Unicode string type,
        ''' with "" as the getter's fallback.
        ''' </summary>
        Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal columns (Weight, DistancePerBin, Expr1) use DbType.Decimal with fallback 0.
        ''' </summary>
        Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelTypeDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on PackrunId. PackrunIds below targets the same column with a list.
        ''' </summary>
        Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' WriteOnly, so a list filter can be set but not read back through this object. It targets
        ''' the same column and DbType as PackrunId, passes the whole list as the value, and adds
        ''' the property's own name twice as the last two arguments. PackJobIds, LabelTypeIds,
        ''' MarketIds and ProductIds follow this same shape.
        ''' </summary>
        WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' FieldNames.PackJobId is "PackJobID", matching the SELECT, so the filter names the column
        ''' as the view spells it.
        ''' </summary>
        Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackJobId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of PackJobId. It uses the column "PackJobID" and passes "PackJobIds"
        ''' twice.
        ''' </summary>
        WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filter on DeletedDate. Like the other dates, it has a RangeSet companion below.
        ''' </summary>
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for DeletedDate, delegated to SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary column filtered as DbType.Binary. The getter's fallback is Nothing rather than an
        ''' empty array, so callers reading it should allow for Nothing.
        ''' </summary>
        Property ProduceImage(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ProduceImage, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ProduceImage, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property name differs from the column, since FieldNames.PackedCrates is "Packed
        ''' Crates". Raw SQL built from that name needs brackets, as the SELECT uses.
        ''' </summary>
        Property PackedCrates(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackedCrates, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackedCrates, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Although Drops is a string column sent as AnsiString, relational operators compare it as
        ''' text, so "10" is less than "9".
        ''' </summary>
        Property Drops(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Drops, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Drops, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SortOrder, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FieldNames.LabelTypeId is "LabelTypeID", so the filter uses the view's capitalisation,
        ''' not the property's.
        ''' </summary>
        Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabelTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of LabelTypeId, in the same shape as PackrunIds.
        ''' </summary>
        WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Boolean columns (NoPackingAllowed, Paused, ContinuousPacking) use DbType.Boolean, and
        ''' the getter falls back to False.
        ''' </summary>
        Property NoPackingAllowed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.NoPackingAllowed, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.NoPackingAllowed, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the column named Count. FieldNames.Count holds that exact text.
        ''' </summary>
        Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Count, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Count, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DisplayUntilDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for DisplayUntilDate, delegated to SetDateRange.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

        Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletNumber is a text column here, so filter values are strings even where they look
        ''' numeric.
        ''' </summary>
        Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletPacks is typed String and compared as text, like Drops.
        ''' </summary>
        Property PalletPacks(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletPacks, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletPacks, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property PalletiseModeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletiseModeDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletiseModeDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property Paused(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Paused, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Paused, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Property ContinuousPacking(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ContinuousPacking, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ContinuousPacking, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Property RequiredPallets(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.RequiredPallets, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.RequiredPallets, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for HarvestDate, the last of the five date RangeSet methods.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PackjobColour is stored and filtered as an Int32.
        ''' </summary>
        Property PackjobColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackjobColour, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackjobColour, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property PalletCardFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletCardFormatCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletCardFormatCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value MarketId filter. MarketIds below filters the same column by a list.
        ''' </summary>
        Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MarketId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of MarketId, in the same shape as PackrunIds.
        ''' </summary>
        WriteOnly Property MarketIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.MarketId, DbType.Int32, value, arithOperator, "MarketIds", "MarketIds")
            End Set
        End Property

        Property MarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of ProductId, in the same shape as PackrunIds.
        ''' </summary>
        WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Property DistancePerBin(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DistancePerBin, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DistancePerBin, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on the Expr1 column, used as it stands. GetPropertysFieldName maps it to
        ''' the same name.
        ''' </summary>
        Property Expr1(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Expr1, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Expr1, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' The constant names are what code refers to, and the values are the column names as the
        ''' view exposes them. Three values differ from their constant names: PackJobId,
        ''' PackedCrates and LabelTypeId.
        ''' </summary>
        Public Const PackedOnDate As String = "PackedOnDate"

        Public Const BestBeforeDate As String = "BestBeforeDate"

        Public Const TargetCrates As String = "TargetCrates"

        Public Const ProductCode As String = "ProductCode"

        Public Const ProductDescription As String = "ProductDescription"

        Public Const Weight As String = "Weight"

        Public Const LabelTypeDescription As String = "LabelTypeDescription"

        Public Const PackTypeCode As String = "PackTypeCode"

        Public Const HandlingUnitCode As String = "HandlingUnitCode"

        Public Const ProductSizeCode As String = "ProductSizeCode"

        Public Const PackrunId As String = "PackrunId"

        ''' <summary>
        ''' The value ends in "ID", while the constant name ends in "Id".
        ''' </summary>
        Public Const PackJobId As String = "PackJobID"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const ProduceImage As String = "ProduceImage"

        ''' <summary>
        ''' The value contains a space, so it must be bracketed wherever it is placed in SQL text.
        ''' </summary>
        Public Const PackedCrates As String = "Packed Crates"

        Public Const Drops As String = "Drops"

        Public Const SortOrder As String = "SortOrder"

        ''' <summary>
        ''' The value ends in "ID", like PackJobId.
        ''' </summary>
        Public Const LabelTypeId As String = "LabelTypeID"

        Public Const NoPackingAllowed As String = "NoPackingAllowed"

        Public Const Count As String = "Count"

        Public Const DisplayUntilDate As String = "DisplayUntilDate"

        Public Const GraderDescription As String = "GraderDescription"

        Public Const GradeDescription As String = "GradeDescription"

        Public Const BrandDescription As String = "BrandDescription"

        Public Const PalletNumber As String = "PalletNumber"

        Public Const PalletPacks As String = "PalletPacks"

        Public Const PalletiseModeDescription As String = "PalletiseModeDescription"

        Public Const Paused As String = "Paused"

        Public Const ContinuousPacking As String = "ContinuousPacking"

        Public Const RequiredPallets As String = "RequiredPallets"

        Public Const HarvestDate As String = "HarvestDate"

        Public Const PackjobColour As String = "PackjobColour"

        Public Const CustomerGroupDescription As String = "CustomerGroupDescription"

        Public Const PalletCardFormatCode As String = "PalletCardFormatCode"

        Public Const MarketId As String = "MarketId"

        Public Const MarketCode As String = "MarketCode"

        Public Const MarketDescription As String = "MarketDescription"

        Public Const ProductId As String = "ProductId"

        Public Const DistancePerBin As String = "DistancePerBin"

        Public Const Expr1 As String = "Expr1"

        'Declare the open
        Public Const OpenRecordSelect As String = "SELECT  PackedOnDate, BestBeforeDate, TargetCrates, ProductCode, ProductDescription, Weight, LabelTypeDescription, PackTypeCode, HandlingUnitCode, ProductSizeCode, PackrunId, PackJobID, DeletedDate, ProduceImage, [Packed Crates], Drops, SortOrder, LabelTypeID, NoPackingAllowed, Count, DisplayUntilDate, GraderDescription, GradeDescription, BrandDescription, PalletNumber, PalletPacks, PalletiseModeDescription, Paused, ContinuousPacking, RequiredPallets, HarvestDate, PackjobColour, CustomerGroupDescription, PalletCardFormatCode, MarketId, MarketCode, MarketDescription, ProductId, DistancePerBin, Expr1 FROM dbo.vw_PackJobSummary"

        ''' <summary>
        ''' Returns a new array of all 40 column values in SELECT order, so index 14 is "Packed
        ''' Crates" and index 39 is "Expr1". OpenRecordSelect above lists the same columns,
        ''' unqualified, in the same order. A fresh array is built on each call.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackedOnDate, _
                    BestBeforeDate, _
                    TargetCrates, _
                    ProductCode, _
                    ProductDescription, _
                    Weight, _
                    LabelTypeDescription, _
                    PackTypeCode, _
                    HandlingUnitCode, _
                    ProductSizeCode, _
                    PackrunId, _
                    PackJobId, _
                    DeletedDate, _
                    ProduceImage, _
                    PackedCrates, _
                    Drops, _
                    SortOrder, _
                    LabelTypeId, _
                    NoPackingAllowed, _
                    Count, _
                    DisplayUntilDate, _
                    GraderDescription, _
                    GradeDescription, _
                    BrandDescription, _
                    PalletNumber, _
                    PalletPacks, _
                    PalletiseModeDescription, _
                    Paused, _
                    ContinuousPacking, _
                    RequiredPallets, _
                    HarvestDate, _
                    PackjobColour, _
                    CustomerGroupDescription, _
                    PalletCardFormatCode, _
                    MarketId, _
                    MarketCode, _
                    MarketDescription, _
                    ProductId, _
                    DistancePerBin, _
                    Expr1}
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the SELECT of ListAsDataTable, numbered 0 to 39 without gaps.
    ''' For example, PackedCrates = 14 corresponds to "[Packed Crates]" and to
    ''' FieldNames.ToArray()(14).
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackedOnDate = 0
        BestBeforeDate = 1
        TargetCrates = 2
        ProductCode = 3
        ProductDescription = 4
        Weight = 5
        LabelTypeDescription = 6
        PackTypeCode = 7
        HandlingUnitCode = 8
        ProductSizeCode = 9
        PackrunId = 10
        PackJobId = 11
        DeletedDate = 12
        ProduceImage = 13
        PackedCrates = 14
        Drops = 15
        SortOrder = 16
        LabelTypeId = 17
        NoPackingAllowed = 18
        Count = 19
        DisplayUntilDate = 20
        GraderDescription = 21
        GradeDescription = 22
        BrandDescription = 23
        PalletNumber = 24
        PalletPacks = 25
        PalletiseModeDescription = 26
        Paused = 27
        ContinuousPacking = 28
        RequiredPallets = 29
        HarvestDate = 30
        PackjobColour = 31
        CustomerGroupDescription = 32
        PalletCardFormatCode = 33
        MarketId = 34
        MarketCode = 35
        MarketDescription = 36
        ProductId = 37
        DistancePerBin = 38
        ''' <summary>
        ''' Expr1 is the last column. A column appended to the SELECT would take 40 here.
        ''' </summary>
        Expr1 = 39
    End Enum
End Class
