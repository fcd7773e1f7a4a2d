' Holds the filter criteria for an inventory summary report built on the view
' vw_InventorySummaryReport. Each filterable column offers up to three routes: a Set method that
' takes a caller-written description, a parameterized property that builds its description from
' the value and reads the stored value back, and, for lookup columns, a _DataSource property that
' fetches combo-box rows from the matching business object. Date columns add inclusive from/to
' bounds stored under separate parameter names, plus a dynamic parameter identified by a type ID.
' All storage goes through inherited FilterArguments helpers, addressed by view and column name.
' The only ordering need is that mSysArgs is set before any _DataSource is read.
Imports DorleZa.BusinessObjects.Report
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class InventorySummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Shadows hides the inherited ViewTableName, so every helper call below that passes
        ''' ViewTableName targets this view. Every column string below must exist in it.
        ''' </summary>
        Public Shadows Const ViewTableName As String = "vw_InventorySummaryReport"
        ''' <summary>
        ''' Used when the caller already has readable text for the ID, such as a combo's display
        ''' member. The last argument is the parameter name, and it equals the column name here.
        ''' </summary>
        Public Sub SetProductGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
        End Sub
        ''' <summary>
        ''' A VB parameterized property: callers write ProductGroupId("&gt;=") = 3 to pick an
        ''' operator, or ProductGroupId = 3 for "=". The getter ignores the operator.
        ''' </summary>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                ' The fallback handed to GetFilterValue is CType(Nothing, Integer), which is 0. A
                ' stored filter on ID 0 therefore reads back the same as that fallback.
                Return GetFilterValue(ViewTableName, "ProductGroupID", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: ProductGroupId(">") = 7 passes operator ">" and the description
                ' "Product Group > 7".
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
            End Set
        End Property

        ''' <summary>
        ''' Each read constructs a new ProductGroup and calls FetchListForComboControl again.
        ''' Callers that bind repeatedly may want to keep the returned table.
        ''' </summary>
        Public ReadOnly Property ProductGroup_DataSource As DataTable
            Get

                ' With no system arguments, no business object is built and Nothing is returned.
                ' Bound controls must accept a null source.
                If mSysArgs Is Nothing Then Return Nothing
                Return (New ProductGroup(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' The column string is spelt "ProduceId", and the getter and setter below repeat that
        ''' exact spelling. Renaming must change all three together.
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 through the Integer fallback when nothing has been read back for
                ' ProduceId.
                Return GetFilterValue(ViewTableName, "ProduceId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: ProduceId = 12 stores an "=" filter described as "Produce = 12".
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        Public ReadOnly Property Produce_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Same lookup pattern as ProductGroup_DataSource, using a new Produce object per
                ' read.
                Return (New Produce(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Stores a GradeId filter with the caller's description text after the label and operator.
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' The operator argument plays no part in the lookup. Only view and column select
                ' the value.
                Return GetFilterValue(ViewTableName, "GradeId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: GradeId("<>") = 4 gives the description "Grade <> 4" with operator
                ' "<>".
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        Public ReadOnly Property Grade_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Returns the Grade combo list, or Nothing before mSysArgs is available.
                Return (New Grade(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Filters ProductColourId as Int32. The description combines "Product Colour", the
        ''' operator and the caller's text.
        ''' </summary>
        Public Sub SetProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
        End Sub
        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "ProductColourId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: ProductColourId = 2 stores value 2 under parameter name
                ' "ProductColourId" with "=".
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour " & arithOperator & " " & Convert.ToString(value), "ProductColourId")
            End Set
        End Property

        Public ReadOnly Property ProductColour_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Builds a new ProductColour from mSysArgs for each read.
                Return (New ProductColour(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Takes the caller's description, so report headers can show a size name instead of its
        ''' number.
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0 when GetFilterValue has nothing for ProductSizeId.
                Return GetFilterValue(ViewTableName, "ProductSizeId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: ProductSizeId(">=") = 3 produces "Product Size >= 3".
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Combo source for sizes, guarded by the same mSysArgs null check.
                Return (New ProductSize(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Here the column and parameter are "OrderSizeID", with an upper-case D, unlike
        ''' ProductSizeId above.
        ''' </summary>
        Public Sub SetOrderSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size" & arithOperator & " " & description, "OrderSizeID")
        End Sub
        Public Property OrderSizeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads OrderSizeID with 0 as the fallback.
                Return GetFilterValue(ViewTableName, "OrderSizeID", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: OrderSizeId = 5 gives the description "Order Size = 5".
                SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size " & arithOperator & " " & Convert.ToString(value), "OrderSizeID")
            End Set
        End Property

        Public ReadOnly Property OrderSize_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Returns the OrderSize combo list when system arguments exist.
                Return (New OrderSize(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Stores a HandlingUnitId filter described with the caller's text.
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "HandlingUnitId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: HandlingUnitId("<") = 10 stores operator "<" and the description
                ' "Handling Unit < 10".
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' A new HandlingUnit object supplies the combo rows on each access.
                Return (New HandlingUnit(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' The column is written "LabelTypeID" and must stay consistent with the getter and setter
        ''' strings.
        ''' </summary>
        Public Sub SetLabelTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LabelTypeID", DbType.Int32, value, arithOperator, "Label Type" & arithOperator & " " & description, "LabelTypeID")
        End Sub
        Public Property LabelTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "LabelTypeID", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: LabelTypeId = 1 gives "Label Type = 1".
                SetFilter(ViewTableName, "LabelTypeID", DbType.Int32, value, arithOperator, "Label Type " & arithOperator & " " & Convert.ToString(value), "LabelTypeID")
            End Set
        End Property

        Public ReadOnly Property LabelType_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Returns Nothing instead of building a LabelType when mSysArgs is Nothing.
                Return (New LabelType(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Filters on PaymentRunID as an Int32 column, with the caller's description.
        ''' </summary>
        Public Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
        End Sub
        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns the stored PaymentRunID, or 0 through the fallback.
                Return GetFilterValue(ViewTableName, "PaymentRunID", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: PaymentRunId(">") = 100 gives "Payment Run > 100".
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        ''' <summary>
        ''' Stores a PackStatusID filter with a caller-provided status description.
        ''' </summary>
        Public Sub SetPackStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatusID")
        End Sub
        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "PackStatusID", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: PackStatusId = 3 produces "Pack Status = 3". The text shows the number,
                ' not the status name.
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status " & arithOperator & " " & Convert.ToString(value), "PackStatusID")
            End Set
        End Property

        Public ReadOnly Property PackStatus_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Lists pack statuses for a combo via a new PackStatus object.
                Return (New PackStatus(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Filters SupplierModuleId with the caller's description.
        ''' </summary>
        Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub
        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "SupplierModuleId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: SupplierModuleId = 8 gives "Supplier Module = 8".
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        Public ReadOnly Property SupplierModule_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Returns the SupplierModule combo list, guarded by the mSysArgs check.
                Return (New SupplierModule(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Filters PackrunId as Int32, described by the caller's text.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "PackrunId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: PackrunId(">=") = 50 gives "Packrun >= 50".
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property

        ''' <summary>
        ''' A three-state filter using YesNoAnyState rather than an integer or date.
        ''' </summary>
        Public Property Reprint(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                ' When nothing is stored, the fallback is YesNoAnyState.Any rather than a zero
                ' value.
                Return GetFilterValue(ViewTableName, "Reprint", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter instead of SetFilter, with no DbType or
                ' parameter name. CInt(value) puts the enum's numeric value, not its name, into
                ' the description.
                SetYesNoAnyStateFilter(ViewTableName, "Reprint", value, arithOperator, "Reprint" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' Filters ReasonForLossID with a caller-given reason description.
        ''' </summary>
        Public Sub SetReasonForLossId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value, arithOperator, "Reason For Loss" & arithOperator & " " & description, "ReasonForLossID")
        End Sub
        Public Property ReasonForLossId(Optional arithOperator As String = "=") As Integer
            Get
                ' The Integer fallback is 0 for an unread ReasonForLossID.
                Return GetFilterValue(ViewTableName, "ReasonForLossID", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: ReasonForLossId = 6 gives "Reason For Loss = 6".
                SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value, arithOperator, "Reason For Loss " & arithOperator & " " & Convert.ToString(value), "ReasonForLossID")
            End Set
        End Property

        Public ReadOnly Property ReasonForLoss_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Returns the ReasonForLoss combo list when system arguments are present.
                Return (New ReasonForLoss(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Filters SupplierId with the caller's description, for example a supplier name.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "SupplierId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: SupplierId = 21 gives "Supplier = 21".
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' A single-value date filter typed as DbType.DateTime, stored under parameter name
        ''' "BestBeforeDate".
        ''' </summary>
        Public Sub SetBestBeforeDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator, "Best Before Date" & arithOperator & " " & description, "BestBeforeDate")
        End Sub
        Public Property BestBeforeDate(Optional arithOperator As String = "=") As Date
            Get
                ' CType(Nothing, Date) is Date.MinValue. The From/To getters below use
                ' EmptyDateValue instead, so check against the right value.
                Return GetFilterValue(ViewTableName, "BestBeforeDate", CType( Nothing,Date))
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time. The
                ' range descriptions use ToShortDateString instead.
                SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator, "Best Before Date " & arithOperator & " " & Convert.ToString(value), "BestBeforeDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic parameter is stored for BestBeforeDate.
        ''' </summary>
        Public Function HasDynamicBestBeforeDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "BestBeforeDate")
        End Function
        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists. An empty result
        ''' therefore means none is set.
        ''' </summary>
        Public Property BestBeforeDateDynamicParameterTypeID() As String
            Get
                Dim DynParam = GetDynamicFilterParameter(ViewTableName, "BestBeforeDate")
                ' Guards the member access below, since GetDynamicFilterParameter can give
                ' Nothing.
                If DynParam Is Nothing Then Return String.Empty

                Return DynParam.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the type ID string, not a date, under the BestBeforeDate parameter with
                ' DbType.DateTime.
                SetDynamicFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, "BestBeforeDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call, each with its own description. The dates are formatted
        ''' with ToShortDateString, so they follow the current culture and omit the time.
        ''' </summary>
        Public Sub SetBestBeforeDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "BestBeforeDate", fromDate, toDate, "Best Before Date >= " & fromDate.ToShortDateString, "Best Before Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Reads the lower bound by the parameter name from GetFromParameterName. This keeps it
        ''' apart from the upper bound and the plain "BestBeforeDate" parameter on the same column.
        ''' </summary>
        Public Property FromBestBeforeDate() As Date
            Get
                ' This four-argument overload adds the parameter name and falls back to
                ' EmptyDateValue.
                Return GetFilterValue(ViewTableName, "BestBeforeDate", GetFromParameterName("BestBeforeDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=", so the lower bound is inclusive whatever the
                ' caller wants.
                Me.SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, ">=", "Best Before Date >= " & value.ToShortDateString, GetFromParameterName("BestBeforeDate"))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound, read by the name from GetToParameterName.
        ''' </summary>
        Public Property ToBestBeforeDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "BestBeforeDate", GetToParameterName("BestBeforeDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' A fixed "<=" keeps the upper bound inclusive. With the lower bound, it brackets
                ' the column from both sides.
                Me.SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, "<=", "Best Before Date <= " & value.ToShortDateString, GetToParameterName("BestBeforeDate"))
            End Set
        End Property

        ''' <summary>
        ''' A plain date filter on PackedOnDate, with a caller-written description.
        ''' </summary>
        Public Sub SetPackedOnDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date" & arithOperator & " " & description, "PackedOnDate")
        End Sub
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                ' Falls back to Date.MinValue, unlike FromPackedOnDate and ToPackedOnDate.
                Return GetFilterValue(ViewTableName, "PackedOnDate", CType( Nothing,Date))
            End Get
            Set(value As Date)
                ' The description embeds the culture-formatted date and time from
                ' Convert.ToString.
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), "PackedOnDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic parameter is stored for PackedOnDate.
        ''' </summary>
        Public Function HasDynamicPackedOnDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackedOnDate")
        End Function
        Public Property PackedOnDateDynamicParameterTypeID() As String
            Get
                Dim DynParam = GetDynamicFilterParameter(ViewTableName, "PackedOnDate")
                ' Returns String.Empty when no dynamic parameter exists for PackedOnDate.
                If DynParam Is Nothing Then Return String.Empty

                Return DynParam.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the given type ID as the PackedOnDate dynamic filter.
                SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Packed On Date &gt;= …" and "Packed On Date &lt;= …" descriptions from
        ''' short-date strings.
        ''' </summary>
        Public Sub SetPackedOnDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate, "Packed On Date >= " & fromDate.ToShortDateString, "Packed On Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' The lower bound uses the from-parameter name, so it can sit beside the upper bound.
        ''' </summary>
        Public Property FromPackedOnDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "PackedOnDate", GetFromParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses ">=". The description uses ToShortDateString, so any time part is
                ' not shown.
                Me.SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=", "Packed On Date >= " & value.ToShortDateString, GetFromParameterName("PackedOnDate"))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound falls back to EmptyDateValue when unread.
        ''' </summary>
        Public Property ToPackedOnDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "PackedOnDate", GetToParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses "<=", with a short-date description.
                Me.SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=", "Packed On Date <= " & value.ToShortDateString, GetToParameterName("PackedOnDate"))
            End Set
        End Property

        ''' <summary>
        ''' Filters GraderId with the caller's description.
        ''' </summary>
        Public Sub SetGraderId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader" & arithOperator & " " & description, "GraderId")
        End Sub
        Public Property GraderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "GraderId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: GraderId = 2 gives "Grader = 2".
                SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader " & arithOperator & " " & Convert.ToString(value), "GraderId")
            End Set
        End Property

        Public ReadOnly Property Grader_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing
                ' Builds the Grader combo list from mSysArgs, or returns Nothing without them.
                Return (New Grader(mSysArgs)).FetchListForComboControl()

            End Get
        End Property

        ''' <summary>
        ''' Filters a single FacilityId. FacilityIds and SetFacilityIds below target the same column
        ''' and parameter name.
        ''' </summary>
        Public Sub SetFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the FacilityId value with a 0 fallback. If a list was stored, use
                ' FacilityIds to read it.
                Return GetFilterValue(ViewTableName, "FacilityId", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: FacilityId = 9 gives "Facility = 9".
                SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
            End Set
        End Property
        ''' <summary>
        ''' Returns the facility filter as a list, whether it was stored as one value or many.
        ''' </summary>
        Public Property FacilityIds() As List(Of Object)
            Get
                ' Reads the whole parameter object rather than its value, so the value's type can
                ' be inspected.
                Dim Param As FilterParameter = Me.GetFilterParameter(ViewTableName, "FacilityId")
                ' No stored parameter yields an empty list, never Nothing.
                If Param Is Nothing Then Return New List(Of Object)
                Dim Result As New List(Of Object)

                ' A list value, as stored by SetFacilityIds, is copied element by element into a
                ' new list. Changing the returned list does not alter the stored value.
                If TypeOf Param.FieldValue Is IList Then
                    For Each Value In CType(Param.FieldValue, IList)
                        Result.Add(Value)
                    Next
                Else
                    ' A scalar value, such as one set through FacilityId, comes back as a one-item
                    ' list.
                    Result.Add(Param.FieldValue)
                End If

                ' Example: a stored list {3, 7} returns a new list {3, 7}, and a stored 3 returns
                ' {3}.
                Return Result
            End Get
            Set(value As List(Of Object))
                ' Uses the five-argument SetFilter with a fixed "=" and no description or
                ' parameter name. SetFacilityIds does supply both.
                SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The values become the filter. The codes feed only the description text.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim sCodes As String
            ' Nothing for codes leaves the description empty instead of failing in String.Join.
            If codes IsNot Nothing Then
                sCodes = String.Join(", ", codes)
                ' Example: codes {"A1", "B2"} join to "A1, B2" and give "Facility = (A1, B2)". An
                ' empty list joins to "", which is left as is.
                If Len(sCodes) > 0 Then sCodes = "Facility = (" & sCodes & ")"
            Else
                sCodes = String.Empty
            End If

            ' Passes the whole list with "=" under parameter name "FacilityId". The values list is
            ' not checked for Nothing.
            SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", sCodes, "FacilityId")

        End Sub
        ''' <summary>
        ''' Filters FacilityCode as DbType.String with a caller description.
        ''' </summary>
        Public Sub SetFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, "Facility Code" & arithOperator & " " & description, "FacilityCode")
        End Sub
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty rather than Nothing when nothing is read back.
                Return GetFilterValue(ViewTableName, "FacilityCode", String.Empty)
            End Get
            Set(value As String)
                ' Example: FacilityCode = "N3" gives "Facility Code = N3".
                SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, "Facility Code " & arithOperator & " " & Convert.ToString(value), "FacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' Stores ShowDeletedFilter as an ordinary Int32 column filter against the view.
        ''' </summary>
        Public Sub SetShowDeletedFilter(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ShowDeletedFilter", DbType.Int32, value, arithOperator, "Show Deleted Filter" & arithOperator & " " & description, "ShowDeletedFilter")
        End Sub
        Public Property ShowDeletedFilter(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "ShowDeletedFilter", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: ShowDeletedFilter = 1 gives "Show Deleted Filter = 1".
                SetFilter(ViewTableName, "ShowDeletedFilter", DbType.Int32, value, arithOperator, "Show Deleted Filter " & arithOperator & " " & Convert.ToString(value), "ShowDeletedFilter")
            End Set
        End Property

        ''' <summary>
        ''' A count rather than an ID, so comparison operators are the useful case here.
        ''' </summary>
        Public Sub SetFruitPerPack(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator, "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
        End Sub
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "FruitPerPack", CType( Nothing,Integer))
            End Get
            Set(value As Integer)
                ' Example: FruitPerPack(">=") = 20 gives "Fruit Per Pack >= 20".
                SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator, "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "FruitPerPack")
            End Set
        End Property

        ''' <summary>
        ''' A single-value date filter on CreatedDate, with the caller's description.
        ''' </summary>
        Public Sub SetCreatedDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CreatedDate", DbType.DateTime, value, arithOperator, "Created Date" & arithOperator & " " & description, "CreatedDate")
        End Sub
        Public Property CreatedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Falls back to Date.MinValue when no CreatedDate value is read.
                Return GetFilterValue(ViewTableName, "CreatedDate", CType( Nothing,Date))
            End Get
            Set(value As Date)
                ' The description uses the culture-dependent Convert.ToString of the full date and
                ' time.
                SetFilter(ViewTableName, "CreatedDate", DbType.DateTime, value, arithOperator, "Created Date " & arithOperator & " " & Convert.ToString(value), "CreatedDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic parameter is stored for CreatedDate.
        ''' </summary>
        Public Function HasDynamicCreatedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "CreatedDate")
        End Function
        Public Property CreatedDateDynamicParameterTypeID() As String
            Get
                Dim DynParam = GetDynamicFilterParameter(ViewTableName, "CreatedDate")
                ' An absent dynamic parameter is reported as String.Empty.
                If DynParam Is Nothing Then Return String.Empty

                Return DynParam.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the type ID under the CreatedDate parameter with DbType.DateTime.
                SetDynamicFilter(ViewTableName, "CreatedDate", DbType.DateTime, value, "CreatedDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets inclusive CreatedDate bounds through SetDateRange, each described with a short
        ''' date.
        ''' </summary>
        Public Sub SetCreatedDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "CreatedDate", fromDate, toDate, "Created Date >= " & fromDate.ToShortDateString, "Created Date <= " & toDate.ToShortDateString)
        End Sub
    End Class

End Class
