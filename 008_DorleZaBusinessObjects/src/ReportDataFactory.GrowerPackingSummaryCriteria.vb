' Adds typed filter members to two report criteria classes nested in ReportDataFactory. Both
' derive from FilterArguments and store every filter through the inherited SetFilter, SetDateRange
' and SetDynamicFilter calls, keyed by a view name and a field name.
' DeletedStockPivotCriteriaArguments gains a packed-on-date filter that can be a bound, a from/to
' range or a dynamic parameter, plus a table of that view's column names.
' GrowerPackingSummaryCriteriaArguments targets vw_GrowerPackingSummary and pairs each field with
' a setter that records a value, operator and display text, and a getter that reads the stored
' value back with a type default. Id fields also get multi-value list members and combo-box data
' sources.
Imports DorleZa.BusinessObjects.ReportDataFactory.StandardReportCriteriaArguments.Constants
Imports DorleZa.BusinessObjects.ReportDataFactory.StandardReportCriteriaArguments.ParameterNames
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessEnums
Imports DorleZa.BusinessObjects.FreshServerSystemFiles

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "DeletedStockPivotCriteriaArguments"

    Partial Public Class DeletedStockPivotCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Reports whether a dynamic parameter, rather than a fixed date, is recorded for the
        ''' packed-on date under this class's ViewTableName.
        ''' </summary>
        Public Overloads Function HasDynamicPackedOnDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.PackedOnDate)
        End Function

        ''' <summary>
        '''   The dynamic parameter type code lookup.
        ''' </summary>
        Public Property PackedOnDateDynamicParameterTypeID As String
            Get
                ' Looks up the dynamic parameter stored for the same view and field key that
                ' HasDynamicPackedOnDate checks.
                Dim aDynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.PackedOnDate)
                ' With no dynamic parameter recorded, callers get an empty string instead of
                ' Nothing, so the result can be compared or bound without a null check.
                If aDynamicParameter Is Nothing Then Return String.Empty Else Return aDynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The type id is stored as a DateTime dynamic filter, and the NameOf text serves
                ' as its parameter name, so the getter above finds it under the same key.
                SetDynamicFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, NameOf(FieldNames.PackedOnDate))
            End Set
        End Property

        ''' <summary>
        ''' Records both bounds in one call; each bound gets its own display text built with
        ''' ToShortDateString, so the shown text depends on the current culture's short date
        ''' pattern.
        ''' </summary>
        Public Sub SetPackedOnDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, FieldNames.PackedOnDate, fromDate, toDate, $"Packed On Date >= {fromDate.ToShortDateString()}", $"Packed On Date <= {toDate.ToShortDateString()}")
        End Sub

        Public Property FromPackedOnDate As Date
            Get
                ' Reads only the lower bound, picked out by the name GetFromParameterName derives
                ' from the field, so it can coexist with the upper bound on the same field;
                ' EmptyDateValue is returned when no lower bound was set.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.PackedOnDate, GetFromParameterName(NameOf(FieldNames.PackedOnDate)), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores the lower bound with ">=" under the "from" parameter name, which is the
                ' same name the getter reads.
                SetFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, ">=", $"Packed On Date >= {value.ToShortDateString()}", GetFromParameterName(NameOf(FieldNames.PackedOnDate)))
            End Set
        End Property
        Public Property ToPackedOnDate As Date
            Get
                ' Mirrors FromPackedOnDate but reads the parameter name from GetToParameterName,
                ' returning EmptyDateValue when no upper bound exists.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.PackedOnDate, GetToParameterName(NameOf(FieldNames.PackedOnDate)), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores the upper bound with "<=" under the "to" parameter name, leaving any
                ' lower bound on the same field in place as a separate parameter.
                SetFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, "<=", $"Packed On Date <= {value.ToShortDateString()}", GetToParameterName(NameOf(FieldNames.PackedOnDate)))
            End Set
        End Property


        ''' <summary>
        '''  Class containing DeletedStock Report Column Names in [Column Names] for Pivot Style Reports
        ''' </summary>
        Public Class FieldNames

            ''' <summary>
            ''' NameOf yields the identifier's own text, so plain column names such as TransTypeId
            ''' need no literal; bracketed literals below cover column names that contain spaces.
            ''' </summary>
            Public Const TransTypeId As String = NameOf(TransTypeId)
            ''' <summary>
            ''' Spelled as a literal because the column name's casing ("PackID") differs from the
            ''' identifier.
            ''' </summary>
            Public Const PackId As String = "PackID"

            ''' <summary>
            ''' Square brackets quote a column name with spaces so it can be used directly as a
            ''' column reference.
            ''' </summary>
            Public Const PackNumber As String = "[Pack Number]"
            Public Const PalletId As String = NameOf(PalletId)
            Public Const PalletNumber As String = "[Pallet Number]"
            Public Const TransactionDate As String = NameOf(TransactionDate)
            Public Const AppUserId As String = NameOf(AppUserId)
            Public Const Username As String = NameOf(Username)
            Public Const ComputerName As String = "[Computer Name]"
            ''' <summary>
            ''' Literal with upper-case "ID", matching the column rather than the identifier's
            ''' casing.
            ''' </summary>
            Public Const PackStatusId As String = "PackStatusID"
            Public Const PackStatus As String = "[Pack Status]"

            Public Const PackrunId As String = NameOf(PackrunId)
            Public Const Packrun As String = NameOf(Packrun)
            Public Const ProductId As String = NameOf(ProductId)
            Public Const ProductCode As String = "[Product Code]"
            Public Const ProductDescription As String = "[Product Description]"
            Public Const ProduceId As String = NameOf(ProduceId)
            Public Const ProduceCode As String = "[Produce Code]"
            Public Const ProduceDescription As String = "[Produce Description]"
            Public Const VarietyId As String = NameOf(VarietyId)
            Public Const VarietyCode As String = "[Variety Code]"
            Public Const VarietyDescription As String = "[Variety Description]"
            Public Const GradeId As String = NameOf(GradeId)
            Public Const GradeCode As String = "[Grade Code]"
            Public Const GradeDescription As String = "[Grade Description]"
            Public Const PackTypeId As String = NameOf(PackTypeId)
            Public Const PackTypeCode As String = "[Pack Type Code]"
            Public Const PackTypeDescription As String = "[Pack Type Description]"
            Public Const HandlingUnitId As String = NameOf(HandlingUnitId)
            Public Const HandlingUnitCode As String = "[Handling Unit Code]"
            Public Const HandlingUnitDescription As String = "[Handling Unit Description]"
            Public Const FacilityId As String = NameOf(FacilityId)
            Public Const FacilityCode As String = "[Facility Code]"
            Public Const FacilityDescription As String = "[Facility Description]"

            ''' <summary>
            ''' Bracketed because the column name contains a space.
            ''' </summary>
            Public Const TransactionType As String = "[Transaction Type]"

            ''' <summary>
            ''' Literal so the column keeps its "ID" casing.
            ''' </summary>
            Public Const ReasonForLossId As String = "ReasonForLossID"
            Public Const ReasonForLossCode As String = "[Reason For Loss Code]"
            Public Const ReasonForLossDescription As String = "[Reason For Loss Description]"
            ''' <summary>
            ''' This is the key that every packed-on-date member above passes as the field name.
            ''' </summary>
            Public Const PackedOnDate As String = NameOf(PackedOnDate)
        End Class
    End Class

#End Region

#Region "GrowerPackingSummaryCriteriaArguments"

    Partial Public Class GrowerPackingSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every member of this class passes this view name as the table key, so all its filters
        ''' apply to the same view.
        ''' </summary>
        Public Const ViewTableName As String = "vw_GrowerPackingSummary"

        ''' <summary>
        '''   Creates a new instance of GrowerPackingSummaryCriteriaArguments.
        ''' </summary>
        Public Sub New()
            ' A VB constructor must call MyBase.New as its first statement; this one adds nothing
            ' beyond the base setup.
            MyBase.New
        End Sub

        ''' <summary>
        '''   Creates a new instance of GrowerPackingSummaryCriteriaArguments.
        ''' </summary>
        '''   <param name="args">An instance of FilterArguments whose filters should be loaded.</param>
        Public Sub New(args As FilterArguments)
            MyBase.New
            ' Runs after base construction, so the filters copied from args land in an already
            ' initialised filter set.
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Lets the caller supply the display description, for example a produce name instead of
        ''' its numeric id, while the stored value stays the id.
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The display text is the literal "Produce", then the operator, a space and the
            ' description; with ">" and "Apples" it reads "Produce> Apples".
            SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, value, arithOperator, $"Produce{arithOperator} {description}", NameOf(ProduceId))
        End Sub

        ''' <summary>
        ''' DisplayName and UIHint are standard data-annotation hints for the label and editor
        ''' template; the RadPropertyKey arguments name the same view and field key that the getter
        ''' and setter use.
        ''' </summary>
        <DisplayName("Produce")>
        <UIHint("MultiSelectProduces")>
        <RadListFilter(True, 0)>
        <RadPropertyKey(ViewTableName, NameOf(ProduceId))>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and returns only the stored value, or 0 when no
                ' ProduceId filter exists, so reading ProduceId(">") gives the same result as
                ' ProduceId().
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(ProduceId), 0)
            End Get
            Set(value As Integer)
                ' Unlike SetProduceId, the display text shows the raw number via Convert.ToString,
                ' so setting 7 with "=" records "Produce = 7".
                SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, value, arithOperator, $"Produce {arithOperator} {Convert.ToString(value)}", NameOf(ProduceId))
            End Set
        End Property

        ''' <summary>
        ''' Supplies the rows for a produce selection list, returning Nothing when mSysArgs has not
        ''' been assigned, so a consumer must handle a missing source.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Produce object is built from mSysArgs on every read, so each access
                ' fetches the list again.
                Return (New Produce(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Exposes the ProduceId filter as a list, whether it was stored as a single value or as a
        ''' list of values.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, NameOf(ProduceId))
                ' With no ProduceId filter at all, the result is an empty list rather than
                ' Nothing.
                If aFilterParameter Is Nothing Then Return New List(Of Object)

                Dim aList As New List(Of Object)
                ' A list value is copied element by element into a new List(Of Object), so
                ' changing the returned list does not alter the stored value through this
                ' reference.
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each element In DirectCast(aFilterParameter.FieldValue, IList)
                        aList.Add(element)
                    Next
                Else
                    ' A single stored value, such as 7 from the ProduceId setter, comes back as a
                    ' one-element list {7}.
                    aList.Add(aFilterParameter.FieldValue)
                End If
                Return aList
            End Get
            Set(value As List(Of Object))
                ' This setter uses the short SetFilter form with no display text or parameter
                ' name; SetProduceIds is the form that also records readable text.
                SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values are stored as the filter, while codes only build the display text, so the two
        ''' lists need not match in length for the call to succeed.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim displayText As String
            If codes IsNot Nothing Then
                ' Joins the codes with ", "; codes {"APL", "PEAR"} give "APL, PEAR".
                displayText = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which is left as is, so no
                ' "Produce = ()" text is produced.
                If Len(displayText) > 0 Then
                    ' Continuing the example, the display text becomes "Produce = (APL, PEAR)".
                    displayText = $"Produce = ({displayText})"
                End If
            Else
                ' Nothing for codes also yields an empty display text; the values are still
                ' stored.
                displayText = String.Empty
            End If
            ' The operator is always "=" here; matching against several ids is left to however the
            ' base class treats a list value.
            SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, values, "=", displayText, NameOf(ProduceId))
        End Sub

        ''' <summary>
        ''' Same pattern as SetProduceId for the Units field: the caller's description forms the
        ''' display text and the operator defaults to "=".
        ''' </summary>
        Public Sub SetUnits(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(Units), DbType.Int32, value, arithOperator, $"Units{arithOperator} {description}", NameOf(Units))
        End Sub

        Public Property Units(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Units filter exists, which cannot be told apart from a stored
                ' filter of 0.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(Units), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(Units), DbType.Int32, value, arithOperator, $"Units {arithOperator} {Convert.ToString(value)}", NameOf(Units))
            End Set
        End Property

        ''' <summary>
        ''' String field: the value is stored as DbType.String while the description only affects
        ''' the display text.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(GradeCode), DbType.String, value, arithOperator, $"Grade Code{arithOperator} {description}", NameOf(GradeCode))
        End Sub

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no GradeCode filter is stored; the operator argument
                ' is not consulted.
                Return GetFilterValue(Of String)(ViewTableName, NameOf(GradeCode), String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString turns Nothing into an empty string, so a Nothing value still
                ' yields text such as "Grade Code = ".
                SetFilter(ViewTableName, NameOf(GradeCode), DbType.String, value, arithOperator, $"Grade Code {arithOperator} {Convert.ToString(value)}", NameOf(GradeCode))
            End Set
        End Property

        ''' <summary>
        ''' Same value/description split as SetGradeCode, applied to the HandlingUnitCode field.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(HandlingUnitCode), DbType.String, value, arithOperator, $"Handling Unit Code{arithOperator} {description}", NameOf(HandlingUnitCode))
        End Sub

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when the field has no filter.
                Return GetFilterValue(Of String)(ViewTableName, NameOf(HandlingUnitCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(HandlingUnitCode), DbType.String, value, arithOperator, $"Handling Unit Code {arithOperator} {Convert.ToString(value)}", NameOf(HandlingUnitCode))
            End Set
        End Property


        ''' <summary>
        ''' Records a payment run id with a caller-supplied description in place of the number.
        ''' </summary>
        Public Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(PaymentRunId), DbType.Int32, value, arithOperator, $"Payment Run{arithOperator} {description}", NameOf(PaymentRunId))
        End Sub

        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PaymentRunId filter is set, whatever operator is passed.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(PaymentRunId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(PaymentRunId), DbType.Int32, value, arithOperator, $"Payment Run {arithOperator} {Convert.ToString(value)}", NameOf(PaymentRunId))
            End Set
        End Property

        ''' <summary>
        ''' Builds payment run choices from a new PaymentRun object; Nothing when mSysArgs is not
        ''' assigned.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New PaymentRun(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same list view as ProduceIds, applied to the PaymentRunId key: an empty list when
        ''' absent, a copy when the value is a list, and a one-element list otherwise.
        ''' </summary>
        Public Property PaymentRunIds As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, NameOf(PaymentRunId))
                If aFilterParameter Is Nothing Then Return New List(Of Object)

                Dim aList As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each element In DirectCast(aFilterParameter.FieldValue, IList)
                        aList.Add(element)
                    Next
                Else
                    aList.Add(aFilterParameter.FieldValue)
                End If
                Return aList
            End Get
            Set(value As List(Of Object))
                ' Stores the list without display text or parameter name; use SetPaymentRunIds to
                ' record readable text.
                SetFilter(ViewTableName, NameOf(PaymentRunId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Payment Run = (...)" from codes when they join to a non-empty string, otherwise
        ''' an empty display text, then stores values with "=".
        ''' </summary>
        Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim displayText As String
            If codes IsNot Nothing Then
                displayText = String.Join(", ", codes)
                If Len(displayText) > 0 Then
                    displayText = $"Payment Run = ({displayText})"
                End If
            Else
                displayText = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(PaymentRunId), DbType.Int32, values, "=", displayText, NameOf(PaymentRunId))
        End Sub
        ''' <summary>
        ''' Records a supplier id filter; the description replaces the numeric id in the display
        ''' text.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(SupplierId), DbType.Int32, value, arithOperator, $"Supplier{arithOperator} {description}", NameOf(SupplierId))
        End Sub

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                ' Defaults to 0 when no SupplierId filter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(SupplierId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(SupplierId), DbType.Int32, value, arithOperator, $"Supplier {arithOperator} {Convert.ToString(value)}", NameOf(SupplierId))
            End Set
        End Property

        ''' <summary>
        ''' Supplier choices come from a new Supplier object on each read; Nothing when mSysArgs is
        ''' not assigned.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Supplier(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Returns the SupplierId filter as a list, wrapping a single value such as 12 as {12} and
        ''' copying a stored list.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, NameOf(SupplierId))
                If aFilterParameter Is Nothing Then Return New List(Of Object)

                Dim aList As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each element In DirectCast(aFilterParameter.FieldValue, IList)
                        aList.Add(element)
                    Next
                Else
                    aList.Add(aFilterParameter.FieldValue)
                End If
                Return aList
            End Get
            Set(value As List(Of Object))
                ' Writes through the short SetFilter overload, so no display text is supplied from
                ' here.
                SetFilter(ViewTableName, NameOf(SupplierId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S1"} give "Supplier = (S1)"; Nothing or empty codes give an empty display text
        ''' while the values are still stored.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim displayText As String
            If codes IsNot Nothing Then
                displayText = String.Join(", ", codes)
                If Len(displayText) > 0 Then
                    displayText = $"Supplier = ({displayText})"
                End If
            Else
                displayText = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(SupplierId), DbType.Int32, values, "=", displayText, NameOf(SupplierId))
        End Sub

        ''' <summary>
        ''' Text filter on the supplier description; the value is stored as DbType.String and the
        ''' operator defaults to "=".
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(SupplierDescription), DbType.String, value, arithOperator, $"Supplier Description{arithOperator} {description}", NameOf(SupplierDescription))
        End Sub

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when the field has no filter.
                Return GetFilterValue(Of String)(ViewTableName, NameOf(SupplierDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(SupplierDescription), DbType.String, value, arithOperator, $"Supplier Description {arithOperator} {Convert.ToString(value)}", NameOf(SupplierDescription))
            End Set
        End Property

        ''' <summary>
        ''' Product size code filter with separate value and display description.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductSizeCode), DbType.String, value, arithOperator, $"Product Size Code{arithOperator} {description}", NameOf(ProductSizeCode))
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no ProductSizeCode filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProductSizeCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProductSizeCode), DbType.String, value, arithOperator, $"Product Size Code {arithOperator} {Convert.ToString(value)}", NameOf(ProductSizeCode))
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter; the value is stored as DbType.Decimal, so fractional weights are kept.
        ''' </summary>
        Public Sub SetWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(Weight), DbType.Decimal, value, arithOperator, $"Weight{arithOperator} {description}", NameOf(Weight))
        End Sub

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when no Weight filter exists; the literal 0 is passed as the Decimal
                ' default.
                Return GetFilterValue(Of Decimal)(ViewTableName, NameOf(Weight), 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, NameOf(Weight), DbType.Decimal, value, arithOperator, $"Weight {arithOperator} {Convert.ToString(value)}", NameOf(Weight))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the payment run's number rather than its id; both are separate keys in the
        ''' same view.
        ''' </summary>
        Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(PaymentRunNumber), DbType.Int32, value, arithOperator, $"Payment Run Number{arithOperator} {description}", NameOf(PaymentRunNumber))
        End Sub

        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PaymentRunNumber filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(PaymentRunNumber), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(PaymentRunNumber), DbType.Int32, value, arithOperator, $"Payment Run Number {arithOperator} {Convert.ToString(value)}", NameOf(PaymentRunNumber))
            End Set
        End Property

        ''' <summary>
        ''' Records a single start-date comparison; for a bounded range use SetStartDateDateRange or
        ''' the From/To properties, which store separate parameters.
        ''' </summary>
        Public Sub SetStartDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(StartDate), DbType.DateTime, value, arithOperator, $"Start Date{arithOperator} {description}", NameOf(StartDate))
        End Sub

        Public Property StartDate(Optional arithOperator As String = "=") As Date
            Get
                ' Defaults to Date.MinValue, whereas FromStartDate and ToStartDate default to
                ' EmptyDateValue, so callers must test each against its own default.
                Return GetFilterValue(Of Date)(ViewTableName, NameOf(StartDate), Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date includes the time part, unlike the ToShortDateString
                ' text used by the range members.
                SetFilter(ViewTableName, NameOf(StartDate), DbType.DateTime, value, arithOperator, $"Start Date {arithOperator} {Convert.ToString(value)}", NameOf(StartDate))
            End Set
        End Property

        ''' <summary>
        ''' True when the start date is driven by a dynamic parameter recorded under the StartDate
        ''' key.
        ''' </summary>
        Public Overloads Function HasDynamicStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, NameOf(StartDate))
        End Function


        ''' <summary>
        '''   The dynamic parameter type code lookup.
        ''' </summary>
        Public Property StartDateDynamicParameterTypeID As String
            Get
                ' Reads the dynamic parameter under the same view and field key that
                ' HasDynamicStartDate checks.
                Dim aDynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, NameOf(StartDate))
                ' An empty string means no dynamic start date is set.
                If aDynamicParameter Is Nothing Then Return String.Empty Else Return aDynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the type id as a DateTime dynamic filter named after the field, which is
                ' where the getter looks it up.
                SetDynamicFilter(ViewTableName, NameOf(StartDate), DbType.DateTime, value, NameOf(StartDate))
            End Set
        End Property

        Public Sub SetStartDateDateRange(fromDate As Date, toDate As Date)
            ' Both bounds share the StartDate field key; each display text uses the culture's
            ' short date pattern.
            SetDateRange(ViewTableName, NameOf(StartDate), fromDate, toDate, $"Start Date >= {fromDate.ToShortDateString()}", $"Start Date <= {toDate.ToShortDateString()}")
        End Sub

        Public Property FromStartDate As Date
            Get
                ' Reads just the lower bound via the "from" parameter name; EmptyDateValue when no
                ' lower bound exists.
                Return GetFilterValue(Of Date)(ViewTableName, NameOf(StartDate), GetFromParameterName(NameOf(StartDate)), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The ">=" bound is stored under the name the getter reads, separate from the "<="
                ' bound.
                SetFilter(ViewTableName, NameOf(StartDate), DbType.DateTime, value, ">=", $"Start Date >= {value.ToShortDateString()}", GetFromParameterName(NameOf(StartDate)))
            End Set
        End Property
        Public Property ToStartDate As Date
            Get
                ' Reads the upper bound via the "to" parameter name, returning EmptyDateValue when
                ' it is absent.
                Return GetFilterValue(Of Date)(ViewTableName, NameOf(StartDate), GetToParameterName(NameOf(StartDate)), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores "<=" under the "to" parameter name so both bounds can be set
                ' independently.
                SetFilter(ViewTableName, NameOf(StartDate), DbType.DateTime, value, "<=", $"Start Date <= {value.ToShortDateString()}", GetToParameterName(NameOf(StartDate)))
            End Set
        End Property

        ''' <summary>
        ''' Single end-date comparison with a caller-supplied description for the display text.
        ''' </summary>
        Public Sub SetEndDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(EndDate), DbType.DateTime, value, arithOperator, $"End Date{arithOperator} {description}", NameOf(EndDate))
        End Sub

        Public Property EndDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue when no EndDate filter is stored, which differs from the
                ' EmptyDateValue default of the From/To end-date members.
                Return GetFilterValue(Of Date)(ViewTableName, NameOf(EndDate), Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, NameOf(EndDate), DbType.DateTime, value, arithOperator, $"End Date {arithOperator} {Convert.ToString(value)}", NameOf(EndDate))
            End Set
        End Property

        ''' <summary>
        ''' True when the end date is held as a dynamic parameter instead of a fixed value.
        ''' </summary>
        Public Overloads Function HasDynamicEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, NameOf(EndDate))
        End Function


        ''' <summary>
        '''   The dynamic parameter type code lookup.
        ''' </summary>
        Public Property EndDateDynamicParameterTypeID As String
            Get
                ' Same lookup as for StartDate, keyed on EndDate; an empty string is returned when
                ' none exists.
                Dim aDynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, NameOf(EndDate))
                If aDynamicParameter Is Nothing Then Return String.Empty Else Return aDynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the dynamic type id as a DateTime filter under the EndDate name, which
                ' the getter reads back.
                SetDynamicFilter(ViewTableName, NameOf(EndDate), DbType.DateTime, value, NameOf(EndDate))
            End Set
        End Property

        ''' <summary>
        ''' Sets both end-date bounds in one call with short-date display texts.
        ''' </summary>
        Public Sub SetEndDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, NameOf(EndDate), fromDate, toDate, $"End Date >= {fromDate.ToShortDateString()}", $"End Date <= {toDate.ToShortDateString()}")
        End Sub

        ''' <summary>
        ''' Lower end-date bound, read and written under the "from" parameter name with
        ''' EmptyDateValue as the empty result.
        ''' </summary>
        Public Property FromEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, NameOf(EndDate), GetFromParameterName(NameOf(EndDate)), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, NameOf(EndDate), DbType.DateTime, value, ">=", $"End Date >= {value.ToShortDateString()}", GetFromParameterName(NameOf(EndDate)))
            End Set
        End Property
        ''' <summary>
        ''' Upper end-date bound, read and written under the "to" parameter name, alongside the
        ''' lower bound.
        ''' </summary>
        Public Property ToEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, NameOf(EndDate), GetToParameterName(NameOf(EndDate)), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, NameOf(EndDate), DbType.DateTime, value, "<=", $"End Date <= {value.ToShortDateString()}", GetToParameterName(NameOf(EndDate)))
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on fruit per pack with a caller-supplied display description.
        ''' </summary>
        Public Sub SetFruitPerPack(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(FruitPerPack), DbType.Int32, value, arithOperator, $"Fruit Per Pack{arithOperator} {description}", NameOf(FruitPerPack))
        End Sub

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no FruitPerPack filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(FruitPerPack), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(FruitPerPack), DbType.Int32, value, arithOperator, $"Fruit Per Pack {arithOperator} {Convert.ToString(value)}", NameOf(FruitPerPack))
            End Set
        End Property

        ''' <summary>
        ''' Text filter on product description; the value and the display text are supplied
        ''' separately.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductDescription), DbType.String, value, arithOperator, $"Product Description{arithOperator} {description}", NameOf(ProductDescription))
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when the field has no filter.
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProductDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProductDescription), DbType.String, value, arithOperator, $"Product Description {arithOperator} {Convert.ToString(value)}", NameOf(ProductDescription))
            End Set
        End Property

        ''' <summary>
        ''' Text filter on grade description, separate from the GradeCode and GradeId keys.
        ''' </summary>
        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(GradeDescription), DbType.String, value, arithOperator, $"Grade Description{arithOperator} {description}", NameOf(GradeDescription))
        End Sub

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no GradeDescription filter exists.
                Return GetFilterValue(Of String)(ViewTableName, NameOf(GradeDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(GradeDescription), DbType.String, value, arithOperator, $"Grade Description {arithOperator} {Convert.ToString(value)}", NameOf(GradeDescription))
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter keyed by NameOf(TCEs); the display text spells the field "TCEs".
        ''' </summary>
        Public Sub SetTcEs(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(TCEs), DbType.Decimal, value, arithOperator, $"TCEs{arithOperator} {description}", NameOf(TCEs))
        End Sub

        Public Property TcEs(Optional arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when no filter is stored under this key; the operator argument is not
                ' used.
                Return GetFilterValue(Of Decimal)(ViewTableName, NameOf(TCEs), 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, NameOf(TCEs), DbType.Decimal, value, arithOperator, $"TCEs {arithOperator} {Convert.ToString(value)}", NameOf(TCEs))
            End Set
        End Property

        ''' <summary>
        ''' Grade id filter where the description, such as a grade name, replaces the number in the
        ''' display text.
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, value, arithOperator, $"Grade{arithOperator} {description}", NameOf(GradeId))
        End Sub

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no GradeId filter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(GradeId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, value, arithOperator, $"Grade {arithOperator} {Convert.ToString(value)}", NameOf(GradeId))
            End Set
        End Property

        ''' <summary>
        ''' Grade choices come from a new Grade object built from mSysArgs, or Nothing when mSysArgs
        ''' is not assigned.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Grade(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the GradeId filter: an empty list when absent, a copied list when several
        ''' ids are stored, and one element for a single id.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, NameOf(GradeId))
                If aFilterParameter Is Nothing Then Return New List(Of Object)

                Dim aList As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each element In DirectCast(aFilterParameter.FieldValue, IList)
                        aList.Add(element)
                    Next
                Else
                    aList.Add(aFilterParameter.FieldValue)
                End If
                Return aList
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no display text; unlike the other id fields, no
                ' matching SetGradeIds is defined in this class.
                SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, value, "=")
            End Set
        End Property


    End Class

#End Region

End Class
