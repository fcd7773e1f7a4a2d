' Holds the filter criteria for a customer plan versus actual report, as a class nested in the
' report data factory that builds on FilterArguments. Each criterion targets one column of the
' view named by ViewTableName. Most criteria can be written two ways: a typed property whose
' setter turns the raw value into display text, or a Set method that uses a description supplied
' by the caller. Reads go back through GetFilterValue with a default that depends on the type. The
' two date columns also take dynamic parameters and separate lower and upper bounds, each stored
' under its own parameter name.
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region "Nested CustomerPlanVsActualCriteriaArguments Class"

    Partial Public Class CustomerPlanVsActualCriteriaArguments
        Inherits Torvovia.Core.FilterArguments
        ''' <summary>
        ''' Every GetFilterValue, SetFilter and dynamic-parameter call below passes this name first,
        ''' so all criteria are keyed to this one view; changing it changes where every column below
        ''' is looked up.
        ''' </summary>
        Public Const ViewTableName As String = "vw_CustomerPlanVsActualCustomerPlan"

        ''' <summary>
        ''' The operator goes in the index position, as in IsoYear("&gt;") = value, and defaults to
        ''' "=". Only the setter uses it; the getter looks the value up by view and column alone.
        ''' </summary>
        Public Property IsoYear(Optional ByVal arithOperator As String = "=") As String
            Get
                ' ISOYear is handled as a string here, read with String.Empty as the default
                ' argument and written as AnsiString, even though it holds a year.
                Return GetFilterValue(Of String)(ViewTableName, "ISOYear", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The display text is column, operator and raw value joined by spaces, so operator
                ' ">" and value v give "ISOYear > v". The last argument, the parameter name, is
                ' the bare column name, unlike the range bounds on the date columns further down.
                SetFilter(ViewTableName, "ISOYear", DbType.AnsiString, value, arithOperator, "ISOYear " & arithOperator & " " & Convert.ToString(value), "ISOYear")
            End Set
        End Property

        ''' <summary>
        ''' The value goes into the filter, but the display text uses the description argument, so a
        ''' report can filter on a code while showing a readable name. A call passing a code and a
        ''' plan name shows the plan name.
        ''' </summary>
        Public Sub SetCustomerPlanCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerPlanCode", DbType.AnsiString, value, arithOperator, "Customer Plan Code" & arithOperator & " " & description, "CustomerPlanCode")
        End Sub

        ''' <summary>
        ''' This property and SetCustomerPlanCode pass the same column and parameter name, so they
        ''' are two ways of writing one criterion, not two separate criteria.
        ''' </summary>
        Public Property CustomerPlanCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerPlanCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Here the display text comes from the raw value through Convert.ToString, so a
                ' code "C1" with the default operator reads "Customer Plan Code = C1".
                SetFilter(ViewTableName, "CustomerPlanCode", DbType.AnsiString, value, arithOperator, "Customer Plan Code " & arithOperator & " " & Convert.ToString(value), "CustomerPlanCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the descriptive text column rather than the code. The caller's description
        ''' goes into the display text; the value goes into the filter.
        ''' </summary>
        Public Sub SetCustomerPlanDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerPlanDescription", DbType.AnsiString, value, arithOperator, "Customer Plan Description" & arithOperator & " " & description, "CustomerPlanDescription")
        End Sub

        ''' <summary>
        ''' With "=" this matches the stored description exactly. Any other operator string is
        ''' passed through to SetFilter unchanged.
        ''' </summary>
        Public Property CustomerPlanDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerPlanDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The value shows in the text as entered, so the report echoes the description the
                ' user typed.
                SetFilter(ViewTableName, "CustomerPlanDescription", DbType.AnsiString, value, arithOperator, "Customer Plan Description " & arithOperator & " " & Convert.ToString(value), "CustomerPlanDescription")
            End Set
        End Property

        ''' <summary>
        ''' Customer group criteria follow the same code and description pattern as the plan pair
        ''' above, on their own columns.
        ''' </summary>
        Public Sub SetCustomerGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerGroupCode", DbType.AnsiString, value, arithOperator, "Customer Group Code" & arithOperator & " " & description, "CustomerGroupCode")
        End Sub

        ''' <summary>
        ''' The getter reads CustomerGroupCode with String.Empty as the default argument, the same
        ''' as every other string criterion in this class.
        ''' </summary>
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerGroupCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerGroupCode", DbType.AnsiString, value, arithOperator, "Customer Group Code " & arithOperator & " " & Convert.ToString(value), "CustomerGroupCode")
            End Set
        End Property

        ''' <summary>
        ''' The label "Customer Group Desc" keeps the short form of the column name, unlike the
        ''' "Description" labels elsewhere in this class.
        ''' </summary>
        Public Sub SetCustomerGroupDesc(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerGroupDesc", DbType.AnsiString, value, arithOperator, "Customer Group Desc" & arithOperator & " " & description, "CustomerGroupDesc")
        End Sub

        Public Property CustomerGroupDesc(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerGroupDesc", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter writes the same column and parameter name as SetCustomerGroupDesc, so
                ' either one sets this criterion.
                SetFilter(ViewTableName, "CustomerGroupDesc", DbType.AnsiString, value, arithOperator, "Customer Group Desc " & arithOperator & " " & Convert.ToString(value), "CustomerGroupDesc")
            End Set
        End Property

        ''' <summary>
        ''' The Customer column is a string (AnsiString). The description argument lets the text
        ''' show a customer name while the filter holds the customer value.
        ''' </summary>
        Public Sub SetCustomer(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Customer", DbType.AnsiString, value, arithOperator, "Customer" & arithOperator & " " & description, "Customer")
        End Sub

        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Customer", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The text shows the raw value, for example "Customer = V" for value V.
                SetFilter(ViewTableName, "Customer", DbType.AnsiString, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "Customer")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the customer's name column, separately from the Customer column above.
        ''' </summary>
        Public Sub SetCustomerName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerName", DbType.AnsiString, value, arithOperator, "Customer Name" & arithOperator & " " & description, "CustomerName")
        End Sub

        Public Property CustomerName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerName", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerName", DbType.AnsiString, value, arithOperator, "Customer Name " & arithOperator & " " & Convert.ToString(value), "CustomerName")
            End Set
        End Property

        ''' <summary>
        ''' PlanType is filtered as a string. Its allowed values are not checked here, so any string
        ''' reaches SetFilter.
        ''' </summary>
        Public Sub SetPlanType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlanType", DbType.AnsiString, value, arithOperator, "Plan Type" & arithOperator & " " & description, "PlanType")
        End Sub

        Public Property PlanType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PlanType", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The text is built as "Plan Type " plus the operator and the value.
                SetFilter(ViewTableName, "PlanType", DbType.AnsiString, value, arithOperator, "Plan Type " & arithOperator & " " & Convert.ToString(value), "PlanType")
            End Set
        End Property

        ''' <summary>
        ''' A single StartDate comparison typed DbType.DateTime. A description from the caller lets
        ''' the report show the date in a chosen format instead of Convert.ToString's full date and
        ''' time.
        ''' </summary>
        Public Sub SetStartDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date" & arithOperator & " " & description, "StartDate")
        End Sub

        ''' <summary>
        ''' This is a comparison on StartDate under the bare column name. It is separate from the
        ''' From/To bounds, which pass their own parameter names.
        ''' </summary>
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Passes Date.MinValue as the default argument, while FromStartDate and
                ' ToStartDate pass Constants.EmptyDateValue. A test for "not set" must compare
                ' against the default that matches the member being read.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time, so
                ' this text is longer than the short-date text the range members build.
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date " & arithOperator & " " & Convert.ToString(value), "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' Asks the base class whether StartDate carries a dynamic parameter rather than a fixed
        ''' date. StartDate, FromStartDate and ToStartDate do not make this check.
        ''' </summary>
        Public Function HasDynamicStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDate")
        End Function

        Public Property StartDateDynamicParameterTypeID() As String
            Get
                ' The dynamic parameter for StartDate is fetched under the same view and column as
                ' the fixed-value filter.
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "StartDate")
                ' No dynamic parameter gives String.Empty rather than Nothing, so callers test for
                ' an empty string.
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Writing a type ID sends it to SetDynamicFilter in place of a date, typed
                ' DateTime, with the bare column name as the parameter name.
                SetDynamicFilter(ViewTableName, "StartDate", DbType.DateTime, value, "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call. Each text uses ToShortDateString, so the range shows as
        ''' "Start Date &gt;= " and "Start Date &lt;= " followed by short dates. The two dates are
        ''' passed on in the order given.
        ''' </summary>
        Public Sub SetStartDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "StartDate", fromDate, toDate, "Start Date >= " & fromDate.ToShortDateString, "Start Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromStartDate() As Date
            Get
                ' Reads the lower bound with the four-argument GetFilterValue overload, keyed by
                ' the parameter name from GetFromParameterName rather than by the column alone.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", GetFromParameterName("StartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=", so the bound is inclusive. The text drops the
                ' time part, but the DateTime value passed keeps it.
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, ">=", "Start Date >= " & value.ToShortDateString, GetFromParameterName("StartDate"))
            End Set
        End Property

        Public Property ToStartDate() As Date
            Get
                ' Reads the upper bound by the parameter name from GetToParameterName, the
                ' counterpart of the FromStartDate lookup.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", GetToParameterName("StartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at "<=", also inclusive. With the same value as
                ' FromStartDate, the two conditions admit only that exact DateTime.
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, "<=", "Start Date <= " & value.ToShortDateString, GetToParameterName("StartDate"))
            End Set
        End Property

        ''' <summary>
        ''' A single EndDate comparison with caller-supplied display text, the same as SetStartDate
        ''' but on EndDate.
        ''' </summary>
        Public Sub SetEndDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date" & arithOperator & " " & description, "EndDate")
        End Sub

        ''' <summary>
        ''' Separate from FromEndDate and ToEndDate, which pass their own parameter names to the
        ''' same column.
        ''' </summary>
        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default argument here too, in contrast to EmptyDateValue on
                ' the EndDate bounds.
                Return GetFilterValue(Of Date)(ViewTableName, "EndDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date " & arithOperator & " " & Convert.ToString(value), "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether EndDate carries a dynamic parameter. The plain EndDate members do not
        ''' check this.
        ''' </summary>
        Public Function HasDynamicEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "EndDate")
        End Function

        Public Property EndDateDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EndDate")
                ' Gives String.Empty when EndDate has no dynamic parameter.
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Registers a dynamic DateTime filter on EndDate from the type ID, under parameter
                ' name EndDate.
                SetDynamicFilter(ViewTableName, "EndDate", DbType.DateTime, value, "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' Writes the inclusive lower and upper EndDate bounds together, with short-date display
        ''' text for each.
        ''' </summary>
        Public Sub SetEndDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "EndDate", fromDate, toDate, "End Date >= " & fromDate.ToShortDateString, "End Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromEndDate() As Date
            Get
                ' The lower EndDate bound, read by its From parameter name with EmptyDateValue as
                ' the default argument.
                Return GetFilterValue(Of Date)(ViewTableName, "EndDate", GetFromParameterName("EndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=". The text shows only the date, for example "End
                ' Date >= " plus the short date.
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, ">=", "End Date >= " & value.ToShortDateString, GetFromParameterName("EndDate"))
            End Set
        End Property

        Public Property ToEndDate() As Date
            Get
                ' The upper EndDate bound, read by its To parameter name.
                Return GetFilterValue(Of Date)(ViewTableName, "EndDate", GetToParameterName("EndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at "<=" and the text is built the same way as the lower
                ' bound's.
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, "<=", "End Date <= " & value.ToShortDateString, GetToParameterName("EndDate"))
            End Set
        End Property

        ''' <summary>
        ''' A tri-state flag, read with Any as the default argument.
        ''' </summary>
        Public Property Active(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Active", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter rather than SetFilter, so no DbType or
                ' parameter name is passed here. CInt puts the state's underlying integer into the
                ' text instead of its name.
                SetYesNoAnyStateFilter(ViewTableName, "Active", value, arithOperator, "Active" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' Version is the only integer criterion, typed DbType.Int32. The description argument sets
        ''' the display text.
        ''' </summary>
        Public Sub SetVersion(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Version", DbType.Int32, value, arithOperator, "Version" & arithOperator & " " & description, "Version")
        End Sub

        Public Property Version(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the default argument.
                Return GetFilterValue(Of Int32)(ViewTableName, "Version", 0)
            End Get
            Set(ByVal value As Int32)
                ' Convert.ToString gives plain digits, so version 3 with ">=" reads "Version >=
                ' 3".
                SetFilter(ViewTableName, "Version", DbType.Int32, value, arithOperator, "Version " & arithOperator & " " & Convert.ToString(value), "Version")
            End Set
        End Property

        ''' <summary>
        ''' Programme criteria start the product-attribute group, which runs to the end of the
        ''' class. Each attribute is a code and description pair of string columns.
        ''' </summary>
        Public Sub SetProgrammeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProgrammeCode", DbType.AnsiString, value, arithOperator, "Programme Code" & arithOperator & " " & description, "ProgrammeCode")
        End Sub

        Public Property ProgrammeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProgrammeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The text shows the raw programme code with the operator.
                SetFilter(ViewTableName, "ProgrammeCode", DbType.AnsiString, value, arithOperator, "Programme Code " & arithOperator & " " & Convert.ToString(value), "ProgrammeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the programme's description column, separately from its code.
        ''' </summary>
        Public Sub SetProgrammeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProgrammeDescription", DbType.AnsiString, value, arithOperator, "Programme Description" & arithOperator & " " & description, "ProgrammeDescription")
        End Sub

        Public Property ProgrammeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProgrammeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProgrammeDescription", DbType.AnsiString, value, arithOperator, "Programme Description " & arithOperator & " " & Convert.ToString(value), "ProgrammeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Produce code filter; the description argument lets the text name the produce instead of
        ''' showing the code.
        ''' </summary>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' This setter and SetProduceCode write the same column and parameter name.
                SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

        ''' <summary>
        ''' Variety code filter, written with a caller-supplied display description.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the variety description text rather than its code.
        ''' </summary>
        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        ''' <summary>
        ''' Growing method code filter, typed AnsiString like the other codes.
        ''' </summary>
        Public Sub SetGrowingMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GrowingMethodCode", DbType.AnsiString, value, arithOperator, "Growing Method Code" & arithOperator & " " & description, "GrowingMethodCode")
        End Sub

        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GrowingMethodCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GrowingMethodCode", DbType.AnsiString, value, arithOperator, "Growing Method Code " & arithOperator & " " & Convert.ToString(value), "GrowingMethodCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the growing method's description column.
        ''' </summary>
        Public Sub SetGrowingMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator, "Growing Method Description" & arithOperator & " " & description, "GrowingMethodDescription")
        End Sub

        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GrowingMethodDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator, "Growing Method Description " & arithOperator & " " & Convert.ToString(value), "GrowingMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' Handling unit code filter; the value and the display description are passed separately.
        ''' </summary>
        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the handling unit's description column.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

        ''' <summary>
        ''' Pack type code filter, with display text from the caller's description.
        ''' </summary>
        Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
        End Sub

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the pack type's description column.
        ''' </summary>
        Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, "PackTypeDescription")
        End Sub

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), "PackTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Product size code filter, stored and displayed the same way as the other codes.
        ''' </summary>
        Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the product size's description column.
        ''' </summary>
        Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Grade code filter; the operator defaults to "=".
        ''' </summary>
        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the grade's description column.
        ''' </summary>
        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Colour code filter, written with a caller-supplied display description.
        ''' </summary>
        Public Sub SetColourCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ColourCode", DbType.AnsiString, value, arithOperator, "Colour Code" & arithOperator & " " & description, "ColourCode")
        End Sub

        Public Property ColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ColourCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ColourCode", DbType.AnsiString, value, arithOperator, "Colour Code " & arithOperator & " " & Convert.ToString(value), "ColourCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the colour's description column.
        ''' </summary>
        Public Sub SetColourDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ColourDescription", DbType.AnsiString, value, arithOperator, "Colour Description" & arithOperator & " " & description, "ColourDescription")
        End Sub

        Public Property ColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ColourDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The last criterion; its text is "Colour Description " plus the operator and the
                ' value.
                SetFilter(ViewTableName, "ColourDescription", DbType.AnsiString, value, arithOperator, "Colour Description " & arithOperator & " " & Convert.ToString(value), "ColourDescription")
            End Set
        End Property

    End Class

#End Region

End Class
