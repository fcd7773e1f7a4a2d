' Finds the pack job tied to a printing-station outlet and defines the nested FilterArguments
' class, whose properties map PackJob columns onto filter entries. The lookup joins
' PrintingStationArea through PackJobToPrintingStationArea and PackJob to Packrun. It turns two
' filter parameters into a WHERE clause with Data.CreateWhereFromArrayList and runs the result as
' a scalar query under the object's mSysArgs and mDbTransaction. Every FilterArguments property
' follows one pattern: its setter passes PackJob.TABLE_NAME, a column name, a DbType and the
' optional comparison operator to SetFilter, and its getter reads the value back through
' GetFilterValue with a typed default. The RangeSet methods pass a start and end date for a date
' column to SetDateRange.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class PackJob
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Returns the PackJobID of one pack job that is linked through PackJobToPrintingStationArea to
    ''' a printing station area with the given outlet number and that belongs to an active pack run.
    ''' The SQL text has no WHERE of its own, because the conditions come from the filter parameter
    ''' list and are passed to CreateCommand as a separate string.
    ''' </summary>
    Public Function GetPackJobIdForOutletNumber(outletNumber As Integer) As Integer

        ' The SQL ends after the last join with no trailing space or clause, so the WHERE text
        ' from CreateWhereFromArrayList must supply its own keyword and spacing. TOP (1) keeps the
        ' result to a single row even when several pack jobs share the outlet, so ExecuteScalar
        ' sees just one PackJobID.
        Dim strSql As String = "" _
            _
            & "SELECT  TOP (1) PackJob.PackJobID" & vbNewLine _
            & "FROM    PrintingStationArea INNER JOIN" & vbNewLine _
            & "PackJobToPrintingStationArea ON PrintingStationArea.PrintingStationAreaId = PackJobToPrintingStationArea.PrintingStationAreaId INNER JOIN" & vbNewLine _
            & "PackJob ON PackJobToPrintingStationArea.PackJobId = PackJob.PackJobID INNER JOIN" & vbNewLine _
            & "Packrun ON PackJob.PackrunID = Packrun.PackrunId"

        ' The same list is used twice: once to build the WHERE text and once to give CreateCommand
        ' the parameter values. Both calls must therefore see the same entries in the same state.
        Dim alParams As New List(Of IFilterParameter)

        ' The Packrun table name comes from the Packrun member's TableName rather than a literal.
        ' This keeps the Active condition pointed at the Packrun table that the last INNER JOIN
        ' brings in. Pack jobs whose pack run is not active are therefore excluded.
        alParams.Add(New FilterParameter(Me.Packrun.TableName, "Active", DbType.Boolean, True))
        ' This condition uses a bracketed, schema-qualified literal table name, while the SELECT
        ' text names PrintingStationArea unqualified. Any change to the join's table naming must
        ' keep the two consistent with how the WHERE builder emits column references. outletNumber
        ' is bound as Int32 with no range check, so zero or negative values simply match whatever
        ' rows carry them.
        alParams.Add(New FilterParameter("[dbo].[PrintingStationArea]", "OutletNumber", DbType.Int32, outletNumber))

        ' Get the WHERE clause
        Dim strWhere = Data.CreateWhereFromArrayList(alParams)

        ' Holds the scalar result outside the Using block so the value stays available after the
        ' command has been disposed.
        Dim intPackJobId As Integer
        ' The Using block disposes the command even when ExecuteScalar throws, so a failed query
        ' does not leave the command object open. Passing mDbTransaction runs the lookup inside
        ' whatever transaction this PackJob instance currently holds.
        Using cmdTemp = CreateCommand(mSysArgs, mDbTransaction, alParams, strSql, strWhere, "")
            ' ExecuteScalar reads the first column of the first row, which is PackJob.PackJobID
            ' from the SELECT, converted to Integer. The trailing 0 is the last argument handed to
            ' that helper.
            intPackJobId = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmdTemp, 0)
        End Using

        ' The caller receives the integer as read. The method itself applies no extra handling for
        ' a missing match or a duplicate outlet.
        Return intPackJobId
    End Function

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' List form of the PackrunID filter. It uses the same table and column pair as the
        ''' PackrunId property below, but exchanges a List(Of Integer) instead of a single Integer.
        ''' The setter still declares DbType.Int32, the element type, and leaves it to SetFilter how
        ''' a list value is expanded.
        ''' </summary>
        Public Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                ' A new empty list is the fallback passed to GetFilterValue. The getter ignores
                ' arithOperator, so reading PackrunIds(">") and PackrunIds("=") calls
                ' GetFilterValue identically.
                Return GetFilterValue(Of List(Of Integer))(PackJob.TABLE_NAME, "PackrunID", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                ' arithOperator defaults to "=", so filter.PackrunIds = ids passes "=" to
                ' SetFilter, while filter.PackrunIds("<>") = ids passes "<>".
                SetFilter(PackJob.TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the PackJobID primary key column. As a VB parameterized property, it is
        ''' written as args.Id("&gt;") = 100 to request PackJobID &gt; 100, or args.Id = 100 for
        ''' equality.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passing Nothing as the default of an Integer type parameter yields 0 in VB, so 0
                ' is what GetFilterValue receives as the fallback for this column.
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PackJobID", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' The Integer value is sent as DbType.Int32 together with the operator string
                ' exactly as the caller gave it. No check here restricts the operator to known
                ' comparisons.
                SetFilter(PackJob.TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value form of the PackrunID filter. The getter asks GetFilterValue for an Integer
        ''' under the same table and column pair that PackrunIds reads as a list.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns through the Integer overload with a 0 fallback, from Nothing, for the
                ' PackrunID column.
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PackrunID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductID filter. It follows the Int32 pattern, so the same arithOperator rules as Id
        ''' apply.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "ProductID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "OrderLineID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filter on PackedOnDate with an optional operator. For example,
        ''' PackedOnDate("&gt;=") = a date selects jobs packed on or after it; for a span,
        ''' PackedOnDateRangeSet supplies both ends in one call.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Nothing converted to DateTime is DateTime.MinValue, which is the fallback
                ' GetFilterValue receives here.
                Return GetFilterValue(Of DateTime)(PackJob.TABLE_NAME, "PackedOnDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PackJob.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Sets the DateRange CallBy property to a date range set by two dates</summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' fromDate and toDate go to SetDateRange in the given order with no check that
            ' fromDate precedes toDate.
            SetDateRange(PackJob.TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' BestBeforeDate filter, bound as DbType.DateTime. It has a matching
        ''' BestBeforeDateRangeSet for spans.
        ''' </summary>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackJob.TABLE_NAME, "BestBeforeDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PackJob.TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Sets the DateRange CallBy property to a date range set by two dates</summary>
        Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PackJob.TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' TargetCrates is a plain Int32 column filter, so a comparison such as
        ''' TargetCrates("&lt;") = 10 is expressed only through arithOperator.
        ''' </summary>
        Public Property TargetCrates(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "TargetCrates", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "TargetCrates", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate filter. The getter falls back to DateTime.MinValue because Nothing is
        ''' converted to a DateTime. DeletedDateRangeSet passes a span to SetDateRange under the
        ''' same column name.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackJob.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PackJob.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Sets the DateRange CallBy property to a date range set by two dates</summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PackJob.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' CreatedDateTime filter, bound as DbType.DateTime. The same-named RangeSet method handles
        ''' two-date spans.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackJob.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PackJob.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Sets the DateRange CallBy property to a date range set by two dates</summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PackJob.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Row-version style binary filter, bound as DbType.Binary with a Byte() value.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' For a Byte() type argument, Nothing stays a null reference, so the fallback
                ' passed here is no array at all rather than an empty one.
                Return GetFilterValue(Of Byte())(PackJob.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value() As Byte)
                ' The Set parameter is declared as value() As Byte, which is the same type as the
                ' property's Byte() and is handed to SetFilter unchanged.
                SetFilter(PackJob.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SortOrder filter, bound as DbType.Int32 with a 0 fallback in the getter.
        ''' </summary>
        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "SortOrder", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LabelTypeID filter. Note the upper-case ID in the column string, which must match the
        ''' column name used elsewhere for this table.
        ''' </summary>
        Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "LabelTypeID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on CustomLabelText, bound as DbType.AnsiString, which is a non-Unicode
        ''' string parameter.
        ''' </summary>
        Public Property CustomLabelText(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Unlike the numeric getters, this one passes an explicit empty string as the
                ' fallback, so an unset text filter reads back as "" rather than Nothing.
                Return GetFilterValue(Of String)(PackJob.TABLE_NAME, "CustomLabelText", "")
            End Get
            Set(ByVal value As String)
                ' The operator string is passed through unchanged, so a pattern comparison depends
                ' on what SetFilter accepts for arithOperator.
                SetFilter(PackJob.TABLE_NAME, "CustomLabelText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean display flag filter. The getter's Nothing fallback becomes False for Boolean, so
        ''' an unset flag reads back the same as one set to False.
        ''' </summary>
        Public Property ShowBrand(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ShowBrand", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ShowBrand", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowSize(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ShowSize", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ShowSize", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowGrower(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ShowGrower", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ShowGrower", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowGrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ShowGrade", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ShowGrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowPackType(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ShowPackType", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ShowPackType", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowColour(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ShowColour", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ShowColour", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EarlyColoured follows the same Boolean pattern: bound as DbType.Boolean, with False as
        ''' the effective fallback.
        ''' </summary>
        Public Property EarlyColoured(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "EarlyColoured", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "EarlyColoured", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ExportShowWeightOnCountLabel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ExportShowWeightOnCountLabel", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ExportShowWeightOnCountLabel", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Reprint(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "Reprint", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "Reprint", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DisplayUntilDate filter, with a companion RangeSet method that passes both ends to
        ''' SetDateRange in the given order.
        ''' </summary>
        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackJob.TABLE_NAME, "DisplayUntilDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PackJob.TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Sets the DateRange CallBy property to a date range set by two dates</summary>
        Public Sub DisplayUntilDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PackJob.TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The GraderId column name here uses mixed-case Id, unlike the ID spelling of the earlier
        ''' key columns. The string is passed exactly as written.
        ''' </summary>
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "GraderId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "GraderId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' HarvestDate filter, with the DateTime.MinValue fallback. HarvestDateRangeSet below gives
        ''' a two-date span for the same column.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackJob.TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PackJob.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Sets the DateRange CallBy property to a date range set by two dates</summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PackJob.TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters on the column named by the PackJob.DISPLAY_FIELDNAME constant rather than a
        ''' literal, so the column this property targets follows that constant.
        ''' </summary>
        Public Property IcaNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The fallback is an empty string, as with CustomLabelText, so an unset filter
                ' reads back as "".
                Return GetFilterValue(Of String)(PackJob.TABLE_NAME, PackJob.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' Bound as DbType.AnsiString under the DISPLAY_FIELDNAME column, with the caller's
                ' operator.
                SetFilter(PackJob.TABLE_NAME, PackJob.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletiseModeId filter, bound as DbType.Int32 with a 0 fallback.
        ''' </summary>
        Public Property PalletiseModeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PalletiseModeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PalletiseModeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PalletId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PalletTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property RequiredPallets(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "RequiredPallets", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "RequiredPallets", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ContinuousPacking Boolean filter. The False fallback cannot distinguish "not set" from
        ''' "set to False" when reading it back.
        ''' </summary>
        Public Property ContinuousPacking(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ContinuousPacking", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ContinuousPacking", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "CustomerGroupId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "CustomerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Paused Boolean filter. Like the other flags, it is bound as DbType.Boolean.
        ''' </summary>
        Public Property Paused(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "Paused", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "Paused", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackjobColour is filtered as an Int32 value with the usual operator pass-through.
        ''' </summary>
        Public Property PackjobColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PackjobColour", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PackjobColour", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' UnitsPerPallet Int32 filter. A range such as more than 40 is written as
        ''' UnitsPerPallet("&gt;") = 40.
        ''' </summary>
        Public Property UnitsPerPallet(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "UnitsPerPallet", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "UnitsPerPallet", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PalletIndicatorId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PalletIndicatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PrintPalletCards(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "PrintPalletCards", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "PrintPalletCards", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PrintPackLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "PrintPackLabels", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "PrintPackLabels", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletCardFormatId Int32 filter with a 0 fallback.
        ''' </summary>
        Public Property PalletCardFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PalletCardFormatId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PalletCardFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "MarketId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "MarketId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PrintInnerLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "PrintInnerLabels", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "PrintInnerLabels", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InnerLabelQuantity Int32 filter, for example InnerLabelQuantity("&gt;=") = 1.
        ''' </summary>
        Public Property InnerLabelQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "InnerLabelQuantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "InnerLabelQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SecondaryLabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "SecondaryLabelTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "SecondaryLabelTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletisationPalletId is a separate column from PalletId above. Each property targets
        ''' only its own column string.
        ''' </summary>
        Public Property PalletisationPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackJob.TABLE_NAME, "PalletisationPalletId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackJob.TABLE_NAME, "PalletisationPalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProposedInventoryGenerated Boolean filter, bound as DbType.Boolean.
        ''' </summary>
        Public Property ProposedInventoryGenerated(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PackJob.TABLE_NAME, "ProposedInventoryGenerated", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackJob.TABLE_NAME, "ProposedInventoryGenerated", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DistancePerBin is filtered as a Decimal, so fractional values keep their scale when
        ''' passed as DbType.Decimal.
        ''' </summary>
        Public Property DistancePerBin(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Nothing converted to Decimal is 0D, which is the fallback GetFilterValue
                ' receives.
                Return GetFilterValue(Of Decimal)(PackJob.TABLE_NAME, "DistancePerBin", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' The Decimal value and operator go to SetFilter unchanged, for example
                ' DistancePerBin("<=") = 1.5D.
                SetFilter(PackJob.TABLE_NAME, "DistancePerBin", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Weight filter, bound as DbType.Decimal with a 0D fallback in the getter, following the
        ''' same pattern as DistancePerBin.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PackJob.TABLE_NAME, "Weight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PackJob.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class
End Class
